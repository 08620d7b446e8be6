''' <summary>
''' A dialog for editing the search conditions and print options in the shared record
''' MDL_DL01_Main.m_Joken, plus per-slot printer settings kept in an ini section named after the
''' form with "002" replaced by "001". The constructor copies m_Joken into the controls
''' (InitControl), fills the two printer slots from the ini (InitPrinter), then collapses the first
''' condition group. OK, by button or F5, first pulls the end date up to the start date, then
''' validates (ErrCheck) and writes the controls back into m_Joken (SetJoken). It then saves each
''' slot's printer and print flag to the ini and calls MDL_DL01_001.WriteUnyo_Kyoyu. Cancel or
''' Escape closes the dialog without saving anything. Index 0 and 1 pair the same slot across
''' m_chkInsatuOn, m_cboPrinter and the two ini key arrays in MDL_DL01_Main.
''' </summary>
Public Class FRM_DL01_002

    ''' <summary>
    ''' Height of grpJoken1 as laid out in the designer, captured before the first collapse;
    ''' DispJoken1 restores to it and derives its shift distance from it.
    ''' </summary>
    Private m_Height_Joken1 As Integer
    ''' <summary>
    ''' Tracks whether grpJoken1 is expanded; starting False makes the constructor's DispJoken1 call
    ''' collapse the group.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False

    ''' <summary>
    ''' Slot arrays: index 0 holds the _Hikae controls and index 1 the _Sei controls, matching the
    ''' same index in m_iniKeyPrinterNm and m_iniKeyInsatuOn.
    ''' </summary>
    Private m_chkInsatuOn(1) As Ctl_ColorCheck
    Private m_cboPrinter(1) As Ctl_GcColorCombo

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErrMsg As String = ""

        Try
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' The arrays must be filled before InitPrinter runs, because it reads the controls
            ' only through them.
            m_chkInsatuOn(0) = chkInsatuOn_Hikae
            m_chkInsatuOn(1) = chkInsatuOn_Sei
            m_cboPrinter(0) = cboPrinter_Hikae
            m_cboPrinter(1) = cboPrinter_Sei

            ' Each init returns a negative value on failure with the message in strErrMsg; Exit
            ' Sub still runs Finally, which shows the message and sets Abort.
            If InitControl(strErrMsg) < 0 Then : Exit Sub : End If
            If InitPrinter(strErrMsg) < 0 Then : Exit Sub : End If

            ' Must be read before DispJoken1(False) shrinks the group to 20; read afterwards it
            ' would be 20, giving a shift of 0 and no way to expand.
            m_Height_Joken1 = grpJoken1.Height
            Call DispJoken1(m_IsDispJoken1)

            Me.ActiveControl = txtDenYmdFr

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names the class
            ' and method where the exception was caught.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that the dialog could not be set up.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_DL01_002_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts are skipped while the active custom control reports its dropdown as open, so
        ' Escape and F5 reach that control instead of closing or saving.
        If (CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False) Then
            If (Me.Enabled = False) Then : Exit Sub : End If

            Select Case e.KeyCode
                Case Keys.Escape
                    e.Handled = True
                    Call btnCancel_Click(Nothing, Nothing)
                Case Keys.F5
                    e.Handled = True
                    Call btnOk_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Dim strErrMsg As String = ""

        Try
            ' Called directly because F5 can trigger OK while focus is still in txtDenYmdFr,
            ' before its Validated event has fired.
            Call txtDenYmdFr_Validated(Nothing, Nothing)
            ' ErrCheck reports a bad range with its own message box and leaves strErrMsg empty, so
            ' Finally shows nothing more and the dialog stays open.
            If ErrCheck(strErrMsg) < 0 Then : Exit Sub : End If

            FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

            If SetJoken(strErrMsg) < 0 Then : Exit Sub : End If

            ' For each slot, the selected printer name and "1" or "0" are written to the "001"
            ' section, the same section InitPrinter reads on the next open.
            For i As Integer = 0 To 1
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL01_Main.m_iniKeyPrinterNm(i), m_cboPrinter(i).SelectedItem.Text)
                If m_chkInsatuOn(i).Checked = True Then
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL01_Main.m_iniKeyInsatuOn(i), "1")
                Else
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL01_Main.m_iniKeyInsatuOn(i), "0")
                End If
            Next

            ' Runs only after SetJoken has updated m_Joken and the ini values are written.
            Call MDL_DL01_001.WriteUnyo_Kyoyu()

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns 0 on success and -255 on failure. PO_ErrMsg is filled only by an exception; a bad
    ''' date range fails with its own message box and an empty PO_ErrMsg. The free-text fields are
    ''' trimmed in place, so the user sees the cleaned values.
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        ErrCheck = -255

        Try
            PO_ErrMsg = ""

            txtTokskNm.Text = Trim(txtTokskNm.Text)
            txtNonyuNm.Text = Trim(txtNonyuNm.Text)
            txtTekiyo.Text = Trim(txtTekiyo.Text)
            txtHinNm.Text = Trim(txtHinNm.Text)
            txtKenmei.Text = Trim(txtKenmei.Text)
            txtBikou.Text = Trim(txtBikou.Text)

            ' The comparison is on the Text strings, so it orders dates correctly only when both
            ' are in the same fixed-width, year-first form. The check applies only when both ends
            ' are filled; an open-ended range passes.
            If (Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "") AndAlso _
               (txtDenYmdFr.Text > txtDenYmdTo.Text) Then
                ' Focus goes to the end date, the field the user is expected to correct.
                Me.ActiveControl = txtDenYmdTo
                MessageBox.Show("見積日の範囲指定が不正です", "見積書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If


            ErrCheck = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Fills each slot's printer combo from the FK04_GetPrinter list. The selection is the saved
    ''' ini name after it passes through Com02_CheckWanPrinter; if that yields "", strPrinter is
    ''' used instead. Returns 0, or -255 with PO_ErrMsg on an exception.
    ''' </summary>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        InitPrinter = -255

        Dim strBuf As String = ""

        Try
            For i As Integer = 0 To 1
                Dim chkInsatuOn As Ctl_ColorCheck = m_chkInsatuOn(i)
                Dim cboPrinter As Ctl_GcColorCombo = m_cboPrinter(i)

                Dim strWPrinter As String = ""
                Dim strPrinter As String = ""

                ' The saved name is used only when the read returns 0 and is non-empty; strBuf is
                ' reused across slots and by the flag read below.
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL01_Main.m_iniKeyPrinterNm(i), strBuf) = 0 And strBuf <> "" Then
                    strWPrinter = Trim(strBuf)
                End If

                Dim strDefPrinter As String = Com02.Com02_CheckWanPrinter(strWPrinter, "", False)

                Dim vntPrinter() As String = FK04.FK04_GetPrinter(strPrinter)
                For ii As Integer = 0 To vntPrinter.Length - 1
                    Call cboPrinter.AddList(vntPrinter(ii), vntPrinter(ii))
                Next

                ' A non-empty result from Com02_CheckWanPrinter takes priority; otherwise
                ' strPrinter, as it stands after FK04_GetPrinter, is the selection target.
                If strDefPrinter <> "" Then
                    Call FK04.FK04_GetComboSelectIndex(cboPrinter, strDefPrinter, True, 0, 1)
                Else
                    Call FK04.FK04_GetComboSelectIndex(cboPrinter, strPrinter, True, 0, 1)

                    ' If that name is not in the list, the first printer is selected, so OK
                    ' normally has a SelectedItem to save.
                    If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                        cboPrinter.SelectedIndex = 0
                    End If
                End If

                ' The return value is ignored. Only "0" after trimming clears the check; empty or
                ' any other text leaves printing on.
                Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL01_Main.m_iniKeyInsatuOn(i), strBuf)
                If strBuf.Trim() = "0" Then
                    chkInsatuOn.Checked = False
                Else
                    chkInsatuOn.Checked = True
                End If
            Next

            InitPrinter = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Copies m_Joken into the controls; it is the mirror of SetJoken. Returns 0, or -255 with
    ''' PO_ErrMsg on an exception.
    ''' </summary>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        InitControl = -255

        Try
            ' 共有
            With MDL_DL01_Main.m_Joken
                ' Only Zero and Space have their own radio buttons; any other stored value selects
                ' the Nasi button, matching SetJoken's Case Else.
                Select Case .SurInjiDecZero
                    Case MDL_DL01_001.enmInjiDecimalZero.Zero : radSurDecInjiZero.Checked = True
                    Case MDL_DL01_001.enmInjiDecimalZero.Space : radSurDecInjiSpace.Checked = True
                    Case Else : radSurDecInjiNasi.Checked = True
                End Select
                Select Case .JurInjiDecZero
                    Case MDL_DL01_001.enmInjiDecimalZero.Zero : radJurDecInjiZero.Checked = True
                    Case MDL_DL01_001.enmInjiDecimalZero.Space : radJurDecInjiSpace.Checked = True
                    Case Else : radJurDecInjiNasi.Checked = True
                End Select
                Select Case .TankaInjiDecZero
                    Case MDL_DL01_001.enmInjiDecimalZero.Zero : radTankaDecInjiZero.Checked = True
                    Case MDL_DL01_001.enmInjiDecimalZero.Space : radTankaDecInjiSpace.Checked = True
                    Case Else : radTankaDecInjiNasi.Checked = True
                End Select
                chkInjiKubunKisai.Checked = .injiKubunKisai
                chkInjiTaxInvoiceNo.Checked = .injiTaxInvoiceNo
                chkWrOn_Mitumori_Sd.Checked = .WrOn_Mitumori_Sd
            End With

            With MDL_DL01_Main.m_Joken
                txtDenYmdFr.Text = .MitYmdFr
                txtDenYmdTo.Text = .MitYmdTo
                txtTokskNm.Text = .TokskNm_Like
                txtNonyuCd.Text = .NounyuCd
                ' CdCheck is called after each code is assigned, so whatever the control does on a
                ' code check also runs for the loaded value.
                Call txtNonyuCd.CdCheck()
                txtNonyuNm.Text = .NounyuNm_Like

                txtBukaCd.Text = .BukaCd
                Call txtBukaCd.CdCheck()
                txtTantoCd.Text = .TanCd
                Call txtTantoCd.CdCheck()
                txtTekiyo.Text = .Tekiyou_Like

                txtHinCd.Text = .HinCd
                Call txtHinCd.CdCheck()
                txtHinNm.Text = .HinNm_Like
                txtKenmei.Text = .Kenmei_Like
                txtBikou.Text = .Bikou_Like

                Select Case .Mark
                    Case MDL_DL01_001.enmMark.MarkOn : radMarkOn.Checked = True
                    Case MDL_DL01_001.enmMark.MarkOff : radoMarkOff.Checked = True
                    Case Else : radMarkAll.Checked = True
                End Select

                txtInpman.Text = .Inpman
                Call txtInpman.CdCheck()

                chkSortTokskCd.Checked = .SortTokskCd
                chkSokudenPreviewOn.Checked = .SokudenPreviewOn
            End With

            ' WebReport
            If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                ' The WebReport checkbox and its label are shown only when the Web report option
                ' is Ari; hidden, the checkbox still keeps and saves its value.
                lblWebReport_Sd.Visible = True
                chkWrOn_Mitumori_Sd.Visible = True
            Else
                lblWebReport_Sd.Visible = False
                chkWrOn_Mitumori_Sd.Visible = False
            End If

            InitControl = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Writes the controls back into m_Joken, reversing InitControl. All text is trimmed before it
    ''' is stored. Returns 0, or -255 with PO_ErrMsg on an exception.
    ''' </summary>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        SetJoken = -255

        Try
            With MDL_DL01_Main.m_Joken
                ' Select Case True takes the first checked radio in order; if none is checked,
                ' Case Else stores Nasi.
                Select Case True
                    Case radSurDecInjiZero.Checked : .SurInjiDecZero = MDL_DL01_001.enmInjiDecimalZero.Zero
                    Case radSurDecInjiSpace.Checked : .SurInjiDecZero = MDL_DL01_001.enmInjiDecimalZero.Space
                    Case Else : .SurInjiDecZero = MDL_DL01_001.enmInjiDecimalZero.Nasi
                End Select
                Select Case True
                    Case radJurDecInjiZero.Checked : .JurInjiDecZero = MDL_DL01_001.enmInjiDecimalZero.Zero
                    Case radJurDecInjiSpace.Checked : .JurInjiDecZero = MDL_DL01_001.enmInjiDecimalZero.Space
                    Case Else : .JurInjiDecZero = MDL_DL01_001.enmInjiDecimalZero.Nasi
                End Select
                Select Case True
                    Case radTankaDecInjiZero.Checked : .TankaInjiDecZero = MDL_DL01_001.enmInjiDecimalZero.Zero
                    Case radTankaDecInjiSpace.Checked : .TankaInjiDecZero = MDL_DL01_001.enmInjiDecimalZero.Space
                    Case Else : .TankaInjiDecZero = MDL_DL01_001.enmInjiDecimalZero.Nasi
                End Select
                .injiKubunKisai = chkInjiKubunKisai.Checked
                .injiTaxInvoiceNo = chkInjiTaxInvoiceNo.Checked
                .WrOn_Mitumori_Sd = chkWrOn_Mitumori_Sd.Checked
            End With

            With MDL_DL01_Main.m_Joken
                .MitYmdFr = txtDenYmdFr.Text.Trim()
                .MitYmdTo = txtDenYmdTo.Text.Trim()
                .TokskNm_Like = txtTokskNm.Text.Trim()
                .NounyuCd = txtNonyuCd.Text.Trim()
                .NounyuNm_Like = txtNonyuNm.Text.Trim()

                .BukaCd = txtBukaCd.Text.Trim()
                .TanCd = txtTantoCd.Text.Trim()
                .Tekiyou_Like = txtTekiyo.Text.Trim()

                .HinCd = txtHinCd.Text.Trim()
                .HinNm_Like = txtHinNm.Text.Trim()
                .Kenmei_Like = txtKenmei.Text.Trim()
                .Bikou_Like = txtBikou.Text.Trim()

                Select Case True
                    Case radMarkOn.Checked : .Mark = MDL_DL01_001.enmMark.MarkOn
                    Case radoMarkOff.Checked : .Mark = MDL_DL01_001.enmMark.MarkOff
                    ' With neither MarkOn nor MarkOff checked, All is stored, the value that
                    ' InitControl shows as radMarkAll.
                    Case Else : .Mark = MDL_DL01_001.enmMark.All
                End Select

                .Inpman = txtInpman.Text.Trim()
                .SortTokskCd = chkSortTokskCd.Checked

                .SokudenPreviewOn = chkSokudenPreviewOn.Checked
            End With

            SetJoken = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Raises the end date to the start date when it sorts lower as trimmed text. An empty end date
    ''' sorts below any filled start date, so it receives the start date. An empty start date never
    ''' triggers the copy.
    ''' </summary>
    Private Sub txtDenYmdFr_Validated(sender As Object, e As System.EventArgs) Handles txtDenYmdFr.Validated
        Dim txtFr As Ctl_GcColorDate = txtDenYmdFr
        Dim txtTo As Ctl_GcColorDate = txtDenYmdTo

        If Trim(txtTo.Text) < Trim(txtFr.Text) Then
            txtTo.Text = txtFr.Text
        End If
    End Sub

    Private Sub btnKyouyu_Click(sender As System.Object, e As System.EventArgs) Handles btnKyouyu.Click
        ' Passes the opposite of the current state, so calls always alternate between expanding
        ' and collapsing.
        Call DispJoken1(Not m_IsDispJoken1)
    End Sub

    Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)
        ' Shift distance between full and collapsed height; for example, a full height of 150
        ' gives 130. Expanding grows the form and moves grpJoken2 to 4 and Panel1 down by that
        ' amount, and collapsing reverses it. Each call moves the controls from where they are
        ' now, so two calls with the same argument would shift them twice.
        Dim intChg As Integer = m_Height_Joken1 - 20

        If PI_IsDisp Then
            grpJoken1.Height = m_Height_Joken1
            btnKyouyu.Text = "非表示"

            Me.Height = Me.Height + intChg

            grpJoken2.Location = New System.Drawing.Point(grpJoken2.Location.X, grpJoken2.Location.Y + intChg)
            grpJoken3.Location = New System.Drawing.Point(grpJoken3.Location.X, grpJoken3.Location.Y + intChg)
            grpJoken4.Location = New System.Drawing.Point(grpJoken4.Location.X, grpJoken4.Location.Y + intChg)
            Panel1.Location = New System.Drawing.Point(Panel1.Location.X, Panel1.Location.Y + intChg)

            m_IsDispJoken1 = True
        Else
            grpJoken1.Height = 20
            btnKyouyu.Text = "表示"

            Me.Height = Me.Height - intChg

            grpJoken2.Location = New System.Drawing.Point(grpJoken2.Location.X, grpJoken2.Location.Y - intChg)
            grpJoken3.Location = New System.Drawing.Point(grpJoken3.Location.X, grpJoken3.Location.Y - intChg)
            grpJoken4.Location = New System.Drawing.Point(grpJoken4.Location.X, grpJoken4.Location.Y - intChg)
            Panel1.Location = New System.Drawing.Point(Panel1.Location.X, Panel1.Location.Y - intChg)

            m_IsDispJoken1 = False
        End If
    End Sub


End Class
