''' <summary>
''' Modal dialog for entering the conditions of the cost report by order number and choosing a
''' printer. The constructor fills the controls from the shared m_Joken condition object through
''' InitControl and restores the printer last saved in the INI file. OK (or F5) writes the controls
''' back into m_Joken through SetJoken, saves the chosen printer and closes with DialogResult.OK.
''' The remaining handlers keep the inputs consistent while the user edits: they lock or unlock the
''' completed-delivery options and pull each "To" value up to its "From" value.
''' </summary>
Public Class FRM_LU51_002
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim wErrMsg As String = ""
        Dim strOldPrinterName As String = ""
        Try
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            lblTokskKbnNm1.Text = gstrTOKSK_KBN1
            lblTokskKbnNm2.Text = gstrTOKSK_KBN2
            lblTokskKbnNm3.Text = gstrTOKSK_KBN3
            lblTokskKbnNm4.Text = gstrTOKSK_KBN4
            lblTokskKbnNm5.Text = gstrTOKSK_KBN5

            '初期表示
            If InitControl(wErrMsg) < 0 Then Exit Sub

            '共通プリンタの取得
            Dim wDefaultPrinterName As String = ""
            Dim wSetteiPrinterName As String = ""
            ' Replace turns this form's name, FRM_LU51_002, into FRM_LU51_001, so the printer is
            ' read from that section of the INI file. Both conditions are evaluated because And
            ' does not short-circuit.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", strOldPrinterName) = 0 And strOldPrinterName <> "" Then
                wSetteiPrinterName = Trim(strOldPrinterName)
            End If
            ' A non-empty result here decides the selection below; an empty result falls back to
            ' the printer returned through wDefaultPrinterName.
            Dim strDefaultPrinterName As String = Com02.Com02_CheckWanPrinter(wSetteiPrinterName, "", False)
            Dim as_Printer() As String = FK04_GetPrinter(wDefaultPrinterName)
            For wcntPrinter As Integer = 0 To as_Printer.Length - 1
                cboPrinter.AddList(as_Printer(wcntPrinter), as_Printer(wcntPrinter))
            Next wcntPrinter
            If strDefaultPrinterName <> "" Then
                '前回の印刷設定時のプリンタを選択
                FK04_GetComboSelectIndex(cboPrinter, strDefaultPrinterName, True, 0, 1)
            Else
                'ディフォルトプリンタ内にあればディフォルトプリンタを選択
                FK04_GetComboSelectIndex(cboPrinter, wDefaultPrinterName, True, 0, 1)
                ' If neither the saved printer nor the default matched any item, the first listed
                ' printer is selected, so a non-empty list always ends with a selection.
                If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                    cboPrinter.SelectedIndex = 0
                End If
            End If

            '初期フォーカス
            Me.ActiveControl = pnlData
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names the
            ' constructor rather than the place where the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString & vbCrLf &
                st.GetMethod().Name
        Finally
            ' A non-empty message here covers both an exception and an InitControl failure, and
            ' Abort tells the caller not to use the dialog.
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '「OK」ボタン押下
    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ' Any failure, whether from SetJoken or an exception, is shown once in the Finally block;
        ' the printer check reports its own message and exits with wErrMsg still empty.
        Dim wErrMsg As String = ""
        Try
            '条件格納
            If SetJoken(wErrMsg) < 0 Then Exit Sub

            ' SetJoken has already written the conditions into m_Joken before this check, so a
            ' missing printer does not undo those values.
            If Trim(cboPrinter.Text) = "" Then
                Me.ActiveControl = cboPrinter
                MessageBox.Show("プリンタを選択してください", "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '前回の印刷設定を保持
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)

            ' The caller sees OK only after the conditions and the INI entry are both stored.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString & vbCrLf &
                st.GetMethod().Name
        Finally
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '「キャンセル」ボタン押下
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' DialogResult is not set here, so a dialog opened with ShowDialog returns Cancel.
        Me.Close()
    End Sub

    'ファンクションキー押下による画面制御
    Private Sub FRM_LU51_002_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' While the active custom control is dropped down, the keys are left to that control.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Not (Me.Enabled) Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F5
                e.Handled = True
                ' The handlers are called directly with Nothing arguments; neither one reads
                ' sender or e.
                btnOk_Click(Nothing, Nothing)
            Case Keys.Escape
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)
        End Select
    End Sub

    '初期表示
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        ' The result is preset to -255 so that any exception path returns a negative value; 0 is
        ' assigned only after every control has been filled.
        InitControl = -255

        Try
            With m_Joken
                If .UriTiahi = True Then
                    radTaihiUri.Checked = True
                Else
                    radTaihiJyu.Checked = True
                End If

                Select Case .NouhinStatus
                    Case NohinStatus.Zan '受注残
                        radNouhinZan.Checked = True
                    Case NohinStatus.Sumi '納品済
                        radNouhinSumi.Checked = True
                    Case Else '全て
                        radNouhinAll.Checked = True
                End Select

                ' 完納：受注行No別(合計)・明細納期指定は複数帳票を出力するため使用不可
                If .Tyohyo = TyohyoSyu.JyuLineNoGokei Or .Tyohyo = TyohyoSyu.JyuLineNoMeisai Or .NouhinStatus <> NohinStatus.Sumi Then
                    ' Changing Checked can raise chkKanno_CheckedChanged, which clears the
                    ' completion-date boxes. The dates are filled in again from m_Joken further
                    ' down, after this step.
                    chkKanno.Checked = False
                    chkKanno.Enabled = False
                    chkKanno.BackColor = CtlDef.lockedBackColor
                Else
                    chkKanno.Enabled = True
                    chkKanno.BackColor = Color.Transparent
                    If .NouhinKanno Then
                        chkKanno.Checked = True
                    Else
                        chkKanno.Checked = False
                    End If
                End If

                txtTanCd.Text = .TokTanCd
                txtTanCd.CdCheck()
                txtTokBnr.Text = .TokBnrCd
                txtTokBnr.CdCheck()

                txtSumiYmdFr.Text = .SumiYmdFr
                txtSumiYmdTo.Text = .SumiYmdTo
                ' The report-by-order-line kinds label the date range as detail due date; all
                ' other kinds use the plain due-date title.
                Select Case .Tyohyo
                    Case TyohyoSyu.JyuLineNoGokei, TyohyoSyu.JyuLineNoMeisai
                        lblNoukiYmdTitle.Text = "明細納期"
                    Case Else
                        lblNoukiYmdTitle.Text = "納期"
                End Select
                txtNoukiYmdFr.Text = .NoukiYmdFr
                txtNoukiYmdTo.Text = .NoukiYmdTo

                txtTokskKbn1.Text = .TokskKbn1
                txtTokskKbn2.Text = .TokskKbn2
                txtTokskKbn3.Text = .TokskKbn3
                txtTokskKbn4.Text = .TokskKbn4
                txtTokskKbn5.Text = .TokskKbn5

                ' Item-category ranges apply only to the order-line reports. For any other report
                ' the boxes are emptied and locked, so SetJoken stores empty strings for them.
                If (m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei) Or (m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai) Then
                    '帳票出力項目が「受注行No別」の場合のみ、以下の項目の入力制御を解除する
                    '得意先分類は上部で実装済みのため制御対象外
                    txtHinBnrCd1Fr.ReadOnly = False
                    txtHinBnrCd1To.ReadOnly = False
                    txtHinBnrCd2Fr.ReadOnly = False
                    txtHinBnrCd2To.ReadOnly = False
                    txtHinBnrCd3Fr.ReadOnly = False
                    txtHinBnrCd3To.ReadOnly = False

                    txtHinBnrCd1Fr.Text = .HinBnrCd1Fr
                    txtHinBnrCd1Fr.CdCheck()
                    txtHinBnrCd1To.Text = .HinBnrCd1To
                    txtHinBnrCd1To.CdCheck()
                    txtHinBnrCd2Fr.Text = .HinBnrCd2Fr
                    txtHinBnrCd2Fr.CdCheck()
                    txtHinBnrCd2To.Text = .HinBnrCd2To
                    txtHinBnrCd2To.CdCheck()
                    txtHinBnrCd3Fr.Text = .HinBnrCd3Fr
                    txtHinBnrCd3Fr.CdCheck()
                    txtHinBnrCd3To.Text = .HinBnrCd3To
                    txtHinBnrCd3To.CdCheck()
                Else
                    txtHinBnrCd1Fr.ReadOnly = True
                    txtHinBnrCd1Fr.Text = ""
                    txtHinBnrCd1To.ReadOnly = True
                    txtHinBnrCd1To.Text = ""
                    txtHinBnrCd2Fr.ReadOnly = True
                    txtHinBnrCd2Fr.Text = ""
                    txtHinBnrCd2To.ReadOnly = True
                    txtHinBnrCd2To.Text = ""
                    txtHinBnrCd3Fr.ReadOnly = True
                    txtHinBnrCd3Fr.Text = ""
                    txtHinBnrCd3To.ReadOnly = True
                    txtHinBnrCd3To.Text = ""

                    ' The name labels are cleared together with the codes, so no stale category
                    ' name remains beside an empty box.
                    lblHinBnrNm1Fr.Text = ""
                    lblHinBnrNm1To.Text = ""
                    lblHinBnrNm2Fr.Text = ""
                    lblHinBnrNm2To.Text = ""
                    lblHinBnrNm3Fr.Text = ""
                    lblHinBnrNm3To.Text = ""
                End If
            End With

            InitControl = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString & vbCrLf &
                st.GetMethod().Name
        End Try
    End Function

    '条件引数にセット
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        ' Same -255 and 0 return convention as InitControl; btnOk_Click stops on any negative
        ' value.
        SetJoken = -255

        Try
            With m_Joken

                '1.データ選択
                .UriTiahi = radTaihiUri.Checked

                '2.納品状況
                .NouhinKanno = False
                ' Select Case True takes the first radio button that is checked. If neither the
                ' backlog nor the delivered option is checked, the status becomes All.
                Select Case True
                    Case radNouhinZan.Checked
                        .NouhinStatus = NohinStatus.Zan '受注残
                    Case radNouhinSumi.Checked
                        .NouhinStatus = NohinStatus.Sumi '納品済
                        .NouhinKanno = chkKanno.Checked '完納
                    Case Else
                        .NouhinStatus = NohinStatus.All '全て
                End Select

                .TokTanCd = txtTanCd.Text       '担当者コード
                .TokBnrCd = txtTokBnr.Text      '得意先分類
                ' The dates are trimmed, but the code and class fields are stored exactly as
                ' typed.
                .SumiYmdFr = txtSumiYmdFr.Text.Trim    '完納日(FR)
                .SumiYmdTo = txtSumiYmdTo.Text.Trim    '完納日(TO)
                .NoukiYmdFr = txtNoukiYmdFr.Text.Trim    '納期(FR)
                .NoukiYmdTo = txtNoukiYmdTo.Text.Trim    '納期(TO)
                .TokskKbn1 = txtTokskKbn1.Text  '得意先区分1
                .TokskKbn2 = txtTokskKbn2.Text  '得意先区分2
                .TokskKbn3 = txtTokskKbn3.Text  '得意先区分3
                .TokskKbn4 = txtTokskKbn4.Text  '得意先区分4
                .TokskKbn5 = txtTokskKbn5.Text  '得意先区分5

                .HinBnrCd1Fr = txtHinBnrCd1Fr.Text
                .HinBnrCd1To = txtHinBnrCd1To.Text
                .HinBnrCd2Fr = txtHinBnrCd2Fr.Text
                .HinBnrCd2To = txtHinBnrCd2To.Text
                .HinBnrCd3Fr = txtHinBnrCd3Fr.Text
                .HinBnrCd3To = txtHinBnrCd3To.Text

            End With

            SetJoken = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString & vbCrLf &
                st.GetMethod().Name
        End Try
    End Function

    '納品済選択時は「完納」を使用可（受注伝票別の場合のみ）
    Private Sub radNouhinSumi_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radNouhinSumi.CheckedChanged, radNouhinAll.CheckedChanged, radNouhinSumi.CheckedChanged
        ' The checkbox is enabled only for the two order-number report kinds while the delivered
        ' option is selected; every other combination leaves it disabled.
        If (m_Joken.Tyohyo = TyohyoSyu.JyuNoGokei Or m_Joken.Tyohyo = TyohyoSyu.JyuNoMeisai) And radNouhinSumi.Checked = True Then
            chkKanno.Enabled = True
            chkKanno.BackColor = Color.Transparent
            Exit Sub
        End If
        chkKanno.Enabled = False
        chkKanno.BackColor = CtlDef.lockedBackColor
    End Sub

    '日付範囲のチェック
    Private Sub txtNoukiYmdFr_Validated(sender As Object, e As System.EventArgs) Handles txtNoukiYmdFr.Validated, txtSumiYmdFr.Validated
        Dim FrControl As Ctl_GcColorDate
        Dim ToControl As Ctl_GcColorDate
        ' The sender decides which From/To pair is checked; any sender other than the
        ' completion-date box is treated as the due-date pair.
        If CType(sender, System.Windows.Forms.Control) Is txtSumiYmdFr Then
            FrControl = Me.txtSumiYmdFr
            ToControl = Me.txtSumiYmdTo
        Else
            FrControl = Me.txtNoukiYmdFr
            ToControl = Me.txtNoukiYmdTo
        End If

        ' The values are compared as text, not as numbers. An empty To counts as less than any
        ' non-empty From, so it is filled from From, while an empty From leaves To unchanged.
        If Trim(ToControl.Text) < Trim(FrControl.Text) Then
            ToControl.Text = FrControl.Text
            Exit Sub
        End If

    End Sub

    '分類コード範囲のチェック
    Private Sub txtHinBnrCdFr_Validated(sender As Object, e As System.EventArgs) Handles txtHinBnrCd2Fr.Validated, txtHinBnrCd3Fr.Validated, txtHinBnrCd1Fr.Validated
        Dim FrControl As Ctl_GcCdBox
        Dim ToControl As Ctl_GcCdBox
        Dim FrControlRm As Label
        Dim ToControlRm As Label
        ' The third pair serves as the fallback for any sender that is not pair 1 or pair 2.
        If CType(sender, System.Windows.Forms.Control) Is txtHinBnrCd1Fr Then
            FrControl = Me.txtHinBnrCd1Fr
            FrControlRm = Me.lblHinBnrNm1Fr
            ToControl = Me.txtHinBnrCd1To
            ToControlRm = Me.lblHinBnrNm1To
        ElseIf CType(sender, System.Windows.Forms.Control) Is txtHinBnrCd2Fr Then
            FrControl = Me.txtHinBnrCd2Fr
            FrControlRm = Me.lblHinBnrNm2Fr
            ToControl = Me.txtHinBnrCd2To
            ToControlRm = Me.lblHinBnrNm2To
        Else
            FrControl = Me.txtHinBnrCd3Fr
            FrControlRm = Me.lblHinBnrNm3Fr
            ToControl = Me.txtHinBnrCd3To
            ToControlRm = Me.lblHinBnrNm3To
        End If

        ' Text comparison: with From "300" and To "120", "120" sorts lower, so To becomes "300";
        ' with From "9" and To "10", "10" also sorts lower and is replaced by "9".
        If Trim(ToControl.Text) < Trim(FrControl.Text) Then
            ToControl.Text = FrControl.Text
            ' The name label is copied along with the code, so the To name matches the copied code
            ' without a new lookup.
            ToControlRm.Text = FrControlRm.Text
            Exit Sub
        End If

    End Sub

    '完納チェック時のみ完納日を入力可
    Private Sub chkKanno_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkKanno.CheckedChanged
        ' The handler runs only when Checked actually changes value. Unchecking clears both
        ' completion dates, so SetJoken stores them as empty strings.
        If chkKanno.Checked = True Then
            Me.txtSumiYmdFr.ReadOnly = False
            Me.txtSumiYmdTo.ReadOnly = False
        Else
            Me.txtSumiYmdFr.Text = ""
            Me.txtSumiYmdFr.ReadOnly = True
            Me.txtSumiYmdTo.Text = ""
            Me.txtSumiYmdTo.ReadOnly = True
        End If

    End Sub

End Class
