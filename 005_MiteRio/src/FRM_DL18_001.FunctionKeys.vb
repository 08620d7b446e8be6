' These function-key handlers turn the rows selected on the spread sheet into the working table
' m_dtPrintOn, then upload them (F7), hand them to another form (F9), print them (F10) or save
' them as PDF (F11). F7, F10 and F11 share one path. They check the selection and the Excel
' template, copy the selected rows of gdtFK26_Seqsk into a clone with an added Sumi column, and
' fill the data through GetData_Seiqsyo behind a progress form. They then write an operation log
' and run the output. F10 and F11 output the original and the copy in turn, and call
' UpdateFl_SEIQ_FL only after the original. F7, F9, F10 and F11 put any failure into msError and
' show it once in Finally, after the form is re-enabled and the progress form closed.
Option Explicit On
Imports MiteRio.FK01
Imports System.IO
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Uploads only the original document. The upload fails when Upload_WR_Denpyo returns True, and
    ''' its success message appears only when that call leaves iiFlg at 1.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()    'アップロード
        Dim msError As String = ""      'エラーメッセージ
        Dim docNames() As String = {C_XLS_SHEET_NM_SEI}
        ' Set by Upload_WR_Denpyo; every value other than 1 finishes without a success message.
        Dim iiFlg As Integer = 0
        Try

            ' Each selection block adds its rows in selection order, and a row covered by two
            ' blocks is imported only once. Sheet row indexes are used directly as row indexes of
            ' gdtFK26_Seqsk, so the sheet and the table must list rows in the same order.
            Dim arr() As CellRange = spdBody_Sheet1.GetSelections()
            ' Exit Sub inside Try still runs Finally, so the message set here is shown there, and
            ' the form is re-enabled even though it was never disabled.
            If arr.Length = 0 Then
                msError = "アップロード対象データが選択されていません　一覧からアップロードしたいデータを選択してください"
                Exit Sub
            End If
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'デザインファイル確認
            If Com05.Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                msError = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            'エクセルファイル出力用一時フォルダ（WRUploadTemp）クリア
            Dim tmpDir As String = gstrMyTmpDirNm & "\" & "WRUploadTemp"
            ' Only files directly inside the folder are deleted and subfolders stay; a file that
            ' cannot be deleted throws, and the Catch turns that into the error message.
            If Directory.Exists(tmpDir) Then
                Dim files() As String = Directory.GetFiles(tmpDir)
                For Each fileNm As String In files
                    File.Delete(fileNm)
                Next
            Else
                Directory.CreateDirectory(tmpDir)
            End If

            ' Clone copies only the columns, so the table starts empty and ImportRow adds copies
            ' of the selected rows.
            m_dtPrintOn = gdtFK26_Seqsk.Clone
            Dim lstImported As New List(Of Integer)
            For i = 0 To arr.Length - 1
                '選択された行の分だけm_dtPrintOnに格納する
                For ii = 0 To arr(i).RowCount - 1
                    Dim selrow As Integer = arr(i).Row + ii
                    ' For example, selections covering rows 2–4 and 3–5 import rows 2, 3, 4, 5,
                    ' with rows 3 and 4 only once.
                    If Not lstImported.Contains(selrow) Then
                        lstImported.Add(selrow)
                        m_dtPrintOn.ImportRow(gdtFK26_Seqsk.Rows(selrow))
                    End If
                Next
            Next
            ' Added after the import, so every copied row holds DBNull in Sumi until it is reset
            ' to 0 before output.
            m_dtPrintOn.Columns.Add("Sumi", Type.GetType("System.Int32"))

            'データ抽出
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中"})
            If GetData_Seiqsyo(msError) < 0 Then
                Exit Sub
            End If
            ' Logs the closing date from the text box, the billing code of the first working row
            ' and the number of rows.
            FK01_WriteOpeLog("ｱｯﾌﾟﾛｰﾄﾞ", "締切日: " & txtSimeDate.Text & ", 1行目の請求先コード: " & CStr(m_dtPrintOn.Rows(0).Item("SEQSK_CD")) & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            ' The progress form is closed before output begins, and errors from closing it are
            ' ignored; Finally closes it again only if it is still set.
            Try
                FK01_FncToTopGamen(Me.Handle, "")
                m_frmSyori.Close()
                m_frmSyori = Nothing
            Catch ex As Exception
            End Try

            ' F7 handles only docNames(0), the original.
            m_nowDocNm = docNames(0)
            ' Each row's Sumi starts at 0 before the upload reads the table.
            For i = 0 To m_dtPrintOn.Rows.Count - 1
                m_dtPrintOn.Rows(i).Item("Sumi") = 0
            Next
            If Upload_WR_Denpyo(tmpDir, iiFlg, msError) Then
                Exit Sub
            End If
            If iiFlg = 1 Then
                MessageBox.Show("電子帳簿「" & C_XLS_SHEET_NM_SEI & "（正）」をアップロードしました", C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler, so the message names the handler rather
            ' than the method that threw.
            Dim stack As StackFrame = (New StackTrace).GetFrame(0)
            msError = ex.Message & vbCrLf & vbCrLf & stack.GetMethod.ReflectedType.ToString & vbCrLf & stack.GetMethod.Name
        Finally
            Try
                FK01_FncToTopGamen(Me.Handle, "")
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' The only place messages are shown; an empty msError means the handler finished or
            ' the user cancelled.
            If msError <> "" Then
                MessageBox.Show(msError, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    Protected Overrides Sub SubF8Syori()    '未使用
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one neither checks the template, adds Sumi nor fetches data;
    ''' it passes the plain selected rows to FRM_FK31_001 and waits until that dialog closes.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        Dim msError As String = ""   'エラーメッセージ

        Try

            Dim arr() As CellRange = spdBody_Sheet1.GetSelections()
            If arr.Length = 0 Then
                msError = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            m_dtPrintOn = gdtFK26_Seqsk.Clone
            Dim lstImported As New List(Of Integer)
            For i = 0 To arr.Length - 1
                '選択された行の分だけm_dtPrintOnに格納する
                For ii = 0 To arr(i).RowCount - 1
                    Dim selrow As Integer = arr(i).Row + ii
                    If Not lstImported.Contains(selrow) Then
                        lstImported.Add(selrow)
                        m_dtPrintOn.ImportRow(gdtFK26_Seqsk.Rows(selrow))
                    End If
                Next
            Next

            Dim frm As New FRM_FK31_001(FRM_FK31_001.genmFK31_target.Seiqsyo)
            ' DataTable is a reference type, so the dialog works on the same table object as
            ' m_dtPrintOn.
            frm.m_FK31_dt = m_dtPrintOn
            ' The closing date comes from m_Joken rather than from txtSimeDate.
            frm.m_FK31_SimeYmd = m_Joken.SimeYmd
            frm.ShowDialog(Me)

        Catch ex As Exception
            Dim stack As StackFrame = (New StackTrace).GetFrame(0)
            msError = ex.Message & vbCrLf & vbCrLf & stack.GetMethod.ReflectedType.ToString & vbCrLf & stack.GetMethod.Name
        Finally
            Try
                FK01_FncToTopGamen(Me.Handle, "")
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If msError <> "" Then
                MessageBox.Show(msError, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Prints the original and then the copy, each on its own printer, with preview or direct print
    ''' chosen by chkPreview.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()   '発行
        Dim msError As String = ""         'エラーメッセージ
        ' Index 0 is the original and index 1 is the copy. CheckZenkaiPrinter fills in the printer
        ' names, and an empty name skips that document.
        Dim prtnm() As String = {"", ""}
        Dim docNames() As String = {C_XLS_SHEET_NM_SEI, "請求書 控"}
        Dim frmP As FRM_COM01_Preview = Nothing

        Try
            Dim arr() As CellRange = spdBody_Sheet1.GetSelections()
            If arr.Length = 0 Then
                msError = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'デザインファイル確認
            If Com05.Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                msError = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            'プリンタ選択
            If CheckZenkaiPrinter(prtnm, msError) < 0 Then
                Exit Sub
            End If

            m_dtPrintOn = gdtFK26_Seqsk.Clone
            Dim lstImported As New List(Of Integer)
            For i = 0 To arr.Length - 1
                '選択された行の分だけm_dtPrintOnに格納する
                For ii = 0 To arr(i).RowCount - 1
                    Dim selrow As Integer = arr(i).Row + ii
                    If Not lstImported.Contains(selrow) Then
                        lstImported.Add(selrow)
                        m_dtPrintOn.ImportRow(gdtFK26_Seqsk.Rows(selrow))
                    End If
                Next
            Next
            m_dtPrintOn.Columns.Add("Sumi", Type.GetType("System.Int32"))

            'データ抽出
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中"})
            If GetData_Seiqsyo(msError) < 0 Then
                Exit Sub
            End If
            FK01_WriteOpeLog("発行", "締切日: " & txtSimeDate.Text & ", 1行目の請求先コード: " & CStr(m_dtPrintOn.Rows(0).Item("SEQSK_CD")) & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            Try
                FK01_FncToTopGamen(Me.Handle, "")
                m_frmSyori.Close()
                m_frmSyori = Nothing
            Catch ex As Exception
            End Try

            ' iDoc takes the values 0 and then 1, so the loop runs exactly twice, once for each
            ' entry of prtnm and docNames.
            Dim iDoc As Integer = 0  '印刷開始
            Do
                ' Sumi is reset for each document, so the copy pass starts from the same state as
                ' the original pass.
                For ii = 0 To m_dtPrintOn.Rows.Count - 1
                    m_dtPrintOn.Rows(ii).Item("Sumi") = 0
                Next

                If prtnm(iDoc) <> "" Then
                    m_nowDocNm = docNames(iDoc)
                    ' The system default printer is switched to the chosen one before printing,
                    ' and Finally restores gstrDefaultPrinterNm even after a failure.
                    FK01_SetDefaultPrinter(prtnm(iDoc))
                    If PrintData(msError, "") < 0 Then
                        Exit Sub
                    End If

                    'プレビュー画面の表示（一覧を閉じる）
                    frmP = New FRM_COM01_Preview(m_nowDocNm, gstrMyTmpDirNm & "\" & m_nowDocNm, prtnm(iDoc))
                    frmP.SetDocument(XlsxReport1.GetDocument(m_nowDocNm))
                    If chkPreview.Checked Then
                        frmP.ShowDialog(Me)
                    Else
                        frmP.PrintDirect()
                    End If
                    frmP.Dispose()
                    frmP = Nothing
                    ' The flag update follows only the original, so a run that skips the original
                    ' (empty printer name) prints the copy without updating it.
                    If iDoc = 0 Then
                        If UpdateFl_SEIQ_FL(msError) < 0 Then
                            Exit Sub
                        End If
                    End If
                End If
                iDoc = iDoc + 1
            Loop Until iDoc > 1

        Catch ex As Exception
            Dim stack As StackFrame = (New StackTrace).GetFrame(0)
            msError = ex.Message & vbCrLf & vbCrLf & stack.GetMethod.ReflectedType.ToString & vbCrLf & stack.GetMethod.Name
        Finally
            ' Runs on every exit, including early exits and exceptions, so the default printer
            ' never stays switched.
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)     '元の規定のプリンタに戻す
            Try
                If frmP IsNot Nothing Then
                    frmP.Dispose()
                    frmP = Nothing
                End If
                FK01_FncToTopGamen(Me.Handle, "")
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If msError <> "" Then
                MessageBox.Show(msError, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Saves the original and the copy as PDF files into a chosen folder; a settings key decides
    ''' whether each one is output.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()   'PDF発行
        Dim msError As String = ""         'エラーメッセージ
        Dim docNames() As String = {C_XLS_SHEET_NM_SEI, "請求書 控"}

        Try
            Dim arr() As CellRange = spdBody_Sheet1.GetSelections()
            If arr.Length = 0 Then
                msError = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'デザインファイル確認
            If Com05.Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                msError = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            'pdf保存先選択
            fbd.Description = "保存先を指定してください。"
            fbd.RootFolder = Environment.SpecialFolder.Desktop
            Dim String_FbdInit As String = ""
            ' The last chosen folder is read from the settings file under this form's name and key
            ' PDFPath, and used as the start folder only when the read succeeds and is non-empty.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "PDFPath", String_FbdInit) = 0 And String_FbdInit <> "" Then
                fbd.SelectedPath = String_FbdInit
            Else
                fbd.SelectedPath = ""
            End If
            fbd.ShowNewFolderButton = True
            ' Cancelling the folder dialog ends the handler with no message, because msError is
            ' still empty.
            If fbd.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If
            ' The folder is remembered only after the user confirms it.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "PDFPath", fbd.SelectedPath)

            m_dtPrintOn = gdtFK26_Seqsk.Clone
            Dim lstImported As New List(Of Integer)
            For i = 0 To arr.Length - 1
                '選択された行の分だけm_dtPrintOnに格納する
                For ii = 0 To arr(i).RowCount - 1
                    Dim selrow As Integer = arr(i).Row + ii
                    If Not lstImported.Contains(selrow) Then
                        lstImported.Add(selrow)
                        m_dtPrintOn.ImportRow(gdtFK26_Seqsk.Rows(selrow))
                    End If
                Next
            Next
            m_dtPrintOn.Columns.Add("Sumi", Type.GetType("System.Int32"))

            'データ抽出
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中"})
            If GetData_Seiqsyo(msError) < 0 Then
                Exit Sub
            End If
            FK01_WriteOpeLog("PDF発行", "締切日: " & txtSimeDate.Text & ", 1行目の請求先コード: " & CStr(m_dtPrintOn.Rows(0).Item("SEQSK_CD")) & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            Try
                FK01_FncToTopGamen(Me.Handle, "")
                m_frmSyori.Close()
                m_frmSyori = Nothing
            Catch ex As Exception
            End Try

            Dim iDoc As Integer = 0  '印刷開始
            Do
                For ii = 0 To m_dtPrintOn.Rows.Count - 1
                    m_dtPrintOn.Rows(ii).Item("Sumi") = 0
                Next

                '印刷するのかチェック
                Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(iDoc), String_FbdInit)
                ' Only a value of "0" after trimming skips the document; any other value outputs
                ' it.
                If String_FbdInit.Trim <> "0" Then
                    m_nowDocNm = docNames(iDoc)
                    ' Unlike F10, which passes an empty string, this call passes the chosen folder
                    ' as the output location.
                    If PrintData(msError, fbd.SelectedPath) < 0 Then
                        Exit Sub
                    End If
                    ' As in F10, the flag is updated only after the original has been output.
                    If iDoc = 0 Then
                        If UpdateFl_SEIQ_FL(msError) < 0 Then
                            Exit Sub
                        End If
                    End If
                End If
                iDoc = iDoc + 1
            Loop Until iDoc > 1

        Catch ex As Exception
            Dim stack As StackFrame = (New StackTrace).GetFrame(0)
            msError = ex.Message & vbCrLf & vbCrLf & stack.GetMethod.ReflectedType.ToString & vbCrLf & stack.GetMethod.Name
        Finally
            Try
                FK01_FncToTopGamen(Me.Handle, "")
                m_frmSyori.Close()
                m_frmSyori = Nothing
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If msError <> "" Then
                MessageBox.Show(msError, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
End Class
