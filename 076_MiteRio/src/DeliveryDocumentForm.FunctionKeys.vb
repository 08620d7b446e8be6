' Handles the delivery-slip screen's function keys: F7 uploads the selected slips for WebReport,
' F9 opens a detail-settings dialog for them, and F10 prints each enabled document type on its own
' printer. F7, F9 and F10 each copy the grid's selected rows into m_dtPrintOn, which later steps
' read. CheckZenkaiPrinter decides which of six document slots are printed and on which printer.
' PrintData renders m_nowDocNm from the template, one slip per selected row, behind a cancellable
' progress form m_frmSyori. A still-open m_frmSyori is closed by the caller's Finally block.
Imports GrapeCity.Win.Editors.FpSpread
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports GrapeCity.Framework.Win.InputMan
Imports System.Drawing
Imports System.IO
Imports AdvanceSoftware.VBReport.Shared
Imports AdvanceSoftware.VBReport.Document

Partial Public Class DeliveryDocumentForm
    Inherits FRM_COM01_001

#Region "定数、変数定義"
    '----------------------------------------------
    '---------- WEB REPORT Sheet name定義-----------
    '----------------------------------------------

#End Region

#Region "F7アップロードボタン押下処理"
    ''' <summary>
    ''' An Exit Sub inside the Try still runs the Finally block, so each early exit that sets
    ''' strErrMsg is shown there as a warning after the form is re-enabled.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

        Dim strErrMsg As String = ""
        Dim iRet As Integer = 0

        Try
            ' Reset on every press, so a skip choice from an earlier upload does not carry over.
            m_PriSkipFl = 0

            Dim sels() As FarPoint.Win.Spread.Model.CellRange = spdBody_Sheet1.GetSelections()
            If sels.Length = 0 Then
                strErrMsg = "アップロード対象データが選択されていません　一覧からアップロードしたいデータを選択してください"
                Exit Sub
            End If
            ' The flag check applies only when m_sokuden is False; in that mode the upload goes
            ' ahead even with all six WebReport targets off.
            If (m_sokuden = False) AndAlso
                        (MDL_DL11_Main.m_Joken.WrOn_Nouhin = False And
                        MDL_DL11_Main.m_Joken.WrOn_Hikae = False And
                        MDL_DL11_Main.m_Joken.WrOn_Seq = False And
                        MDL_DL11_Main.m_Joken.WrOn_Nouhin2 = False And
                        MDL_DL11_Main.m_Joken.WrOn_Jyuryo2 = False And
                        MDL_DL11_Main.m_Joken.WrOn_Nouhin3 = False) Then
                strErrMsg = "詳細設定の「WebReport対象」のチェックのいずれかをONにしてください"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ''帳票用テンプレートファイルの有無チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                strErrMsg = "デザインファイルがありません" & vbNewLine & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            ' Top-level files left in the folder are deleted before each upload, so it holds only
            ' this run's output; subfolders are not touched.
            Dim strTempPath As String = gstrMyTmpDirNm & "\WRUploadTemp"
            If Directory.Exists(strTempPath) Then
                ' パスが検出された場合、パスのすべてのファイルを削除する
                Dim existingFiles = Directory.GetFiles(strTempPath)
                For Each Infile As String In existingFiles
                    File.Delete(Infile)
                Next Infile
            Else
                Directory.CreateDirectory(strTempPath)
            End If


            ' Clone copies only the schema, and ImportRow adds the selected rows. Selection
            ' indexes go straight into m_dtDenpyo, so the sheet's row order must match the table.
            ' A selection with Row=3 and RowCount=2 imports rows 3 and 4. A row covered by two
            ' selections is imported only once.
            m_dtPrintOn = m_dtDenpyo.Clone()

            Dim lstImported As New List(Of Integer)
            For intRowGroup As Integer = 0 To sels.Length - 1
                ' 選択した行数のループ
                For intRowPtr As Integer = 0 To sels(intRowGroup).RowCount - 1

                    Dim intSelectedRow As Integer = sels(intRowGroup).Row + intRowPtr
                    If Not lstImported.Contains(intSelectedRow) Then
                        lstImported.Add(intSelectedRow)
                        m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(intSelectedRow))
                    End If
                Next
            Next

            ' GetData_Meisai fills m_dtMeisai, which the log line below reads; a negative result
            ' leaves its message in strErrMsg for the Finally to show.
            iRet = GetData_Meisai(_dataSet, strErrMsg)
            If iRet < 0 Then
                Exit Sub
            End If

            ' Takes DEN_NO from the first row of m_dtMeisai; if the table were empty, the indexer
            ' would throw and the Catch would report it.
            FK01_WriteOpeLog("ｱｯﾌﾟﾛｰﾄﾞ", "1行目の売上No: " & CStr(m_dtMeisai.Rows(0).Item("DEN_NO")).Trim & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            Dim iPrinterOnlyFl As Integer = 0
            ' Upload_WR_Denpyo receives the emptied temp folder; afterwards iPrinterOnlyFl is
            ' checked for 1 to decide whether to confirm or report.
            iRet = Upload_WR_Denpyo(strTempPath, iPrinterOnlyFl, strErrMsg)
            If iRet <> 0 Then
                Exit Sub
            End If

            If iPrinterOnlyFl = 1 Then
                If (m_sokuden) Then
                    ' The default button is the second one (No), so pressing Enter sets
                    ' m_PriSkipFl to 1 and printing is skipped.
                    If (MessageBox.Show("電子帳簿「納品書」関連をアップロードしました。" & vbCrLf & "続けて印刷処理を行いますか？", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes) Then
                        m_PriSkipFl = 1
                    End If
                Else
                    MessageBox.Show("電子帳簿「納品書」関連をアップロードしました", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If


        Catch ex As Exception
            ' Frame 0 is the method running this code, so the message ends with this class and
            ' method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Its own Try keeps a failure while closing the progress form from hiding the error
            ' message shown below.
            Try
                If (m_frmSyori IsNot Nothing) Then
                    If (m_sokuden = False) Then
                        Call FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If (strErrMsg <> "") Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region
#Region "F8グループ化処理"
    ''' <summary>
    ''' Empty override: F8 does nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()

    End Sub

#End Region

#Region "F9詳細-1設定処理"
    ''' <summary>
    ''' Passes the selected slips to FRM_FK31_001 for the delivery-slip target and waits for it to
    ''' close. No detail rows or files are read first.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()

        Dim strErrMsg As String = ""

        Try

            Dim sels() As FarPoint.Win.Spread.Model.CellRange = spdBody_Sheet1.GetSelections()
            If sels.Length = 0 Then
                strErrMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            ' Builds m_dtPrintOn from the selection with the same de-duplicating import as F7.
            m_dtPrintOn = m_dtDenpyo.Clone()

            Dim lstImported As New List(Of Integer)
            For intRowGroup As Integer = 0 To sels.Length - 1
                ' 選択した行数のループ
                For intRowPtr As Integer = 0 To sels(intRowGroup).RowCount - 1

                    Dim intSelectedRow As Integer = sels(intRowGroup).Row + intRowPtr
                    If Not lstImported.Contains(intSelectedRow) Then
                        lstImported.Add(intSelectedRow)
                        m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(intSelectedRow))
                    End If
                Next
            Next

            ' m_FK31_dt is set to the shared m_dtPrintOn table, and ShowDialog blocks until the
            ' dialog closes.
            Dim frm As New FRM_FK31_001(FRM_FK31_001.genmFK31_target.Nouhin)
            frm.m_FK31_dt = m_dtPrintOn
            frm.ShowDialog(Me)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            Try
                If (m_frmSyori IsNot Nothing) Then
                    If (m_sokuden = False) Then
                        Call FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If (strErrMsg <> "") Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

