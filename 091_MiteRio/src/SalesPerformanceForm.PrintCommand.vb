' Builds the sales performance report on the F10 action. It checks the template file, saves the
' chosen printer and picks one to use, and fills m_Joken from the form's controls. It then fetches
' rows into a new _reportData DataSet through SalesSummaryQuery.GetData, renders them with
' PrintData into a freshly created XlsxReport1, and passes the document to a preview form that
' either shows it or prints it directly. The m_frmSyori progress form and strErr are shared with
' the Finally block, which closes the progress form if it is still open, re-enables the form and
' shows any message in strErr. The F11 override is empty.
Option Explicit On

Partial Public Class SalesPerformanceForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Every Exit Sub below still runs Finally, so each early exit restores the form's enabled
    ''' state and cursor, and shows strErr if it was set.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim strErr As String = ""

        Try
            ' Disabling the form blocks a second run while this one is working. Finally undoes
            ' this and the wait cursor.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            'デザインファイル存在チェック
            If Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' The message is not shown here. Exit Sub leads to Finally, which displays strErr.
                strErr = "デザインファイルがありません" & vbCrLf & "(" & FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            'プリンタ名を保存して読み込み
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", Me.cboPrinter.SelectedItem.Text)
            ' The printer name is written to the ini key and then read back from the same key, so
            ' strPrinterNm normally holds the current combo selection.
            Dim strPrinterNm As String = ""
            Dim blnUseDefault As Boolean = False
            Dim strDefPrinterNm As String = ""

            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strPrinterNm)

            'プリンタチェック
            Dim strCheckPrinter As String = ""

            ' When this returns an empty string, strDefPrinterNm is taken as the printer instead.
            strCheckPrinter = Com02_CheckWanPrinter(strPrinterNm, strDefPrinterNm, blnUseDefault)
            ' If the check returns an empty string, the default name it filled in is used instead.
            ' The run stops only when preview is off and no name was found, so a preview can go
            ' ahead without any printer.
            If strCheckPrinter = "" Then
                '「使えるプリンタが無ければ、選択されたプリンタで、ダメならメッセージ表示 
                strCheckPrinter = strDefPrinterNm

                If Me.chkPreview.Checked = False And strCheckPrinter = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", "売上実績表", MessageBoxButtons.OK)
                    Exit Sub

                End If

            End If

            ' After this step strCheckPrinter always equals the combo text. The earlier check
            ' therefore only decides whether printing is aborted.
            If Me.cboPrinter.SelectedItem.Text <> strCheckPrinter Then
                strCheckPrinter = Me.cboPrinter.SelectedItem.Text
            End If



            ' The progress form is created before FncErrCheck, so any later exit leaves it
            ' non-Nothing and Finally closes it.
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            '実行条件数値チェック
            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            ' strTyohyo gets the caption of the selected report radio and is used only in the log
            ' line. If no report radio is checked, it stays empty and m_Joken.ReportFormat keeps
            ' its previous value.
            Dim strTyohyo As String = ""
            '各種情報をセット
            If Me.radSeq.Checked = True Then
                strTyohyo = Me.radSeq.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.SequentialSummary
            ElseIf Me._customerRadio.Checked = True Then
                strTyohyo = Me._customerRadio.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.Toksk
            ElseIf Me._itemBannerRadio.Checked = True Then
                strTyohyo = Me._itemBannerRadio.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.ProductBanner
                ' The banner report kinds (ProductBanner, HinBnrHin, TanHinBnr) also set
                ' HinBnrSelect. When none of BannerRadio1 to BannerRadio5 is checked, the
                ' selection falls through to HinBnr6.
                If Me.BannerRadio1.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr1
                ElseIf Me.BannerRadio2.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr2
                ElseIf Me.BannerRadio3.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr3
                ElseIf Me.BannerRadio4.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr4
                ElseIf Me.BannerRadio5.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr5
                Else
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr6
                End If

            ElseIf Me._itemRadio.Checked = True Then
                strTyohyo = Me._itemRadio.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.ProductSummary
            ElseIf Me.radTan.Checked = True Then
                strTyohyo = Me.radTan.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.Tanto
            ElseIf Me._itemBannerItemRadio.Checked = True Then
                strTyohyo = Me._itemBannerItemRadio.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.HinBnrHin
                If Me.BannerRadio1.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr1
                ElseIf Me.BannerRadio2.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr2
                ElseIf Me.BannerRadio3.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr3
                ElseIf Me.BannerRadio4.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr4
                ElseIf Me.BannerRadio5.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr5
                Else
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr6
                End If
            ElseIf Me.radTan_Seq.Checked = True Then
                strTyohyo = Me.radTan_Seq.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.TanSeq
            ElseIf Me.radTan_Tok.Checked = True Then
                strTyohyo = Me.radTan_Tok.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.TanToksk
            ElseIf Me.radTan_HinBnr.Checked = True Then
                strTyohyo = Me.radTan_HinBnr.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.TanHinBnr
                If Me.BannerRadio1.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr1
                ElseIf Me.BannerRadio2.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr2
                ElseIf Me.BannerRadio3.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr3
                ElseIf Me.BannerRadio4.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr4
                ElseIf Me.BannerRadio5.Checked = True Then
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr5
                Else
                    m_Joken.HinBnrSelect = ReportState.ProductGroup.HinBnr6
                End If
            ElseIf Me.radTan_Hin.Checked = True Then
                strTyohyo = Me.radTan_Hin.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.TanHin
            ElseIf Me._customerItemRadio.Checked = True Then
                strTyohyo = Me._customerItemRadio.Text
                m_Joken.ReportFormat = ReportState.TyohyoKind.TokHin

            End If


            ' The business code comes from the selected item's Tag, not its text. Title codes and
            ' names are trimmed, but period texts are copied as typed.
            m_Joken.JigyouCd = CStr(Me.BusinessCombo.SelectedItem.Tag)
            m_Joken.Jogai_0 = Me.chkAllZero.Checked
            m_Joken.KaiSheet = Me.chkKaiSheet.Checked
            m_Joken.TitleCdFr = Trim(Me.txtTitleCdFr.Text)
            m_Joken.TitleNmFr = Trim(Me.lblTitleRmFr.Text)
            m_Joken.TitleCdTo = Trim(Me.txtTitleCdTo.Text)
            m_Joken.TitleNmTo = Trim(Me.lblTitleRmTo.Text)
            m_Joken.TitleCdFr2 = Trim(Me.txtTitleCdFr2.Text)
            m_Joken.TitleNmFr2 = Trim(Me.lblTitleRmFr2.Text)
            m_Joken.TitleCdTo2 = Trim(Me.txtTitleCdTo2.Text)
            m_Joken.TitleNmTo2 = Trim(Me.lblTitleRmTo2.Text)
            m_Joken.KikanFr = Me.txtKikanFr.Text
            m_Joken.KikanTo = Me.txtKikanTo.Text
            m_Joken.KikanFr2 = Me.txtKikanFr2.Text
            m_Joken.KikanTo2 = Me.txtKikanTo2.Text
            m_Joken.chkKikanSiyo = Me.chkKikanSiyo.Checked



            ' Disposes the DataSet from an earlier run before a new one replaces it.
            If _reportData IsNot Nothing Then
                _reportData.Dispose()
                _reportData = Nothing
            End If

            'ログを書き込む
            FK01.FK01_WriteOpeLog("印刷", strTyohyo & ", 期間1: " & Me.txtKikanFr.Text &
                    " ～ " & Me.txtKikanTo.Text & ", 事業所：" & Me.BusinessCombo.Text)

            _reportData = New DataSet
            'データ取得・成形
            If SalesSummaryQuery.GetData(_reportData, strErr) < 0 Then
                Exit Sub
            End If


            'データがない場合は終了
            If _reportData.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("該当するデータはありませんでした。", "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The report object is disposed and recreated on every run, so output from an earlier
            ' run does not carry into this one.
            XlsxReport1.Dispose()
            XlsxReport1 = New AdvanceSoftware.VBReport.CellReport

            '出力
            If PrintData() < 0 Then
                Exit Sub
            End If


            Call FK01.FK01_FncToTopGamen(Me.Handle, strErr)

            ' Closing the progress form and setting it to Nothing here makes Finally skip its own
            ' close.
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Dim frmReport As FRM_COM01_Preview

            ' The preview form gets the title, a path under the temporary directory and the
            ' printer chosen above. SetDocument then supplies the rendered report.
            frmReport = New FRM_COM01_Preview("売上実績表", FK01.gstrMyTmpDirNm & "\売上実績表", strCheckPrinter)
            frmReport.SetDocument(XlsxReport1.GetDocument("売上実績表"))

            ' A modal preview is shown when the preview box is checked. Otherwise the report goes
            ' straight to the printer.
            If Me.chkPreview.Checked = True Then
                frmReport.ShowDialog(Me)
            Else
                frmReport.PrintDirect()

            End If

            frmReport.Dispose()
            frmReport = Nothing


        Catch ex As Exception
            ' A new StackTrace built inside Catch has this method as frame 0. The message
            ' therefore names SubF10Syori and its type, not the place where the exception was
            ' thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf &
                  sf.GetMethod().ReflectedType.ToString & vbCrLf &
                  sf.GetMethod().Name
        Finally
            Try

                ' The progress form is still set only after an early exit or an exception. The
                ' inner Try swallows close errors so the steps below still run.
                If m_frmSyori IsNot Nothing Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing

                End If

            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' All errors are reported from this one place, after the form has been re-enabled.
            If strErr <> "" Then
                MessageBox.Show(strErr, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' The empty body means the F11 action does nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

    End Sub

End Class
