' Edits the print settings and search conditions for the order acknowledgement and delivery slip
' output. The constructor copies the shared MDL_DL02_Main.m_Joken into the controls. It also loads
' three printer/print-on pairs from the program ini file, then collapses the shared-settings
' group. On OK the input is checked and copied back into m_Joken, the three pairs are written to
' the ini, and OrderSlipReport.WriteUnyo_Kyoyu is called. Each step returns 0 or -255 and passes
' an error string back, which the caller's Finally block shows in one message box.
Imports GrapeCity.Win.Editors

Public Class OrderSlipSettingsForm
    ''' <summary>
    ''' Full designer height of grpJoken1, read once in the constructor before the first collapse.
    ''' DispJoken1 uses it as the expanded height and to work out how far the controls below must
    ''' move.
    ''' </summary>
    Private m_Height_Joken1 As Integer      '共有設定(Grp)のHeight
    ''' <summary>
    ''' Current expanded state of grpJoken1. It starts False, so the constructor collapses the
    ''' group, and btnKyouyu flips it on each click.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False
    ''' <summary>
    ''' Index i pairs chkInsatuOn with cboPrinter and with the ini keys m_iniKeyPrinterNm(i) and
    ''' m_iniKeyInsatuOn(i). Index 0 is Hikae, 1 is Sei and 2 is Syukko, and the bound of 2 gives
    ''' three slots each.
    ''' </summary>
    Private m_chkInsatuOn(2) As Ctl_ColorCheck
    Private m_cboPrinter(2) As Ctl_GcColorCombo

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()


        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErrMsg As String = ""

        Try

            'ショートカットキーの設定
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)


            ' Both arrays must be filled before InitPrinter runs, because it reaches the controls
            ' only through them. An empty slot would throw there.
            m_chkInsatuOn(0) = chkInsatuOn_Hikae
            m_chkInsatuOn(1) = chkInsatuOn_Sei
            m_chkInsatuOn(2) = chkInsatuOn_Syukko
            m_cboPrinter(0) = cboPrinter_Hikae
            m_cboPrinter(1) = cboPrinter_Sei
            m_cboPrinter(2) = cboPrinter_Syukko

            'コントロール初期値セット
            If InitControl(strErrMsg) < 0 Then
                ' Exit Try skips the rest of the setup. The Finally block then shows the error
                ' text that InitControl or InitPrinter left in strErrMsg.
                Exit Try
            End If
            If InitPrinter(strErrMsg) < 0 Then Exit Try

            '共有設定(Grp)のHeightをセットする
            m_Height_Joken1 = grpJoken1.Height

            '共有設定を隠す
            Call DispJoken1(m_IsDispJoken1)


            '初期フォーカス
            Me.ActiveControl = txtDenYmdFr

        Catch ex As Exception
            ' Frame 0 of a StackTrace(0) is the current method, so the message ends with this
            ' class name and the method name.
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            ' An empty strErrMsg means every step succeeded; any other text is shown once here.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "注文請書・出庫伝票", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is stored on the form so the code that opened it can tell that setup
                ' failed.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try


    End Sub

    Private Sub OrderSlipSettingsForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F5 and Esc are ignored while the active custom control has its dropdown open, so the key
        ' goes to the list. They are also ignored while the form is disabled.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False Then
            If Me.Enabled = True Then
                Select Case e.KeyCode
                    Case Keys.F5        'OK(F5)
                        e.Handled = True
                        ' Both handlers are called with Nothing, which works because neither one
                        ' reads sender or e.
                        Call btnOk_Click(Nothing, Nothing)
                    Case Keys.Escape    '閉じる(ESC)
                        e.Handled = True
                        Call btnCancel_Click(Nothing, Nothing)
                End Select
            End If
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strErrMsg As String = ""
        Dim i As Integer
        Try
            '全てのコントロールのフォーカス喪失イベントを発生させる
            Call txtDenYmdFr_Validated(Nothing, Nothing)
            '入力値チェック
            If ErrCheck(strErrMsg) < 0 Then
                Exit Try
            End If

            'ユーザー操作ログの書き込み
            Call FK01_WriteOpeLog("設定", "詳細設定の保存")

            ' m_Joken is updated in memory before anything is written to the ini. A failure here
            ' leaves the form open and shows the message from Finally.
            If SetJoken(strErrMsg) < 0 Then Exit Try

            ' The section name is Me.Name with "002" replaced by "001", the same section
            ' InitPrinter reads. A name that does not contain "002" is used unchanged.
            For i = 0 To 2
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                                  Replace(Me.Name, "002", "001"), _
                                  MDL_DL02_Main.m_iniKeyPrinterNm(i), _
                                  m_cboPrinter(i).SelectedItem.Text)

                ' The print-on flag is stored as "1" or "0". InitPrinter treats only "0" as off.
                If m_chkInsatuOn(i).Checked = True Then
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                                      Replace(Me.Name, "002", "001"), _
                                      MDL_DL02_Main.m_iniKeyInsatuOn(i), _
                                      "1")
                Else
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                                      Replace(Me.Name, "002", "001"), _
                                      MDL_DL02_Main.m_iniKeyInsatuOn(i), _
                                      "0")
                End If

            Next

            '運送便情報_共有項目の保存
            Call OrderSlipReport.WriteUnyo_Kyoyu()

            ' The form is only closed with OK after every save step has finished. Any exception
            ' leaves it open with the error shown.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "注文請書・出庫伝票", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closing here changes neither m_Joken nor the ini.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns 0 when valid and -255 on a bad range or an exception. For a bad range, PO_ErrMsg
    ''' stays empty because the message is shown here, so the caller just exits without a second
    ''' dialog.
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        ErrCheck = -255

        Try

            PO_ErrMsg = ""

            ' Trimming writes back into the controls so the user sees the cleaned values. SetJoken
            ' trims again when storing them.
            txtTokskNm.Text = Trim(txtTokskNm.Text)
            txtNonyuNm.Text = Trim(txtNonyuNm.Text)

            txtTokskTno.Text = Trim(txtTokskTno.Text)
            txtTekiyo.Text = Trim(txtTekiyo.Text)
            txtHinNm.Text = Trim(txtHinNm.Text)
            txtKenmei.Text = Trim(txtKenmei.Text)
            txtBikou.Text = Trim(txtBikou.Text)

            ' The check only runs when both ends are filled. The comparison is on strings, so the
            ' order is only right when both texts have the same fixed-width layout.
            If Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" Then
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    ' Focus moves to the end field before the message, so the user lands on the
                    ' value to correct.
                    Me.ActiveControl = txtDenYmdTo
                    MessageBox.Show("受注日の範囲指定が不正です", "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            ErrCheck = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' For each of the three pairs this reads the saved printer name and passes it through
    ''' Com02_CheckWanPrinter. It fills the combo from FK04_GetPrinter, picks a selection, then sets
    ''' the print-on box. Returns 0 or -255.
    ''' </summary>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        InitPrinter = -255

        Dim strWork As String = ""

        Dim chk As Ctl_ColorCheck
        Dim cbo As Ctl_GcColorCombo
        Dim prt As String
        Dim prtDefault As String

        Dim strPrinter As String
        Dim strPrinters() As String
        Try

            For i As Integer = 0 To 2

                chk = m_chkInsatuOn(i)
                cbo = m_cboPrinter(i)

                ' Both values are reset on each pass so a name from the previous pair is never
                ' reused.
                prt = ""
                prtDefault = ""

                'ini読込(WindowsBase(Key:vbNullString)からPrinter読込)
                If Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                                Replace(Me.Name, "002", "001"), _
                                MDL_DL02_Main.m_iniKeyPrinterNm(i), _
                                strWork) = 0 And _
                        strWork <> "" Then
                    prt = Trim(strWork)
                Else
                    prt = ""
                End If

                'WAN区分からプリンター取得
                strPrinter = Com02.Com02_CheckWanPrinter(prt, "", False)
                'コンボボックスにプリンター一覧を追加する
                strPrinters = FK04.FK04_GetPrinter(prtDefault)
                ' Items are appended, not replaced, so each combo gets the full list once. That
                ' holds because this method is only called from the constructor.
                For j As Integer = 0 To strPrinters.Length - 1
                    cbo.AddList(strPrinters(j), strPrinters(j))
                Next

                ' A non-empty resolved name is selected if it is in the list. Otherwise prtDefault
                ' is tried, then the first item. An empty list leaves SelectedIndex at -1.
                If strPrinter <> "" Then
                    'プリンターがコンボボックスの一覧にある場合はセット
                    FK04.FK04_GetComboSelectIndex(cbo, strPrinter, True, 0, 1)
                Else
                    'Iniプリンターがコンボボックスの一覧に無ければ、WindowsBaseのdefaultプリンターをセット
                    FK04.FK04_GetComboSelectIndex(cbo, prtDefault, True, 0, 1)
                    If cbo.SelectedIndex = -1 And cbo.Items.Count > 0 Then
                        cbo.SelectedIndex = 0
                    End If
                End If


                '印刷指示状態(初期値)
                Call Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                       Replace(Me.Name, "002", "001"), _
                       MDL_DL02_Main.m_iniKeyInsatuOn(i), _
                       strWork)

                ' Only a trimmed "0" clears the box. For example "1", "" and " 0 " give checked,
                ' checked and unchecked.
                If strWork.Trim = "0" Then
                    chk.Checked = False
                Else
                    chk.Checked = True
                End If

            Next

            InitPrinter = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
            Exit Try
        End Try
    End Function

    ''' <summary>
    ''' Copies each m_Joken field into its control. This is the reverse of SetJoken, so a field
    ''' added to one must be added to the other. Returns 0 or -255.
    ''' </summary>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        InitControl = -255

        Try

            With MDL_DL02_Main.m_Joken

                'Decimal処理
                Select Case .SurInjiDecZero
                    Case OrderSlipReport.enmInjiDecimalZero.Zero
                        radSurDecInjiZero.Checked = True
                    Case OrderSlipReport.enmInjiDecimalZero.Space
                        radSurDecInjiSpace.Checked = True
                    Case Else
                        radSurDecInjiNasi.Checked = True
                End Select
                Select Case .JurInjiDecZero
                    Case OrderSlipReport.enmInjiDecimalZero.Zero
                        radJurDecInjiZero.Checked = True
                    Case OrderSlipReport.enmInjiDecimalZero.Space
                        radJurDecInjiSpace.Checked = True
                    Case Else
                        radJurDecInjiNasi.Checked = True
                End Select
                Select Case .TankaInjiDecZero
                    Case OrderSlipReport.enmInjiDecimalZero.Zero
                        radTankaDecInjiZero.Checked = True
                    Case OrderSlipReport.enmInjiDecimalZero.Space
                        radTankaDecInjiSpace.Checked = True
                    Case Else
                        radTankaDecInjiNasi.Checked = True
                End Select
                chkInjiKubunKisai.Checked = .injiKubunKisai
                chkInjiTaxInvoiceNo.Checked = .injiTaxInvoiceNo

                txtDenYmdFr.Text = .MitYmdFr
                txtDenYmdTo.Text = .MitYmdTo
                txtTokskNm.Text = .TokskNm_Like
                txtNonyuCd.Text = .NounyuCd
                txtNonyuCd.CdCheck()
                txtNonyuNm.Text = .NounyuNm_Like
                txtBukaCd.Text = .BukaCd
                txtBukaCd.CdCheck()
                txtTantoCd.Text = .TanCd
                txtTantoCd.CdCheck()

                txtTekiyo.Text = .Tekiyou_Like
                txtTokskTno.Text = .TokskTno_Like
                txtHinCd.Text = .HinCd
                txtHinCd.CdCheck()
                txtHinNm.Text = .HinNm_Like
                txtKenmei.Text = .Kenmei_Like
                txtBikou.Text = .Bikou_Like

                ' Any value other than MarkOn or MarkOff shows as All.
                Select Case .Mark
                    Case OrderSlipReport.enmMark.MarkOn
                        radMarkOn.Checked = True
                    Case OrderSlipReport.enmMark.MarkOff
                        radoMarkOff.Checked = True
                    Case Else
                        radMarkAll.Checked = True
                End Select

                txtInpman.Text = .Inpman
                txtInpman.CdCheck()

                chkSortTokskCd.Checked = .SortTokskCd
                chkSokudenPreviewOn.Checked = .SokudenPreviewOn


            End With

            InitControl = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' Copies the controls back into m_Joken. Each Select Case True takes the first checked radio
    ''' button, and when none match it falls back to Nasi or All. Returns 0 or -255.
    ''' </summary>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        SetJoken = -255

        Try

            With MDL_DL02_Main.m_Joken

                Select Case True
                    Case radSurDecInjiZero.Checked
                        .SurInjiDecZero = OrderSlipReport.enmInjiDecimalZero.Zero
                    Case radSurDecInjiSpace.Checked
                        .SurInjiDecZero = OrderSlipReport.enmInjiDecimalZero.Space
                    Case Else
                        .SurInjiDecZero = OrderSlipReport.enmInjiDecimalZero.Nasi
                End Select
                Select Case True
                    Case radJurDecInjiZero.Checked
                        .JurInjiDecZero = OrderSlipReport.enmInjiDecimalZero.Zero
                    Case radJurDecInjiSpace.Checked
                        .JurInjiDecZero = OrderSlipReport.enmInjiDecimalZero.Space
                    Case Else
                        .JurInjiDecZero = OrderSlipReport.enmInjiDecimalZero.Nasi
                End Select
                Select Case True
                    Case radTankaDecInjiZero.Checked
                        .TankaInjiDecZero = OrderSlipReport.enmInjiDecimalZero.Zero
                    Case radTankaDecInjiSpace.Checked
                        .TankaInjiDecZero = OrderSlipReport.enmInjiDecimalZero.Space
                    Case Else
                        .TankaInjiDecZero = OrderSlipReport.enmInjiDecimalZero.Nasi
                End Select

                .injiKubunKisai = chkInjiKubunKisai.Checked
                .injiTaxInvoiceNo = chkInjiTaxInvoiceNo.Checked

                ' Text fields are trimmed as they are stored, whether or not ErrCheck ran first.
                .MitYmdFr = txtDenYmdFr.Text.Trim
                .MitYmdTo = txtDenYmdTo.Text.Trim
                .TokskNm_Like = txtTokskNm.Text.Trim
                .NounyuCd = txtNonyuCd.Text.Trim
                .NounyuNm_Like = txtNonyuNm.Text.Trim
                .BukaCd = txtBukaCd.Text.Trim
                .TanCd = txtTantoCd.Text.Trim

                .Tekiyou_Like = txtTekiyo.Text.Trim
                .TokskTno_Like = txtTokskTno.Text.Trim
                .HinCd = txtHinCd.Text.Trim
                .HinNm_Like = txtHinNm.Text.Trim
                .Kenmei_Like = txtKenmei.Text.Trim
                .Bikou_Like = txtBikou.Text.Trim
                Select Case True
                    Case radMarkOn.Checked
                        .Mark = OrderSlipReport.enmMark.MarkOn
                    Case radoMarkOff.Checked
                        .Mark = OrderSlipReport.enmMark.MarkOff
                    Case Else
                        .Mark = OrderSlipReport.enmMark.All
                End Select
                .Inpman = txtInpman.Text.Trim

                .SortTokskCd = chkSortTokskCd.Checked
                .SokudenPreviewOn = chkSokudenPreviewOn.Checked

            End With

            SetJoken = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' If the end text sorts before the start text, the end takes the start value. For example a
    ''' blank end with start "A" becomes "A". A blank start never changes the end, because nothing
    ''' sorts before "".
    ''' </summary>
    Private Sub txtDenYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenYmdFr.Validated
        With txtDenYmdFr
            With txtDenYmdTo
                If Trim(.Text) < Trim(txtDenYmdFr.Text) Then
                    .Text = txtDenYmdFr.Text
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' Passing the negated state makes each click alternate between expanding and collapsing.
    ''' </summary>
    Private Sub btnKyouyu_Click(sender As Object, e As EventArgs) Handles btnKyouyu.Click
        DispJoken1(Not m_IsDispJoken1)
    End Sub

    ''' <summary>
    ''' Collapsing sets grpJoken1 to 20 pixels. It shrinks the form and moves grpJoken2, grpJoken3,
    ''' grpJoken4 and Panel1 up by the full height minus 20; expanding reverses this. For example, a
    ''' full height of 120 gives a shift of 100. The shift is relative, so each call must switch the
    ''' state; the constructor's first collapse assumes the designer layout is expanded.
    ''' </summary>
    Private Sub DispJoken1(PI_IsDisp As Boolean)
        Dim Height As Integer = m_Height_Joken1 - 20

        If PI_IsDisp = True Then
            '表示する

            '[共有設定] を表示
            grpJoken1.Height = m_Height_Joken1

            btnKyouyu.Text = "非表示"

            Me.Height = Me.Height + Height

            grpJoken2.Location = New Point(grpJoken2.Location.X,
                                           grpJoken2.Location.Y + Height)
            grpJoken3.Location = New Point(grpJoken3.Location.X,
                                           grpJoken3.Location.Y + Height)

            grpJoken4.Location = New Point(grpJoken4.Location.X,
                                           grpJoken4.Location.Y + Height)

            Panel1.Location = New Point(Panel1.Location.X,
                                        Panel1.Location.Y + Height)

            m_IsDispJoken1 = True

        Else
            '表示しない

            '[共有設定] を隠す
            grpJoken1.Height = 20

            btnKyouyu.Text = "表示"

            Me.Height = Me.Height - Height

            grpJoken2.Location = New Point(grpJoken2.Location.X,
                                           grpJoken2.Location.Y - Height)
            grpJoken3.Location = New Point(grpJoken3.Location.X,
                                           grpJoken3.Location.Y - Height)

            grpJoken4.Location = New Point(grpJoken4.Location.X,
                                           grpJoken4.Location.Y - Height)

            Panel1.Location = New Point(Panel1.Location.X,
                                           Panel1.Location.Y - Height)

            m_IsDispJoken1 = False

        End If

    End Sub
End Class
