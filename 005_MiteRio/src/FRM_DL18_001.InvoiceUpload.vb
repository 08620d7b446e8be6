' Produces customer invoices from the rows in m_dtPrintOn, taken in SEQSK_CD order, and either
' prints them, saves them as PDF files, or uploads PDFs to WebReport. Upload_WR_Denpyo and
' PrintData walk the same rows with the same grouping rule: when chkGokeiSeiqsyo is checked,
' adjacent rows sharing a non-blank NYUKIN_GRP_KBN become one document carrying a combined amount
' from Print_GokeiSeq, and any other row is printed alone through Print_OneSeqsk. Both methods
' share the XlsxReport1 report, the current row in m_drSeqsk, the progress form m_frmSyori, and
' each row's Sumi flag, which marks a row as printed. CheckZenkaiPrinter separately resolves the
' two configured printers from the program's ini file.
Imports System.Data.SqlClient
Imports System.IO
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing.Printing
Imports AdvanceSoftware.VBReport
Imports AdvanceSoftware.VBReport.SpreadExtension
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread

Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

#Region "定数定義"
    '請求書帳票プレビュー関連
#End Region
#Region "変数定義"

    '----- 2021/06/30 電子帳簿対応 -----------------------------------------------------START
    '----- 2021/06/30 電子帳簿対応 -----------------------------------------------------E N D
#End Region
#Region "コントロール"
#End Region
#Region "プロパティー"

