''' <summary>
''' 加工依頼書 詳細設定. Shows m_Joken's further search conditions, the print settings shared through
''' the 運用 master (decimal print modes) and the printer for 加工依頼書, and on OK stores them: the
''' conditions into m_Joken, the printer into the INI section of FRM_DL65_001 (key
''' m_iniKeyPrinterNm(0), read there by CheckZenkaiPrinter), the shared settings by WriteUnyo_Kyoyu.
''' </summary>
Public Class FRM_DL65_002

    ''' <summary>
    ''' There is a single-element array of printer combos. Each index pairs with the same index in
    ''' m_iniKeyPrinterNm, and the loops below run 0 To 0.
    ''' </summary>
    Private m_cboPrinter(0) As Ctl_GcColorCombo           'プリンター

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim strErr As String = ""

        Try
            'ショートカットキー設定
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' This must be assigned before InitPrinter, which reads the combo from m_cboPrinter.
            m_cboPrinter(0) = cboPrinter_Irai       '加工依頼書発行プリンタ名

            ' On a failed step, strErr is filled and Exit Sub still runs Finally, which shows the
            ' message and sets Abort.
            If Me.InitControl(strErr) < 0 Then Exit Sub
            If Me.InitPrinter(strErr) < 0 Then Exit Sub

            '初期フォーカス設定
            Me.ActiveControl = txtDenYmdFr

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that the dialog could not be prepared.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    'F5:決定　ESC:取消
    Private Sub FRM_DL65_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' While a dropdown list is open, F5 and Esc are left to it.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Not Me.Enabled Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F5
                e.Handled = True
                Call Me.btnOk_Click(Nothing, Nothing)
            Case Keys.Escape
                e.Handled = True
                Call Me.btnCancel_Click(Nothing, Nothing)
        End Select

    End Sub

    '決定
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim strErr As String = ""

        Try
            ' The date rule is applied first, so an empty or earlier To date is filled from From
            ' before checking and saving.
            Call Me.txtDenYmdFr_Validated(Nothing, Nothing)

            ' ErrCheck shows its own message for a bad range and leaves strErr empty, so Finally
            ' shows nothing more.
            If Me.ErrCheck(strErr) < 0 Then
                Exit Sub
            End If

            ' The log entry is written before anything is stored, so it is also written if
            ' SetJoken then fails.
            Call FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

            ' m_Joken is updated before the ini and the 運用 master are written.
            If Me.SetJoken(strErr) < 0 Then
                Exit Sub
            End If

            '印刷プリンタ Ｉｎｉファイルに書き込み
            For intIdx As Integer = 0 To 0
                Dim strPrinterNm As String = ""
                ' With nothing selected, an empty printer name is saved.
                If Me.m_cboPrinter(intIdx).SelectedItem IsNot Nothing Then
                    strPrinterNm = Me.m_cboPrinter(intIdx).SelectedItem.Text
                End If
                ' The section is FRM_DL65_001, the main form's name, so the main form reads the
                ' same entry.
                Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(intIdx), strPrinterNm)
            Next

            '共有項目（運用マスタ）の書き込み
            Call KakouPrintQueries.WriteUnyo_Kyoyu()

            ' OK is set only after every store has completed.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '取消
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing without saving leaves m_Joken, the ini and the 運用 master as they were.
        Me.Close()
    End Sub

    '入力チェック
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ErrCheck = -255

        Try
            PO_ErrMsg = ""

            ' The trimmed text is written back to the boxes, so the screen shows exactly what
            ' SetJoken will store.
            Me.txtSirskNm.Text = Trim(Me.txtSirskNm.Text)
            Me.txtNounyuNm.Text = Trim(Me.txtNounyuNm.Text)
            Me.txtHinNm.Text = Trim(Me.txtHinNm.Text)
            Me.txtBikou.Text = Trim(Me.txtBikou.Text)

            ' The range is checked only when both dates are filled. The text comparison works
            ' because both are fixed-width date strings.
            If Trim(Me.txtDenYmdFr.Text) <> "" And Trim(Me.txtDenYmdTo.Text) <> "" _
                                        AndAlso Me.txtDenYmdFr.Text > Me.txtDenYmdTo.Text Then
                Me.ActiveControl = Me.txtDenYmdTo
                MessageBox.Show("伝票日付の範囲指定が不正です", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            ' Return 0 is reached only when no range error is found. Every other path keeps -255.
            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    'プリンタ初期化
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer

        InitPrinter = -255

        Dim strIniValue As String = ""

        Try
            For intIdx As Integer = 0 To 0

                Dim cboPrinter As Ctl_GcColorCombo = m_cboPrinter(intIdx)
                Dim strIniPrinterName As String = ""
                Dim strDefPrinterName As String = ""
                Dim strWanPrinterMsg As String = ""

                '前回起動時使用プリンタ
                If Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(intIdx), strIniValue) = 0 _
                                            And strIniValue <> "" Then
                    strIniPrinterName = Trim(strIniValue)
                End If

                ' The previously used printer is passed in to find the one-touch printer.
                Dim strWanPrinterName As String = Com02_CheckWanPrinter(strIniPrinterName, strWanPrinterMsg, False)

                Dim aryPrinters As String() = FK04_GetPrinter(strDefPrinterName)
                For i As Integer = 0 To aryPrinters.Length - 1
                    ' Each printer name is added as both the displayed text and the value.
                    cboPrinter.AddList(aryPrinters(i), aryPrinters(i))
                Next

                ' The choice is the one-touch printer, otherwise the default printer. Only the
                ' second branch falls back to the first item.
                If strWanPrinterName <> "" Then
                    FK04_GetComboSelectIndex(cboPrinter, strWanPrinterName, True, 0, 1)
                Else
                    FK04_GetComboSelectIndex(cboPrinter, strDefPrinterName, True, 0, 1)
                    If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                        cboPrinter.SelectedIndex = 0
                    End If
                End If
            Next

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    'コントロール初期化（m_Joken → 画面）
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        InitControl = -255

        Try
            With m_Joken

                ' Any value other than Zero or Space selects the "none" button. The two other
                ' modes below use the same mapping.
                Select Case .SurInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        radSurDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        radSurDecInjiSpace.Checked = True
                    Case Else
                        radSurDecInjiNasi.Checked = True
                End Select

                Select Case .JurInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        radJurDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        radJurDecInjiSpace.Checked = True
                    Case Else
                        radJurDecInjiNasi.Checked = True
                End Select

                Select Case .TankaInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        radTankaDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        radTankaDecInjiSpace.Checked = True
                    Case Else
                        radTankaDecInjiNasi.Checked = True
                End Select

                ' The code boxes below each get CdCheck right after their text is set from
                ' m_Joken.
                Me.txtDenYmdFr.Text = .DenYmdFr
                Me.txtDenYmdTo.Text = .DenYmdTo
                Me.txtSirskNm.Text = .SirskNm_Like
                Me.txtNounyuCd.Text = .NounyuCd
                txtNounyuCd.CdCheck()
                Me.txtNounyuNm.Text = .NounyuNm_Like
                Me.txtBukaCd.Text = .BukaCd
                txtBukaCd.CdCheck()
                Me.txtTantoCd.Text = .TanCd
                txtTantoCd.CdCheck()
                Me.txtHinCd.Text = .HinCd
                txtHinCd.CdCheck()
                Me.txtHinNm.Text = .HinNm_Like
                Me.txtBikou.Text = .Bikou_Like
                Me.txtInpman.Text = .Inpman
                txtInpman.CdCheck()

                Me.chkSortSirskCd.Checked = .SortSirskCd
                Me.chkSokudenPreviewOn.Checked = .SokudenPreviewOn

            End With

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '条件設定（画面 → m_Joken）
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer

        SetJoken = -255

        Try
            With m_Joken

                ' Select Case True takes the first checked button. If none is checked, the mode is
                ' stored as Nasi, matching InitControl's fallback.
                Select Case True
                    Case radSurDecInjiZero.Checked
                        .SurInjiDecZero = enmInjiDecimalZero.Zero
                    Case radSurDecInjiSpace.Checked
                        .SurInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .SurInjiDecZero = enmInjiDecimalZero.Nasi
                End Select

                Select Case True
                    Case radJurDecInjiZero.Checked
                        .JurInjiDecZero = enmInjiDecimalZero.Zero
                    Case radJurDecInjiSpace.Checked
                        .JurInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .JurInjiDecZero = enmInjiDecimalZero.Nasi
                End Select

                Select Case True
                    Case radTankaDecInjiZero.Checked
                        .TankaInjiDecZero = enmInjiDecimalZero.Zero
                    Case radTankaDecInjiSpace.Checked
                        .TankaInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .TankaInjiDecZero = enmInjiDecimalZero.Nasi
                End Select

                ' Every condition is stored trimmed, so a later search sees no surrounding spaces.
                .DenYmdFr = Me.txtDenYmdFr.Text.Trim
                .DenYmdTo = Me.txtDenYmdTo.Text.Trim
                .SirskNm_Like = Me.txtSirskNm.Text.Trim
                .NounyuCd = Me.txtNounyuCd.Text.Trim
                .NounyuNm_Like = Me.txtNounyuNm.Text.Trim
                .BukaCd = Me.txtBukaCd.Text.Trim
                .TanCd = Me.txtTantoCd.Text.Trim
                .HinCd = Me.txtHinCd.Text.Trim
                .HinNm_Like = Me.txtHinNm.Text.Trim
                .Bikou_Like = Me.txtBikou.Text.Trim
                .Inpman = Me.txtInpman.Text.Trim

                ' Both check boxes are copied back to m_Joken, so reopening the dialog shows them
                ' as left.
                .SortSirskCd = Me.chkSortSirskCd.Checked
                .SokudenPreviewOn = Me.chkSokudenPreviewOn.Checked
            End With

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '伝票日付：終了が開始より前（または空）なら開始をコピー
    Private Sub txtDenYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenYmdFr.Validated
        With Me.txtDenYmdTo
            ' An empty To sorts below any non-empty From, so an empty To gets From's text. An
            ' empty From changes nothing.
            If Trim(.Text) < Trim(txtDenYmdFr.Text) Then
                .Text = txtDenYmdFr.Text
            End If
        End With
    End Sub

End Class
