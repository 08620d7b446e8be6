' Lets the user edit the condition set held in m_joken for a report: the constructor copies each
' condition into its control, and the OK path (the button or F5) runs ErrCheck and then writes the
' controls back into m_joken. m_joken is the state shared with the caller. It is read once at
' construction and written only after ErrCheck returns zero or more. The target slip type
' m_joken.TaisyoDen decides which ranges and which partner group (customer or supplier) are
' editable. Locked groups are blanked, so they go back to m_joken as empty conditions. Escape and
' Cancel close the form without writing anything back.
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LU42_002
    Inherits System.Windows.Forms.Form

    Public Sub New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' strMsg doubles as the error flag: it stays empty unless the Catch fills it, and Finally
        ' only reports when it is non-empty.
        Dim strMsg As String = ""
        Try
            'ショートカットキーの設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '受注No(開始～終了)
            txtJyuNoFr.Text = m_joken.JyuNoFr
            txtJyuNoTo.Text = m_joken.JyuNoTo
            '返品No(開始～終了)
            If m_joken.TaisyoDen = enmDenpyo.Htu Or m_joken.TaisyoDen = enmDenpyo.Sir Then       '処理対象伝票が返品又は仕入の場合
                txtHtuNoFr.ReadOnly = False
                txtHtuNoTo.ReadOnly = False
                txtHtuNoFr.TabStop = True
                txtHtuNoTo.TabStop = True
                txtHtuNoFr.Text = m_joken.HtuNoFr
                txtHtuNoTo.Text = m_joken.HtuNoTo
            Else
                txtHtuNoFr.ReadOnly = True
                txtHtuNoTo.ReadOnly = True
                txtHtuNoFr.TabStop = False
                txtHtuNoTo.TabStop = False
                txtHtuNoFr.Text = ""
                txtHtuNoTo.Text = ""
            End If
            '伝票No(開始～終了)
            If m_joken.TaisyoDen = enmDenpyo.Uri Or m_joken.TaisyoDen = enmDenpyo.Sir Then       '処理対象伝票が売上又は仕入の場合
                txtDenNoFr.ReadOnly = False
                txtDenNoTo.ReadOnly = False
                txtDenNoFr.TabStop = True
                txtDenNoTo.TabStop = True
                txtDenNoFr.Text = m_joken.DenNoFr
                txtDenNoTo.Text = m_joken.DenNoTo
            Else
                txtDenNoFr.ReadOnly = True
                txtDenNoTo.ReadOnly = True
                txtDenNoFr.TabStop = False
                txtDenNoTo.TabStop = False
                txtDenNoFr.Text = ""
                txtDenNoTo.Text = ""
            End If
            '伝票入力担当者(開始～終了)
            txtTanCdFr.Text = m_joken.DenTanCdFr
            ' Each code box gets CdCheck right after its text is loaded. In the locked branches
            ' below, the matching lbl name labels are blanked by hand instead.
            txtTanCdFr.CdCheck()
            txtTanCdTo.Text = m_joken.DenTanCdTo
            txtTanCdTo.CdCheck()
            ' The customer and supplier groups are mutually exclusive. Jyu or Uri opens the
            ' customer group and locks and blanks the supplier group, and every other target does
            ' the reverse. For example, Htu gives supplier conditions, not customer ones.
            If m_joken.TaisyoDen = enmDenpyo.Jyu Or m_joken.TaisyoDen = enmDenpyo.Uri Then '処理対象伝票が受注又は売上の場合
                '得意先条件(項目)
                txtTokskKbn1.ReadOnly = False
                txtTokskKbn2.ReadOnly = False
                txtTokskKbn3.ReadOnly = False
                txtTokskKbn4.ReadOnly = False
                txtTokskKbn5.ReadOnly = False
                txtTokBnrCd.ReadOnly = False
                txtTokTanCdFr.ReadOnly = False
                txtTokTanCdTo.ReadOnly = False
                txtTokskKbn1.TabStop = True
                txtTokskKbn2.TabStop = True
                txtTokskKbn3.TabStop = True
                txtTokskKbn4.TabStop = True
                txtTokskKbn5.TabStop = True
                txtTokBnrCd.TabStop = True
                txtTokTanCdFr.TabStop = True
                txtTokTanCdTo.TabStop = True
                '得意先条件(ＰＣＴ)
                txtTokskKbn1.Text = m_joken.TokskKbn1
                txtTokskKbn2.Text = m_joken.TokskKbn2
                txtTokskKbn3.Text = m_joken.TokskKbn3
                txtTokskKbn4.Text = m_joken.TokskKbn4
                txtTokskKbn5.Text = m_joken.TokskKbn5
                txtTokBnrCd.Text = m_joken.TokBnrCd
                txtTokBnrCd.CdCheck()
                txtTokTanCdFr.Text = m_joken.TokTanCdFr
                txtTokTanCdFr.CdCheck()
                txtTokTanCdTo.Text = m_joken.TokTanCdTo
                txtTokTanCdTo.CdCheck()
                '仕入先条件(項目)
                txtSirskKbn1.ReadOnly = True
                txtSirskKbn2.ReadOnly = True
                txtSirskKbn3.ReadOnly = True
                txtSirskKbn4.ReadOnly = True
                txtSirskKbn5.ReadOnly = True
                txtSirBnrCd.ReadOnly = True
                txtSirTanCdFr.ReadOnly = True
                txtSirTanCdTo.ReadOnly = True
                txtSirskKbn1.TabStop = False
                txtSirskKbn2.TabStop = False
                txtSirskKbn3.TabStop = False
                txtSirskKbn4.TabStop = False
                txtSirskKbn5.TabStop = False
                txtSirBnrCd.TabStop = False
                txtSirTanCdFr.TabStop = False
                txtSirTanCdTo.TabStop = False
                '仕入先条件(ＰＣＴ)
                txtSirskKbn1.Text = ""
                txtSirskKbn2.Text = ""
                txtSirskKbn3.Text = ""
                txtSirskKbn4.Text = ""
                txtSirskKbn5.Text = ""
                txtSirBnrCd.Text = ""
                lblSirBnrNm.Text = ""
                txtSirTanCdFr.Text = ""
                lblSirTanRmFr.Text = ""
                txtSirTanCdTo.Text = ""
                lblSirTanRmTo.Text = ""
            Else
                '得意先条件(項目)
                txtTokskKbn1.ReadOnly = True
                txtTokskKbn2.ReadOnly = True
                txtTokskKbn3.ReadOnly = True
                txtTokskKbn4.ReadOnly = True
                txtTokskKbn5.ReadOnly = True
                txtTokBnrCd.ReadOnly = True
                txtTokTanCdFr.ReadOnly = True
                txtTokTanCdTo.ReadOnly = True
                txtTokskKbn1.TabStop = False
                txtTokskKbn2.TabStop = False
                txtTokskKbn3.TabStop = False
                txtTokskKbn4.TabStop = False
                txtTokskKbn5.TabStop = False
                txtTokBnrCd.TabStop = False
                txtTokTanCdFr.TabStop = False
                txtTokTanCdTo.TabStop = False
                '得意先条件(ＰＣＴ)
                txtTokskKbn1.Text = ""
                txtTokskKbn2.Text = ""
                txtTokskKbn3.Text = ""
                txtTokskKbn4.Text = ""
                txtTokskKbn5.Text = ""
                txtTokBnrCd.Text = ""
                lblTokBnrNm.Text = ""
                txtTokTanCdFr.Text = ""
                lblTokTanRmFr.Text = ""
                txtTokTanCdTo.Text = ""
                lblTokTanRmTo.Text = ""
                '仕入先条件(項目)
                txtSirskKbn1.ReadOnly = False
                txtSirskKbn2.ReadOnly = False
                txtSirskKbn3.ReadOnly = False
                txtSirskKbn4.ReadOnly = False
                txtSirskKbn5.ReadOnly = False
                txtSirBnrCd.ReadOnly = False
                txtSirTanCdFr.ReadOnly = False
                txtSirTanCdTo.ReadOnly = False
                txtSirskKbn1.TabStop = True
                txtSirskKbn2.TabStop = True
                txtSirskKbn3.TabStop = True
                txtSirskKbn4.TabStop = True
                txtSirskKbn5.TabStop = True
                txtSirBnrCd.TabStop = True
                txtSirTanCdFr.TabStop = True
                txtSirTanCdTo.TabStop = True
                '仕入先条件(ＰＣＴ)
                txtSirskKbn1.Text = m_joken.SirskKbn1
                txtSirskKbn2.Text = m_joken.SirskKbn2
                txtSirskKbn3.Text = m_joken.SirskKbn3
                txtSirskKbn4.Text = m_joken.SirskKbn4
                txtSirskKbn5.Text = m_joken.SirskKbn5
                txtSirBnrCd.Text = m_joken.SirBnrCd
                txtSirBnrCd.CdCheck()
                txtSirTanCdFr.Text = m_joken.SirTanCdFr
                txtSirTanCdFr.CdCheck()
                txtSirTanCdTo.Text = m_joken.SirTanCdTo
                txtSirTanCdTo.CdCheck()
            End If
            '品区分
            txtHinKbn1.Text = m_joken.HinKbn1
            txtHinKbn2.Text = m_joken.HinKbn2
            txtHinKbn3.Text = m_joken.HinKbn3
            txtHinKbn4.Text = m_joken.HinKbn4
            txtHinKbn5.Text = m_joken.HinKbn5
            '品分類(開始～終了)
            txtHinBnrCd1Fr.Text = m_joken.HinBnrCd1Fr
            txtHinBnrCd1Fr.CdCheck()
            txtHinBnrCd1To.Text = m_joken.HinBnrCd1To
            txtHinBnrCd1To.CdCheck()
            txtHinBnrCd2Fr.Text = m_joken.HinBnrCd2Fr
            txtHinBnrCd2Fr.CdCheck()
            txtHinBnrCd2To.Text = m_joken.HinBnrCd2To
            txtHinBnrCd2To.CdCheck()
            txtHinBnrCd3Fr.Text = m_joken.HinBnrCd3Fr
            txtHinBnrCd3Fr.CdCheck()
            txtHinBnrCd3To.Text = m_joken.HinBnrCd3To
            txtHinBnrCd3To.CdCheck()
            txtHinBnrCd4Fr.Text = m_joken.HinBnrCd4Fr
            txtHinBnrCd4Fr.CdCheck()
            txtHinBnrCd4To.Text = m_joken.HinBnrCd4To
            txtHinBnrCd4To.CdCheck()
            txtHinBnrCd5Fr.Text = m_joken.HinBnrCd5Fr
            txtHinBnrCd5Fr.CdCheck()
            txtHinBnrCd5To.Text = m_joken.HinBnrCd5To
            txtHinBnrCd5To.CdCheck()
            txtHinBnrCd6Fr.Text = m_joken.HinBnrCd6Fr
            txtHinBnrCd6Fr.CdCheck()
            txtHinBnrCd6To.Text = m_joken.HinBnrCd6To
            txtHinBnrCd6To.CdCheck()
            '区分名ラベル表示
            lblTokskKbnNm1.Text = gstrTOKSK_KBN1
            lblTokskKbnNm2.Text = gstrTOKSK_KBN2
            lblTokskKbnNm3.Text = gstrTOKSK_KBN3
            lblTokskKbnNm4.Text = gstrTOKSK_KBN4
            lblTokskKbnNm5.Text = gstrTOKSK_KBN5
            lblSirskKbnNm1.Text = gstrSIRSK_KBN1
            lblSirskKbnNm2.Text = gstrSIRSK_KBN2
            lblSirskKbnNm3.Text = gstrSIRSK_KBN3
            lblSirskKbnNm4.Text = gstrSIRSK_KBN4
            lblSirskKbnNm5.Text = gstrSIRSK_KBN5
            lblHinKbnNm1.Text = gstrHIN_KBN1
            lblHinKbnNm2.Text = gstrHIN_KBN2
            lblHinKbnNm3.Text = gstrHIN_KBN3
            lblHinKbnNm4.Text = gstrHIN_KBN4
            lblHinKbnNm5.Text = gstrHIN_KBN5
            lblHinBnr1.Text = gstrHIN_BNR1
            lblHinBnr2.Text = gstrHIN_BNR2
            lblHinBnr3.Text = gstrHIN_BNR3
            lblHinBnr4.Text = gstrHIN_BNR4
            lblHinBnr5.Text = gstrHIN_BNR5
            lblHinBnr6.Text = gstrHIN_BNR6

            '子コントロールのDragDropを禁止する
            InitChildCtrlAllowDrop(New Control() {pnlTudo})

            'フォーカス設定
            Me.ActiveControl = txtJyuNoFr

        Catch ex As Exception
            '例外時
            Dim st As New StackTrace()
            ' The StackTrace is created here, so frame 0 is this constructor itself and not the
            ' frame that threw. The message therefore always names this class and New.
            Dim sf As StackFrame = st.GetFrame(0) 'フレームの取得

            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After an error, Abort is left on DialogResult so the caller can tell
                ' construction failed.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ' フォームレベルでのKeyDown制御
    Private Sub FRM_LU42_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shortcut keys are skipped while the focused custom control has its dropdown open, so
        ' Escape or F5 act on the dropdown instead of closing the form. They are also skipped
        ' while the form is disabled. A null ActiveControl still lets the keys through.
        If (Me.ActiveControl Is Nothing OrElse Not GetCustomControlIsDroppedDown(Me.ActiveControl)) AndAlso Me.Enabled Then
            Select Case e.KeyCode
                ' Enter is matched but does nothing here and is not marked handled.
                Case Keys.Enter
                Case Keys.Escape
                    '*** ESCキーが押された ***
                    e.Handled = True

                    '確認ダイアログは表示せず、終了する
                    btnCancel_Click(Nothing, Nothing)

                ' F5 takes the same path as the OK button, including ErrCheck, so validation
                ' cannot be bypassed from the keyboard.
                Case Keys.F5
                    '確定処理
                    e.Handled = True
                    btnOk_Click(Nothing, Nothing)

            End Select
        End If

    End Sub

    ' フォーカスのあるコントロールがドロップダウンを表示しているかの判定
    Private Function GetCustomControlIsDroppedDown(ByVal sender As Object) As Boolean
        Dim IsDroppedDown As Boolean = False
        ' The match is on the exact runtime type name. A subclass or renamed control falls through
        ' and is treated as closed.
        Select Case sender.GetType.Name
            Case "Ctl_GcColorText"
                If DirectCast(sender, Ctl_GcColorText).DroppedDown Then
                    IsDroppedDown = True
                End If
            Case "Ctl_GcColorDate"
                If DirectCast(sender, Ctl_GcColorDate).DroppedDown Then
                    IsDroppedDown = True
                End If
            Case "Ctl_GcColorNum"
                If DirectCast(sender, Ctl_GcColorNum).DroppedDown Then
                    IsDroppedDown = True
                End If
            Case "Ctl_GcColorCombo"
                If DirectCast(sender, Ctl_GcColorCombo).DroppedDown Then
                    IsDroppedDown = True
                End If
        End Select

        ' Any control type not listed above reports False, so shortcuts stay active for it.
        Return IsDroppedDown
    End Function

    '確定ボタン
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' The same strMsg pattern applies here. Exit Sub inside Try still runs Finally, so any
        ' text ErrCheck leaves in strMsg is shown before returning.
        Dim strMsg As String = ""
        Try
            '入力チェック
            If ErrCheck(strMsg) < 0 Then
                ' A negative ErrCheck result leaves m_joken untouched and keeps the form open.
                Exit Sub
            End If

            ' Fields are copied one at a time. An exception partway through leaves the earlier
            ' fields of m_joken already overwritten.
            With m_joken

                '受注No(開始～終了)
                .JyuNoFr = txtJyuNoFr.Text.PadLeft(9)
                ' Order numbers and return numbers are right-aligned with PadLeft(9) and are not
                ' trimmed. "123" becomes six spaces followed by "123", an empty box becomes nine
                ' spaces, and text of nine or more characters is unchanged.
                .JyuNoTo = txtJyuNoTo.Text.PadLeft(9)
                '返品No(開始～終了)
                .HtuNoFr = txtHtuNoFr.Text.PadLeft(9)
                .HtuNoTo = txtHtuNoTo.Text.PadLeft(9)
                '伝票No(開始～終了)
                .DenNoFr = txtDenNoFr.Text.Trim
                ' Slip numbers and every field below are trimmed instead, so a blank box is stored
                ' as an empty string.
                .DenNoTo = txtDenNoTo.Text.Trim
                '伝票入力担当者(開始～終了)
                .DenTanCdFr = txtTanCdFr.Text.Trim
                .DenTanCdTo = txtTanCdTo.Text.Trim
                '得意先条件(項目)
                .TokskKbn1 = txtTokskKbn1.Text.Trim
                .TokskKbn2 = txtTokskKbn2.Text.Trim
                .TokskKbn3 = txtTokskKbn3.Text.Trim
                .TokskKbn4 = txtTokskKbn4.Text.Trim
                .TokskKbn5 = txtTokskKbn5.Text.Trim
                .TokBnrCd = txtTokBnrCd.Text.Trim
                '得意先条件(担当者)
                .TokTanCdFr = txtTokTanCdFr.Text.Trim
                .TokTanCdTo = txtTokTanCdTo.Text.Trim
                '仕入先条件(項目)
                .SirskKbn1 = txtSirskKbn1.Text.Trim
                .SirskKbn2 = txtSirskKbn2.Text.Trim
                .SirskKbn3 = txtSirskKbn3.Text.Trim
                .SirskKbn4 = txtSirskKbn4.Text.Trim
                .SirskKbn5 = txtSirskKbn5.Text.Trim
                .SirBnrCd = txtSirBnrCd.Text.Trim
                '仕入先条件(担当者)
                .SirTanCdFr = txtSirTanCdFr.Text.Trim
                .SirTanCdTo = txtSirTanCdTo.Text.Trim
                '品区分
                .HinKbn1 = txtHinKbn1.Text.Trim
                .HinKbn2 = txtHinKbn2.Text.Trim
                .HinKbn3 = txtHinKbn3.Text.Trim
                .HinKbn4 = txtHinKbn4.Text.Trim
                .HinKbn5 = txtHinKbn5.Text.Trim
                '品分類(開始～終了)
                .HinBnrCd1Fr = txtHinBnrCd1Fr.Text.Trim
                .HinBnrCd1To = txtHinBnrCd1To.Text.Trim
                .HinBnrCd2Fr = txtHinBnrCd2Fr.Text.Trim
                .HinBnrCd2To = txtHinBnrCd2To.Text.Trim
                .HinBnrCd3Fr = txtHinBnrCd3Fr.Text.Trim
                .HinBnrCd3To = txtHinBnrCd3To.Text.Trim
                .HinBnrCd4Fr = txtHinBnrCd4Fr.Text.Trim
                .HinBnrCd4To = txtHinBnrCd4To.Text.Trim
                .HinBnrCd5Fr = txtHinBnrCd5Fr.Text.Trim
                .HinBnrCd5To = txtHinBnrCd5To.Text.Trim
                .HinBnrCd6Fr = txtHinBnrCd6Fr.Text.Trim
                .HinBnrCd6To = txtHinBnrCd6To.Text.Trim

            End With

            'OKボタンを返してフォームを閉じる
            Me.DialogResult = DialogResult.OK
            ' DialogResult is set to OK before Close, so the caller reading the result after the
            ' dialog closes sees OK.
            Me.Close()

        Catch ex As Exception
            '例外時
            Dim st As New StackTrace()
            ' As in the constructor, frame 0 names btnOk_Click itself.
            Dim sf As StackFrame = st.GetFrame(0) 'フレームの取得

            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                ' Unlike the constructor, no Abort is set here, so the form stays open after the
                ' message and the user can retry.
                MessageBox.Show(strMsg, "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '取消ボタン
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Closes without touching m_joken. Escape reaches this with Nothing arguments, which the
        ' method never reads.
        Me.Close()

    End Sub

End Class