#End Region

    ''' <summary>
    ''' Builds each target customer's invoice PDF in PI_WRTempDirectory and uploads it to WebReport
    ''' inside its own transaction. It then commits and flags the invoices. Rows without a WebReport
    ''' user are skipped. Returns FK_COMPLETE also when it stops early with a message, and -255
    ''' after an exception, a cancel or a failed print or flag update.
    ''' </summary>
    Protected Function Upload_WR_Denpyo(ByVal PI_WRTempDirectory As String, ByRef PO_UploadFl As Integer, ByRef PO_ErrMsg As String _
                                      ) As Integer
        Dim WkRtn As Integer                      '関数戻り値
        ' Starts at -255 and becomes FK_COMPLETE only after the loop or an early stop, so any Exit
        ' Try from inside the loop returns the failure value.
        Dim WW_Rtn As Integer = -255              '関数戻り値
        Dim WW_TORIKSCD As String = ""
        Dim WR_USER_NAME As String = ""
        Dim w_filename As String = ""
        ' Set to 1 by any step that fails for the current customer, so that LoopNext rolls back
        ' that customer's WebReport transaction; reset after each rollback.
        Dim WW_TargetCurrentTransaction As Integer = 0
        ' Comma-separated SEQSK_CD list for the current document, later passed to
        ' UpdateFl_SEIQ_FL_WRUpload; for example, grouped codes 1001 and 1002 give "1001,1002".
        Dim WW_DenNos As String = ""
        ' 1 means the method stopped before any report was started, which tells the Finally block
        ' to skip ending the page and the report.
        Dim WW_BodyThere As Integer = 0
        ' Total of URI_KIN plus IKKATUZEI for the current document; it is used both in the PDF
        ' file name and as the uploaded GokeiKin.
        Dim WW_AllGokeiKin As Decimal = 0

        Try
            PO_ErrMsg = ""

            '---------------------------------------------------------------------------
            '画面表示条件単位ループ処理
            '---------------------------------------------------------------------------
            '画面処理中メッセージ
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})
            ' The bar's maximum is the number of rows, but it only advances for rows printed
            ' singly, so grouped rows leave it short of full.
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)

            ' WebReportDB接続
            WkRtn = ConnectToWebReportDB(PO_ErrMsg)
            ' Each of the three setup failures shows a message and returns FK_COMPLETE, not an
            ' error, with WW_BodyThere set so that no report cleanup runs.
            If WkRtn <> FK_COMPLETE Then
                MessageBox.Show("WebReportデータベースに接続できません。" & vbCrLf & "アップロード処理を終了します。",
                C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                WW_BodyThere = 1
                WW_Rtn = FK_COMPLETE
                Exit Try
            End If

            WkRtn = GetWRKeiyakuInfo(PO_ErrMsg)
            If WkRtn <> FK_COMPLETE Then
                MessageBox.Show("WebReport契約者情報を取得できません。" & vbCrLf & "アップロード処理を終了します。",
                                C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                WW_BodyThere = 1
                WW_Rtn = FK_COMPLETE
                Exit Try
            End If

            WkRtn = GetWRAzureInfo(PO_ErrMsg)
            If WkRtn <> FK_COMPLETE Then
                MessageBox.Show("WebReportストレージ情報を取得できません。" & vbCrLf & "アップロード処理を終了します。",
                                C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                WW_BodyThere = 1
                WW_Rtn = FK_COMPLETE
                Exit Try
            End If

            'データ存在チェック
            Dim drSRow() As DataRow
            ' Sorting by SEQSK_CD is what makes the grouping work: a group is only recognised
            ' while its rows sit next to each other in this order.
            drSRow = m_dtPrintOn.Select("", "SEQSK_CD ASC")
            Dim WW_ToriksCnt As Integer = 0
            For i As Integer = 0 To drSRow.Length - 1
                WkRtn = GetWRUser(drSRow(i).Item("WR_USER_NAME"), PO_ErrMsg)
                ' GetWRUser returns 15 when the customer has no WebReport user; any other
                ' non-negative result marks an upload target, and a negative result is ignored
                ' here like 15.
                If WkRtn = 15 Then '
                    ' 対象データなし
                ElseIf WkRtn >= 0 Then
                    ' アップロード対象取引先
                    WW_ToriksCnt = 1
                    Exit For
                End If
            Next
            ' Setting WW_ToriksCnt stops the scan at the first upload target; if no row qualifies,
            ' the method stops before touching the report.
            If WW_ToriksCnt = 0 Then
                MessageBox.Show("電子帳簿アップロードの対象となる請求先が選択されていません。" & vbCrLf & "アップロード処理を終了します。",
                                C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                WW_BodyThere = 1
                WW_Rtn = FK_COMPLETE
                Exit Try
            End If

            '出力先設定
            With XlsxReport1
                '出力元のテンプレートファイル名を指定する
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                'ファイル名にスタートした時刻をiniする
                Dim w_stDateNo As String = Str(System.DateTime.Now.Ticks)

                '印刷用　↑　GC文字で出る　↓　GC文字で出ない
                .Pdf.EmbedFonts = {"メイリオ", "ＭＳ Ｐ明朝", "ＭＳ 明朝", "ＭＳ Ｐゴシック", "ＭＳ ゴシック"}

                'テンプレートのオーバーフィットを有効にする
                .OverFit = True

                ' True while a WebReport transaction is open for the current document; both
                ' LoopNext and the cancel path check it before rolling back.
                Dim wTork As Boolean = False        '一旦ファイル作成 

                'レコードを巡回する
                For i As Integer = 0 To drSRow.Length - 1
                    m_drSeqsk = drSRow(i)
                    ' アップロード対象取引先チェック
                    WkRtn = GetWRUser(drSRow(i).Item("WR_USER_NAME"), PO_ErrMsg)
                    ' Rows that are not upload targets jump to LoopNext and so skip LoopEnd, which
                    ' means WW_TORIKSCD keeps the group key of the last processed row.
                    If WkRtn = 15 Then '
                        ' 対象データなし
                        GoTo LoopNext
                    ElseIf WkRtn < 0 Then
                        GoTo LoopNext
                    Else
                        ' アップロード対象取引先
                    End If

                    '取引先単位に請求書を区切る
                    If chkGokeiSeiqsyo.Checked = False OrElse CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim = "" _
                        OrElse WW_TORIKSCD <> CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim Then

                        ' A new document starts when grouping is off, when the row has a blank
                        ' group key, or when the key differs from the previous row's key; each
                        ' document is named after the row's SEQSK_CD.
                        .Report.Start(ReportMode.Document, m_nowDocNm & CStr(m_drSeqsk.Item("SEQSK_CD")))
                        .Report.File()
                        '枚数
                        WW_DenNos = ""
                        ' Reset at every document start, so the list holds only the codes that end
                        ' up in this PDF.
                        WW_DenNos = CStr(m_drSeqsk.Item("SEQSK_CD")).Trim

                        ' A non-zero result from BeginTrans is treated as failure; that customer
                        ' is skipped and the rest of the loop continues.
                        If gcnnWReport.BeginTrans <> 0 Then
                            MessageBox.Show("トランザクションの開始に失敗しました。登録スキップして処理を継続します。", _
                            C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            WW_TargetCurrentTransaction = 1
                            GoTo LoopNext
                        End If
                        ' Set only after BeginTrans succeeds, so a failed BeginTrans reaches
                        ' LoopNext without a rollback.
                        wTork = True
                        WW_TargetCurrentTransaction = 0

                        ' 取引先情報設定
                        m_WRUploadTorihikiskCd = ""
                        m_WRUploadTorihikiskNm1 = ""
                        m_WRUploadTorihikiskNm2 = ""
                        WR_USER_NAME = ""
                        ' Looks up the WebReport user name for this SEQSK_CD and fills the
                        ' m_WRUploadTorihikisk fields used later in the file name and the upload
                        ' data, then re-checks that user on the next call.
                        WkRtn = GetWRNmFromFKToksk(m_drSeqsk.Item("SEQSK_CD"), WR_USER_NAME, PO_ErrMsg)
                        If WkRtn <> FK_COMPLETE Then
                            If PO_ErrMsg <> "" Then
                                MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM_SEI,
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                            WW_TargetCurrentTransaction = 1
                            GoTo LoopNext
                        End If
                        WkRtn = GetWRUser(WR_USER_NAME, PO_ErrMsg)
                        If WkRtn <> FK_COMPLETE Then
                            If PO_ErrMsg <> "" Then
                                MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM_SEI,
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                            WW_TargetCurrentTransaction = 1
                            GoTo LoopNext
                        End If

                        Dim WW_TargetCnt As Integer = 0
                        ' Checks with the same "tk" kind and the same "S" + SimeYmd data number
                        ' that the upload below uses, so the check and the upload refer to the
                        ' same record key.
                        WkRtn = ChoboRecordCheck("tk", WR_USER_NAME,
                                                     MDL_FK30_WebReport.m_PgTableInfo.PG_ID,
                                                     "S" + m_Joken.SimeYmd,
                                                     MDL_FK30_WebReport.m_PgTableInfo.PG_NM,
                                                     gstrInpMan,
                                                     PO_ErrMsg,
                                                     WW_TargetCnt)
                        If WkRtn <> FK_COMPLETE Then
                            WW_TargetCurrentTransaction = 1
                            GoTo LoopNext
                        End If

                    Else
                        ' Rows that continue an open group only add their code; they reuse the
                        ' group's transaction and customer fields.
                        WW_DenNos = WW_DenNos + "," + CStr(m_drSeqsk.Item("SEQSK_CD")).Trim
                    End If

                    '既に印刷済の場合
                    If CInt(m_drSeqsk.Item("Sumi")) <> 1 Then
                        '請求書一括集計の場合
                        If chkGokeiSeiqsyo.Checked = True AndAlso CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim <> "" _
                        AndAlso WW_TORIKSCD <> CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim Then
                            Dim w_drUriageKin() As DataRow
                            ' Collects every unprinted row of the same group, escaping the key
                            ' with Com06_ForSql because it is embedded in a filter string.
                            w_drUriageKin = m_dtPrintOn.Select("Sumi = 0 AND NYUKIN_GRP_KBN ='" & Com06.Com06_ForSql(CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim, False) _
                                                            & "'", "SEQSK_CD ASC")

                            '出力件数
                            If w_drUriageKin.Length > 1 Then
                                '一括計算済金額を印字する
                                If chkGokeiSeiqsyo.Checked = True Then
                                    ' A failure here leaves the loop with Exit Try, so the method
                                    ' returns -255 instead of skipping to the next customer.
                                    WkRtn = Print_GokeiSeq(CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim, w_drUriageKin)
                                    If WkRtn < 0 Then
                                        Exit Try
                                    End If
                                End If

                                ' Example: group rows with 10000 + 1000 and 5000 + 500 give a
                                ' total of 16500, which becomes both the file-name amount and
                                ' GokeiKin.
                                WW_AllGokeiKin = 0
                                For j As Integer = 0 To w_drUriageKin.Length - 1
                                    WW_AllGokeiKin = WW_AllGokeiKin + (CType(w_drUriageKin(j).Item("URI_KIN"), Decimal) _
                                                    + CType(w_drUriageKin(j).Item("IKKATUZEI"), Decimal))
                                Next

                                ' Jumping to LoopEnd skips Print_OneSeqsk, the Sumi update and the
                                ' progress step for this row, since Print_GokeiSeq has already
                                ' produced the group's output.
                                GoTo LoopEnd
                            Else
                                ' A group key that matches only one unprinted row is handled like
                                ' a single invoice, with that row's own total.
                                WW_AllGokeiKin = CType(m_drSeqsk.Item("URI_KIN"), Decimal) + CType(m_drSeqsk.Item("IKKATUZEI"), Decimal)
                            End If
                        End If

                        ' １枚出力
                        WkRtn = Print_OneSeqsk()
                        ' A failed single print rolls back only this customer at LoopNext and lets
                        ' the loop continue.
                        If WkRtn < 0 Then
                            WW_TargetCurrentTransaction = 1
                            GoTo LoopNext
                        End If

                        '確認済みフラグを設定する
                        m_drSeqsk.Item("Sumi") = 1


                        ' プログレスバー増加
                        m_frmSyori.CountUp(0)
                        ' DoEvents lets the progress form handle a click on its stop button before
                        ' CancelClicked is read.
                        System.Windows.Forms.Application.DoEvents()

                        ' 停止ボタン押下の場合は終了
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            ' A cancel rolls back any open transaction and leaves through Exit
                            ' Try, so the method returns -255 and the temporary directory is not
                            ' deleted.
                            If wTork Then
                                gcnnWReport.RollBack()
                                wTork = False
                            End If
                            Exit Try
                        End If
                    End If
' Recording the key here lets the next row decide whether it continues this group or starts a new
' document.
LoopEnd:
                    'グルーピングキー設定
                    WW_TORIKSCD = CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim
                    '次レコードのグルーピングキー（終端処理用）
                    If chkGokeiSeiqsyo.Checked = False Or CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim = "" _
                        OrElse drSRow.Length - 1 = i _
                        OrElse WW_TORIKSCD <> CStr(drSRow(i + 1).Item("NYUKIN_GRP_KBN")).Trim Then
                        ' VB evaluates Or and OrElse left to right at equal precedence, so
                        ' drSRow(i + 1) is only read after the last-row test has failed, which
                        ' keeps the index in range.
                        Dim w_drSEQ_CDARA() As DataRow
                        ' Only the first SeqInfo row matching the SEQSK_CD is read, for KAISYA_NM
                        ' in the file name.
                        w_drSEQ_CDARA = m_dsSeq.Tables("SeqInfo").Select("SEQSK_CD ='" & CStr(m_drSeqsk.Item("SEQSK_CD")) & "'", "")
                        ' Ending the report here closes the document, whether it is a single
                        ' invoice or the last row of a group, before it is saved as PDF.
                        .Report.End()

                        '------------------------------グループ単位こにPDF出力を行う
                        '一括集計請求書の場合かつ入金キーコードのグルーピングの時は、入金キーコードをファイル名称にしない
                        w_filename = ""
                        ' Both name forms are customer code, PG_NM, SimeYmd, amount and KAISYA_NM
                        ' joined by "__"; the amount uses the decimal's own text form, so 10000 +
                        ' 1000 gives "11000".
                        If chkGokeiSeiqsyo.Checked = False Then
                            '通常の請求書の場合
                            'm_WRUploadTorihikiskCdとWR_USER_NAME
                            w_filename = PI_WRTempDirectory & "\" & m_WRUploadTorihikiskCd.Trim & "__" & MDL_FK30_WebReport.m_PgTableInfo.PG_NM & "__" & m_Joken.SimeYmd & "__" _
                                                    & CType(CType(m_drSeqsk.Item("URI_KIN"), Decimal) + CType(m_drSeqsk.Item("IKKATUZEI"), Decimal), String).Trim _
                                                    & "__" & CStr(w_drSEQ_CDARA(0).Item("KAISYA_NM")).Trim & ".pdf"
                        Else
                            '一括集計請求書の場合                     
                            '同じ入金キーコードの中で初回の場合
                            If CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim = "" Then
                                ' A blank group key never ran the grouping block above, so the
                                ' row's own total is set here to avoid carrying over the previous
                                ' group's amount.
                                WW_AllGokeiKin = CType(m_drSeqsk.Item("URI_KIN"), Decimal) + CType(m_drSeqsk.Item("IKKATUZEI"), Decimal)
                            End If

                            'm_WRUploadTorihikiskCdとWR_USER_NAME
                            w_filename = PI_WRTempDirectory & "\" & m_WRUploadTorihikiskCd.Trim & "__" & MDL_FK30_WebReport.m_PgTableInfo.PG_NM & "__" & m_Joken.SimeYmd & "__" _
                                                & CType(WW_AllGokeiKin, String).Trim & "__" & CStr(w_drSEQ_CDARA(0).Item("KAISYA_NM")).Trim & ".pdf"

                        End If

                        '↑　GC文字で出る
                        '印刷用　↓　GC文字で出る
                        .Report.SavePdf(w_filename)

                        ' WebReportアップロード
                        Dim wData As New gtypWRUploadData
                        ' The upload record uses the customer fields filled by GetWRNmFromFKToksk
                        ' and points FilePath at the PDF just saved in the temporary directory.
                        With wData
                            .initialize()
                            .TKbn = "tk"
                            ' Must match the data number passed to ChoboRecordCheck for the same
                            ' customer.
                            .DataNo = "S" + m_Joken.SimeYmd
                            .DenNo = ""
                            .DenYmd = m_Joken.SimeYmd
                            .TorihikiskCd = m_WRUploadTorihikiskCd.Trim
                            .TorihikiskNm1 = m_WRUploadTorihikiskNm1.Trim
                            .TorihikiskNm2 = m_WRUploadTorihikiskNm2.Trim

                            .FilePath = w_filename
                            .PgId = MDL_FK30_WebReport.m_PgTableInfo.PG_ID
                            .PgNm = MDL_FK30_WebReport.m_PgTableInfo.PG_NM

                            If chkGokeiSeiqsyo.Checked = False Then
                                ' With grouping off, GokeiKin is the single row's total, matching
                                ' the amount in the file name.
                                .GokeiKin = CType(m_drSeqsk.Item("URI_KIN"), Decimal) + CType(m_drSeqsk.Item("IKKATUZEI"), Decimal)
                            Else
                                .GokeiKin = WW_AllGokeiKin
                            End If

                            .Inpman = gstrInpMan
                        End With
                        ' A failed upload rolls back this customer's transaction at LoopNext.
                        WkRtn = WRUploadProcess(wData, 0, WR_USER_NAME, PO_ErrMsg, 0)
                        If WkRtn <> FK_COMPLETE Then
                            WW_TargetCurrentTransaction = 1
                            GoTo LoopNext
                        End If

                        'WebReport DBコミット
                        gcnnWReport.Commit()
                        ' Clearing the flag after the commit stops LoopNext from rolling back work
                        ' that has already been committed.
                        wTork = False

                        '出力フラグ更新
                        PO_UploadFl = 1
                        ' PO_UploadFl tells the caller that at least one document reached
                        ' WebReport; the customer fields are cleared so the next document cannot
                        ' inherit them.
                        m_WRUploadTorihikiskCd = ""
                        m_WRUploadTorihikiskNm1 = ""
                        m_WRUploadTorihikiskNm2 = ""
                        ' Runs after the commit, so if this update fails the upload stays in
                        ' WebReport and the method returns -255.
                        WkRtn = UpdateFl_SEIQ_FL_WRUpload(WW_DenNos, PO_ErrMsg)
                        If WkRtn < 0 Then
                            Exit Try
                        End If

                    End If
LoopNext:
                    'エラー時はWebReport DBロールバック
                    If wTork And WW_TargetCurrentTransaction = 1 Then
                        ' The rollback runs only when a transaction is open and this document
                        ' reported a failure, and it clears the customer fields that were filled
                        ' for it.
                        gcnnWReport.RollBack()
                        wTork = False
                        WW_TargetCurrentTransaction = 0
                        m_WRUploadTorihikiskCd = ""
                        m_WRUploadTorihikiskNm1 = ""
                        m_WRUploadTorihikiskNm2 = ""
                    End If
                Next
            End With

            ' Deletes the temporary directory and every PDF in it, recursively, once all rows have
            ' been handled.
            If IO.Directory.Exists(PI_WRTempDirectory) Then
                IO.Directory.Delete(PI_WRTempDirectory, True)
            End If

            Try
                ' Errors while returning to the top screen or closing the progress form are
                ' swallowed, so they cannot turn a finished run into a failure.
                FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                m_frmSyori.Close()
                m_frmSyori = Nothing
            Catch ex As Exception
            End Try
            WW_Rtn = FK_COMPLETE

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message names
            ' Upload_WR_Denpyo and its class rather than the place where the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString + vbCrLf +
            sf.GetMethod.Name
        Finally
            ' Page.End and Report.End each sit in their own Try, so an already-ended or
            ' never-started report does not stop the connection cleanup below.
            If WW_BodyThere = 0 Then
                Try
                    XlsxReport1.Page.End()
                Catch ex As Exception
#Disable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
                    Exit Try
#Enable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
                End Try
                Try
                    XlsxReport1.Report.End()
                Catch ex As Exception
#Disable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
                    Exit Try
#Enable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
                End Try
            End If

            Try
                ' Closing and disposing are guarded separately so that a failed Close still lets
                ' Dispose run.
                gcnnWReport.Close()
            Catch ex As Exception
#Disable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
                Exit Try
#Enable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
            End Try
            Try
                gcnnWReport.Dispose()
            Catch ex As Exception
#Disable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
                Exit Try
#Enable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
            End Try
        End Try

        Return WW_Rtn
    End Function

    ''' <summary>
    ''' Fills PO_PrinterNm(0) and PO_PrinterNm(1), so the caller's array needs at least two
    ''' elements; it returns FK_COMPLETE once both slots are resolved or skipped.
    ''' </summary>
    Private Function CheckZenkaiPrinter(ByRef PO_PrinterNm As String(), ByRef PO_ErrMsg As String) As Integer
        Dim WW_ProcSts As Integer = -255
        Dim WW_CheckOn As String = ""

        Try
            ' Slot i reads the key m_iniKeyInsatuOn(i) for its on/off flag and
            ' m_iniKeyPrinterNm(i) for its printer name; a slot that is switched off stays "".
            For i As Integer = 0 To 1
                PO_PrinterNm(i) = ""

                'データ出力有無　取得
                Dim w_OneNm As String = ""
                ' The on/off flag comes from the form name with "002" replaced by "001", so the
                ' 002 form reads the 001 form's setting, while the printer name below is read
                ' under the form's own name.
                Call Com05.Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(i), WW_CheckOn)
                ' Only the exact value "0", after trimming, turns a slot off; an empty or missing
                ' value still goes on to the printer check.
                If WW_CheckOn.Trim = "0" Then
                    Continue For
                End If

                '出力するプリンタが使えるか判断する
                Dim w_PrinterNm As String = ""
                Dim w_DEF As Boolean = False
                ' The printer name configured in the ini file is the starting point for
                ' Com02_CheckWanPrinter.
                Call Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm(i), w_PrinterNm)

                'プリンタ名の変更をレジストリから取得　２００２１２
                Dim w_PRINTER_NM As String = ""

                ' When Com02_CheckWanPrinter returns "", the name it placed in w_OneNm is used as
                ' a fallback.
                w_PRINTER_NM = Com02_CheckWanPrinter(w_PrinterNm, w_OneNm, w_DEF)
                If w_PRINTER_NM = "" Then
                    w_PRINTER_NM = w_OneNm
                    '↑　GC文字で出る
                    If chkPreview.Checked = False And w_PRINTER_NM = "" Then
                        ' With no usable printer and preview off, the message is shown and Exit
                        ' Try returns -255 while PO_ErrMsg stays "".
                        MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください",
                                        C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK)
                        Exit Try
                    End If
                End If

                ' With preview on, an empty name is accepted and stored, because a preview needs
                ' no printer.
                PO_PrinterNm(i) = w_PRINTER_NM
            Next

            WW_ProcSts = FK_COMPLETE
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString + vbCrLf +
            sf.GetMethod.Name
        End Try

        Return WW_ProcSts
    End Function

    ''' <summary>
    ''' An empty PI_PDFSavePath puts all invoices into one document for printing or preview; a path
    ''' saves one PDF per invoice or per group into that folder.
    ''' </summary>
    Protected Function PrintData(ByRef PO_ErrMsg As String, Optional ByVal PI_PDFSavePath As String = "") As Integer
        Dim WkRtn As Integer                      '関数戻り値
        Dim WW_Rtn As Integer = -255              '関数戻り値
        Dim WW_KEY As String = ""

        Try
            ' 帳票出力処理

            PO_ErrMsg = ""

            '画面処理中メッセージ
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)

            '出力先設定
            With XlsxReport1
                '出力元のテンプレートファイル名を指定する
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                ' In print mode the single document is started once here and ended once after the
                ' loop; in PDF mode documents are started inside the loop instead.
                If PI_PDFSavePath = "" Then
                    .Report.Start(ReportMode.Document, m_nowDocNm)
                    .Report.File()
                End If

                'レコードを巡回する
                Dim drSRow() As DataRow
                ' Groups are detected only between adjacent rows in SEQSK_CD order, so a group
                ' split by another code starts a new document each time its key reappears.
                drSRow = m_dtPrintOn.Select("", "SEQSK_CD ASC")

                For i As Integer = 0 To drSRow.Length - 1
                    m_drSeqsk = drSRow(i)

                    '既に印刷済の場合
                    If CInt(m_drSeqsk.Item("Sumi")) <> 1 Then
                        'Pdf作成時
                        If PI_PDFSavePath <> "" Then
                            '一括計算請求書対応
                            If chkGokeiSeiqsyo.Checked = True Then
                                ' Rows of the same non-blank group share the document started by
                                ' the group's first row; a blank key gets a document of its own.
                                If CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim <> "" Then
                                    If WW_KEY <> CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim Then
                                        .Report.Start(ReportMode.Document, m_nowDocNm & CStr(m_drSeqsk.Item("SEQSK_CD")))
                                        .Report.File()
                                    End If
                                Else
                                    .Report.Start(ReportMode.Document, m_nowDocNm & CStr(m_drSeqsk.Item("SEQSK_CD")))
                                    .Report.File()
                                End If
                            Else
                                .Report.Start(ReportMode.Document, m_nowDocNm & CStr(m_drSeqsk.Item("SEQSK_CD")))
                                .Report.File()
                            End If
                        End If

                        '一括集計請求書の場合
                        If chkGokeiSeiqsyo.Checked = True AndAlso CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim <> "" _
                            AndAlso WW_KEY <> CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim Then
                            Dim w_drUriageKin() As DataRow
                            ' Same group lookup as in Upload_WR_Denpyo: a group needs more than
                            ' one unprinted row before Print_GokeiSeq is used.
                            w_drUriageKin = m_dtPrintOn.Select("Sumi = 0 AND NYUKIN_GRP_KBN ='" & Com06.Com06_ForSql(CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim, False) _
                                                            & "'", "SEQSK_CD ASC")

                            '出力件数
                            If w_drUriageKin.Length > 1 Then
                                '一括計算済金額を印字する
                                If chkGokeiSeiqsyo.Checked = True Then
                                    WkRtn = Print_GokeiSeq(CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim, w_drUriageKin)
                                    If WkRtn < 0 Then
                                        Exit Try
                                    End If
                                End If

                                ' Skips single printing, the Sumi mark and the progress step for
                                ' this row and goes straight to the save logic.
                                GoTo PrintOneSeq
                            End If
                        End If

                        ' １枚出力
                        WkRtn = Print_OneSeqsk()
                        ' Unlike the upload loop, a failed single print ends the whole run and
                        ' returns -255.
                        If WkRtn < 0 Then
                            Exit Try
                        End If

                        '確認済みフラグを設定する
                        m_drSeqsk.Item("Sumi") = 1

                        ' プログレスバー増加
                        m_frmSyori.CountUp(0)
                        ' DoEvents lets the stop button be processed; a cancel leaves the loop and
                        ' returns -255 with PO_ErrMsg set.
                        System.Windows.Forms.Application.DoEvents()

                        ' 停止ボタン押下の場合は終了
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If


PrintOneSeq:
                    ' WW_KEY is updated after each row, so the next row's start and group checks
                    ' compare against this row's key.
                    WW_KEY = CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim
                    'PDF出力時は枚ごとにファイル分割
                    If PI_PDFSavePath <> "" Then
                        ' A row that forms its own document is ended and saved at once; the file
                        ' name joins the document name, SimeYmd, the SEQSK_CD directly followed by
                        ' SEQSK_RM, and the row's URI_KIN plus IKKATUZEI.
                        If chkGokeiSeiqsyo.Checked = False Or CStr(m_drSeqsk.Item("NYUKIN_GRP_KBN")).Trim = "" Then
                            Dim w_drSEQ_CDARA() As DataRow
                            w_drSEQ_CDARA = m_dsSeq.Tables("SeqInfo").Select("SEQSK_CD ='" & CStr(m_drSeqsk.Item("SEQSK_CD")) & "'", "")
                            .Report.End()

                            '↑　GC文字で出る
                            '印刷用　↓　GC文字で出る
                            .Report.SavePdf(PI_PDFSavePath & "\" & m_nowDocNm & "_" & m_Joken.SimeYmd & "_" & CStr(m_drSeqsk.Item("SEQSK_CD")).Trim _
                                            & CStr(w_drSEQ_CDARA(0).Item("SEQSK_RM")).Trim _
                                            & "_" & CType(CType(m_drSeqsk.Item("URI_KIN"), Decimal) + CType(m_drSeqsk.Item("IKKATUZEI"), Decimal), String).Trim _
                                            & ".pdf") '保存ファイル名を指定してレポートを保存する（オプション）
                        Else
                            ' A group document is saved only at its last row: either the final row
                            ' of the whole list or a row whose successor has a different key.
                            If i = drSRow.Length - 1 Then
                                Dim w_drSEQ_CDARA() As DataRow
                                w_drSEQ_CDARA = m_dsSeq.Tables("SeqInfo").Select("SEQSK_CD ='" & CStr(m_drSeqsk.Item("SEQSK_CD")) & "'", "")
                                .Report.End()
                                ' Group files are named after the last row's SEQSK_CD followed
                                ' directly by the group key, with no amount in the name.
                                .Report.SavePdf(PI_PDFSavePath & "\" & m_nowDocNm & "_" & m_Joken.SimeYmd & "_" & CStr(m_drSeqsk.Item("SEQSK_CD")).Trim _
                                                & WW_KEY.Trim & ".pdf") '保存ファイル名を指定してレポートを保存する（オプション）
                            Else
                                ' Reads the next row only in this branch, where i is below the
                                ' last index, so i + 1 stays in range.
                                Dim w_drNEXTSEQ_CDARA As DataRow = drSRow(i + 1)
                                If WW_KEY <> CStr(w_drNEXTSEQ_CDARA.Item("NYUKIN_GRP_KBN")).Trim Then
                                    Dim w_drSEQ_CDARA() As DataRow
                                    w_drSEQ_CDARA = m_dsSeq.Tables("SeqInfo").Select("SEQSK_CD ='" & CStr(m_drSeqsk.Item("SEQSK_CD")) & "'", "")
                                    .Report.End()
                                    '↑　GC文字で出る
                                    '印刷用　↓　GC文字で出る
                                    .Report.SavePdf(PI_PDFSavePath & "\" & m_nowDocNm & "_" & m_Joken.SimeYmd & "_" & CStr(m_drSeqsk.Item("SEQSK_CD")).Trim _
                                                    & WW_KEY.Trim _
                                                    & ".pdf") '保存ファイル名を指定してレポートを保存する（オプション）
                                End If
                            End If
                        End If
                    End If
                Next

                ' In PDF mode every document was already ended and saved inside the loop, so only
                ' print mode ends the report here.
                If PI_PDFSavePath = "" Then
                    .Report.End()
                End If
            End With


            Try
                FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                m_frmSyori.Close()
                m_frmSyori = Nothing
            Catch ex As Exception
            End Try
            WW_Rtn = FK_COMPLETE

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString + vbCrLf +
            sf.GetMethod.Name
        Finally
            ' The Finally block always tries Page.End and Report.End, each in its own Try, so a
            ' report that is already closed or was never opened raises no error.
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception
#Disable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
                Exit Try
#Enable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
            End Try
            Try
                XlsxReport1.Report.End()
            Catch ex As Exception
#Disable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
                Exit Try
#Enable Warning BC42016 ' 暗黙的な型変換: 'Integer' から '0 である定数' への変換。
            End Try

        End Try

        Return WW_Rtn
    End Function


End Class