#Region "F10印刷処理"
    Protected Overrides Sub SubF10Syori()

        Dim strErrMsg As String = ""
        ' The six slots line up with strDocNm below. CheckZenkaiPrinter fills each one, and a slot
        ' left empty is not printed.
        Dim strPrinterNm As String() = {"", "", "", "", "", ""}

        Dim strDocNm As String() = {C_XLS_SHEET_NM_NOUHIN, "納品書(控)", C_XLS_SHEET_NM_SEQ, C_XLS_SHEET_NM_NOUHIN_2, C_XLS_SHEET_NM_JYURYO_2, C_XLS_SHEET_NM_NOUHIN_3}

        Try

            Dim sels() As FarPoint.Win.Spread.Model.CellRange = spdBody_Sheet1.GetSelections()
            If sels.Length = 0 Then
                strErrMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ''帳票用テンプレートファイルの有無チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                strErrMsg = "デザインファイルがありません" & vbNewLine & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            ' プリンタの有無,整合性チェック
            Dim iRet As Integer = 0
            ' A negative return with no text in strErrMsg (no usable printer) exits quietly,
            ' because CheckZenkaiPrinter has already shown its own message box.
            iRet = CheckZenkaiPrinter(strPrinterNm, strErrMsg)
            If (iRet < 0) Then
                Exit Sub
            End If

            If strPrinterNm(0) = "" And strPrinterNm(1) = "" And
                strPrinterNm(2) = "" And strPrinterNm(3) = "" And
                strPrinterNm(4) = "" And strPrinterNm(5) = "" Then

                strErrMsg = "印刷設定が１つも指定されていません。詳細設定画面で出力する帳票の印刷設定をチェックONにしてください"
                Exit Sub
            End If

            m_dtPrintOn = m_dtDenpyo.Clone()

            Dim lstImported As New List(Of Integer)
            For intRowGroup As Integer = 0 To sels.Length - 1
                ' 選択した行数のループ
                For intRowPtr As Integer = 0 To sels(intRowGroup).RowCount - 1

                    Dim intSelectedRow As Integer = sels(intRowGroup).Row + intRowPtr
                    If Not lstImported.Contains(intSelectedRow) Then
                        lstImported.Add(intSelectedRow)
                        m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(intSelectedRow))
                    End If
                Next
            Next

            iRet = GetData_Meisai(_dataSet, strErrMsg)
            If iRet < 0 Then
                Exit Sub
            End If

            ' Converts DEN_NO with CInt for the log, where F7 uses CStr and Trim.
            FK01_WriteOpeLog("発行", "1行目の売上No: " & CInt(m_dtMeisai.Rows(0).Item("DEN_NO")) & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            ' Each slot with a printer renders and prints every selected slip once. Example: if
            ' only slots 0 and 2 have printers, C_XLS_SHEET_NM_NOUHIN prints first, then
            ' C_XLS_SHEET_NM_SEQ, and UpdateFl_DEN_FL runs after each.
            For i As Integer = 0 To 5
                If strPrinterNm(i) <> "" Then
                    ' PrintData reads m_nowDocNm to choose the template sheet, and the preview
                    ' reads it to fetch the document, so it must be set first.
                    m_nowDocNm = strDocNm(i)

                    'デフォルトプリンタ設定
                    Call FK01_SetDefaultPrinter(strPrinterNm(i))

                    ''印刷処理
                    iRet = 0
                    iRet = PrintData(strErrMsg)
                    If iRet < 0 Then
                        Exit Sub
                    End If

                    ' The preview gets the document name, a path under the temp folder named after
                    ' the document, and the printer chosen for this slot.
                    Dim frm As New FRM_COM01_Preview(m_nowDocNm, gstrMyTmpDirNm & "\" & m_nowDocNm, strPrinterNm(i))
                    frm.SetDocument(XlsxReport1.GetDocument(m_nowDocNm))

                    If chkPreview.Checked = True Then
                        frm.ShowDialog(Me)
                    Else
                        ''プレビューしないで印刷
                        frm.PrintDirect()
                    End If

                    frm.Dispose()
                    frm = Nothing

                    'データ出力済更新処理
                    iRet = UpdateFl_DEN_FL(strErrMsg)
                    If iRet < 0 Then
                        Exit Sub
                    End If
                End If

            Next

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            'デフォルトプリンタを元に戻す
            Call FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            Try
                If (m_frmSyori IsNot Nothing) Then
                    If (m_sokuden = False) Then
                        Call FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If (strErrMsg <> "") Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

#Region "F11定番処理"
    ''' <summary>
    ''' Empty override: F11 does nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()


    End Sub
#End Region

#Region "初回印刷(全体設定の印刷設定を参考に)くんのプリンターの確認"
    ''' <summary>
    ''' Returns 0 once all six slots are checked, or -255 on error or when a printer is missing
    ''' without preview. On the Catch path PO_ErrMsg holds the error text; when no printer is usable
    ''' it stays as passed in.
    ''' </summary>
    Private Function CheckZenkaiPrinter(ByRef PO_PrinterNm() As String, ByRef PO_ErrMsg As String) As Integer
        Dim iRet As Integer = -255
        Dim iZenOn As Integer, strZenPrinterNm As String = ""

        Try
            Dim i As Integer

            For i = 0 To 5

                ' Cleared first, so a slot skipped by Continue For stays empty and the print loop
                ' ignores it.
                PO_PrinterNm(i) = ""

                Dim strWanPrinterNm As String = ""
                Dim strIniPrinterNm As String = ""

                ' The print on/off setting is read from the section named after this form with
                ' "002" replaced by "001", but the printer name comes from this form's own
                ' section.
                iZenOn = Com05_IniGet(gstrMyPgIniFullPath, Replace(MyBase.Name, "002", "001"), m_iniKeyInsatuOn(i), strZenPrinterNm)

                ' Slot 0 is skipped only on "0"; slots 1 to 5 are also skipped when Com05_IniGet
                ' returns non-zero. strZenPrinterNm is not cleared between passes.
                If i = 0 Then
                    ''納品書の場合
                    If strZenPrinterNm.Trim = "0" Then
                        ''全体設定で印刷Y.Nで印刷Nだったので対象外
                        Continue For
                    End If
                Else
                    ''納品書以外の場合
                    If strZenPrinterNm.Trim = "0" OrElse iZenOn <> 0 Then
                        ''全体設定で印刷Y.Nで印刷Nだったので対象外
                        Continue For
                    End If
                End If

                ''プリンターNMの取得
                Dim blnWanPrinterFl As Boolean = False
                Call Com05_IniGet(gstrMyPgIniFullPath, MyBase.Name, m_iniKeyPrinterNm(i), strIniPrinterNm)
                Dim strRetMsg As String = ""
                ' A non-empty return from Com02_CheckWanPrinter becomes the slot's printer name;
                ' an empty one falls back to strWanPrinterNm.
                strRetMsg = Com02_CheckWanPrinter(strIniPrinterNm, strWanPrinterNm, blnWanPrinterFl)
                If strRetMsg = "" Then
                    strRetMsg = strWanPrinterNm
                    ' With preview on, an empty name is allowed and leaves the slot blank; with
                    ' preview off, the message box is shown and -255 is returned.
                    If chkPreview.Checked = False And strRetMsg = "" Then
                        MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbNewLine & "プリンタを設定してください", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK)
                        Return iRet
                    End If
                End If
                PO_PrinterNm(i) = strRetMsg

            Next

            iRet = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

        Return iRet

    End Function
#End Region

#Region "帳票出力処理"
    ''' <summary>
    ''' Returns 0 after every sorted row is rendered and the progress form is closed. A PrintDenpyo
    ''' failure or Cancel returns -255 and leaves m_frmSyori open for the caller's Finally.
    ''' </summary>
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer
        Dim iRet As Integer = -255

        Try
            PO_ErrMsg = ""

            ''処理中画面の表示
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            ' The bar's count is the number of selected slips, and the loop advances it once per
            ' slip.
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)

            With XlsxReport1
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                ' Speed mode starts the report with m_nowDocNm as the document name, which F10
                ' later passes to GetDocument for preview.
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, m_nowDocNm)
                .Report.File()

                ''出力順の決定
                Dim drPrint() As DataRow
                ' Sorted by TOKSK_CD when m_Joken.SortTokskCd is set, then newest date and highest
                ' DATA_NO first. Example: (0401, 5), (0401, 7), (0330, 9) prints as 7, 5, 9.
                If m_Joken.SortTokskCd Then
                    drPrint = m_dtPrintOn.Select("", "TOKSK_CD ASC, DEN_YMD DESC, DATA_NO DESC ")
                Else
                    drPrint = m_dtPrintOn.Select("", "DEN_YMD DESC, DATA_NO DESC ")
                End If

                For intRow As Integer = 0 To drPrint.Length - 1
                    ' PrintDenpyo is given the row's DATA_NO. A negative result returns -255 at
                    ' once and does not set PO_ErrMsg here.
                    If PrintDenpyo(CInt(drPrint(intRow)("DATA_NO"))) < 0 Then
                        Return iRet
                    End If

                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(0)
                        ' DoEvents lets the progress form process a Cancel click between slips;
                        ' without it CancelClicked would not change during the loop.
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Return iRet
                        End If
                    End If
                Next

                .Report.End()
            End With

            If (m_frmSyori IsNot Nothing) Then
                If (m_sokuden = False) Then
                    ' PO_ErrMsg is empty here, since every error path has already returned.
                    Call FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            iRet = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Each End call has its own swallowed Try, so cleanup after an early return or a
            ' failed Start does not throw; after the normal End at the end of the loop the second
            ' Report.End is absorbed the same way.
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception
            End Try

            Try
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try

        Return iRet

    End Function
#End Region

End Class
