''' <summary>
''' A dialog that edits the delivery-note printing conditions held in MDL_DL11_Main.m_Joken, along
''' with the printer and print-on choices for six document kinds. The constructor first pairs the
''' six print-on check boxes with their printer combos in two arrays. InitControl then copies
''' m_Joken into the controls, and InitPrinter fills the combos and checks from the ini file. OK
''' runs the other way: SetJoken writes the controls back into m_Joken, each combo and check is
''' saved to the ini file under the section of the matching 001 form, and the shared settings are
''' written. The first condition group can be collapsed or expanded, and every group below it, plus
''' the form's height, shifts by the same amount.
''' </summary>
Public Class FRM_DL11_002
    ''' <summary>
    ''' Full height of grpJoken1 as laid out in the designer, captured before the first collapse;
    ''' DispJoken1 derives its shift distance from it.
    ''' </summary>
    Private m_Height_Joken1 As Integer

    ''' <summary>
    ''' Whether grpJoken1 is currently expanded; it starts False, so the constructor's single
    ''' DispJoken1 call collapses the designer layout.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False

    ''' <summary>
    ''' Index i of both arrays names one document kind, and it matches index i of
    ''' MDL_DL11_Main.m_iniKeyPrinterNm and m_iniKeyInsatuOn, so loops over 0 to 5 keep check, combo
    ''' and ini key aligned.
    ''' </summary>
    Private m_chkInsatuOn(5) As Ctl_ColorCheck
    Private m_cboPrinter(5) As Ctl_GcColorCombo

    ''' <summary>
    ''' Any failure, whether a negative return from an init step or an exception, leaves a message
    ''' in strMsg; Finally shows it and sets DialogResult to Abort so the caller can tell setup
    ''' failed.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""
        Try
            '外観設定
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' These arrays must be filled before InitPrinter runs, because it reads the controls
            ' only through them.
            m_chkInsatuOn(0) = Me.chkInsatuOn_Nouhin        '納品書
            m_chkInsatuOn(1) = Me.chkInsatuOn_Hikae         '納品書控
            m_chkInsatuOn(2) = Me.chkInsatuOn_Seq           '請求書
            m_chkInsatuOn(3) = Me.chkInsatuOn_Nouhin2       '納品書/納品書控
            m_chkInsatuOn(4) = Me.chkInsatuOn_Jyuryo2       '納品書/受領書
            m_chkInsatuOn(5) = Me.chkInsatuOn_Nouhin3       '納品書/納品書控/受領書

            m_cboPrinter(0) = Me.cboPrinterNouhin           '納品書
            m_cboPrinter(1) = Me.cboPrinterHikae            '納品書控
            m_cboPrinter(2) = Me.cboPrinterSeq              '請求書
            m_cboPrinter(3) = Me.cboPrinterNouhin2          '納品書/納品書控
            m_cboPrinter(4) = Me.cboPrinterJyuryo2          '納品書/受領書
            m_cboPrinter(5) = Me.cboPrinterNouhin3          '納品書/納品書控/受領書

            '画面初期値設定（処理定義条件から初期値設定）
            If InitControl(strMsg) < 0 Then Exit Sub
            'プリンター処理
            If InitPrinter(strMsg) < 0 Then Exit Sub

            '共有設定項目のパネル高さを保存
            m_Height_Joken1 = Me.grpJoken1.Height
            '共有項目を隠す
            DispJoken1(m_IsDispJoken1)

            ' Focus starts on the lower bound of the order-number range.
            Me.ActiveControl = txtJyuNoFr

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class name and the constructor's method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            ' Reached also after Exit Sub from a failed init step, because Finally runs on every
            ' exit path.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "納品書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Esc and F5 are routed to the same handlers as the Cancel and OK buttons, with Nothing as
    ''' sender and event arguments.
    ''' </summary>
    Private Sub FRM_DL11_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        'ドロップダウンリスト表示中は、処理を行なわない
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub

        ' While the form is disabled, no key triggers Cancel or OK.
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Escape    'Escキー
                ' Marking the key handled stops it from reaching the focused control as well.
                e.Handled = True
                Call btnCancel_Click(Nothing, Nothing)

            Case Keys.F5        'F5キー
                e.Handled = True
                Call btnOk_Click(Nothing, Nothing)

        End Select
    End Sub

    'OK
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' Stays empty on success; a failing SetJoken or an exception fills it, and Finally shows
        ' it but leaves the form open.
        Dim strMsg As String = ""

        Try
            ' Runs the Validated handlers directly so that trimming and the range correction also
            ' apply when OK is reached by F5 while a range box still has focus.
            Call txtJyuNoFr_Validated(Nothing, Nothing)
            Call txtJyuNoTo_Validated(Nothing, Nothing)

            'オペレーションログの出力
            Call FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

            '呼出元へ条件設定
            If SetJoken(strMsg) < 0 Then Exit Sub


            'iniファイルに書き込む
            Dim i As Integer
            ' The ini section is the form name with "002" replaced by "001", for example
            ' FRM_DL11_002 becomes FRM_DL11_001, so InitPrinter reads the values back from the
            ' same section.
            For i = 0 To 5
                'プリンター
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                                        Replace(Me.Name, "002", "001"), _
                                        MDL_DL11_Main.m_iniKeyPrinterNm(i), _
                                        m_cboPrinter(i).SelectedItem.Text)

                'プリンター印刷する
                If m_chkInsatuOn(i).Checked Then
                    ' A checked box is stored as "1" and an unchecked one as "0"; InitPrinter
                    ' clears a check only when it reads "0".
                    Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                                            Replace(Me.Name, "002", "001"), _
                                            MDL_DL11_Main.m_iniKeyInsatuOn(i), _
                                            "1")
                Else
                    Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                                            Replace(Me.Name, "002", "001"), _
                                            MDL_DL11_Main.m_iniKeyInsatuOn(i), _
                                            "0")
                End If
            Next

            '共有設定保存
            Call DeliveryNoteQueries.WriteUnyo_Kyoyu()

            ' DialogResult is set to OK only after m_Joken, the ini file and the shared settings
            ' have all been written.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            ' If SetJoken returns negative, Exit Sub skips every save and the close, and the
            ' message from PO_ErrMsg is shown here.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "納品書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    'キャンセル
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Closes without setting DialogResult; for a modal dialog WinForms then reports Cancel,
        ' and m_Joken and the ini file keep their previous values.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns 0 when the input passes and -255 on a range error or an exception. The free-text
    ''' boxes are trimmed in place as a side effect. A range error shows its own message box and
    ''' leaves PO_ErrMsg empty, so the caller must not show a second message.
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255

        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            'トリム
            txtTokskNm.Text = Trim(txtTokskNm.Text)         '得意先名
            ' Only the free-text name and description boxes are trimmed here; the code boxes are
            ' left untouched.
            txtNonyuNm.Text = Trim(txtNonyuNm.Text)         '納入先名
            txtTokskTno.Text = Trim(txtTokskTno.Text)       '得意先注文番号
            txtTekiyo.Text = Trim(txtTekiyo.Text)           '摘要文
            txtHinNm.Text = Trim(txtHinNm.Text)             '品名
            txtKenmei.Text = Trim(txtKenmei.Text)           '件名
            txtBikou.Text = Trim(txtBikou.Text)             '備考

            '受注No
            If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) <> "" Then
                ' Left-padding both values to 9 characters makes a string comparison behave
                ' numerically for digit strings of up to 9 characters. For example, "99" versus
                ' "100" compares "       99" with "      100"; at the seventh character a space
                ' sorts before "1", so 99 < 100 and the range passes.
                If txtJyuNoFr.Text.PadLeft(9) > txtJyuNoTo.Text.PadLeft(9) Then
                    ' Focus moves to the upper bound, since that is the value the message asks the
                    ' user to correct.
                    Me.ActiveControl = txtJyuNoTo
                    MessageBox.Show("受注Noの範囲指定が不正です", "納品書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return intRtn
                End If
            End If

            ' Reached only when both bounds are blank or the lower bound is not above the upper
            ' bound.
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

        ' Stays -255 if an exception was caught, and in that case PO_ErrMsg carries the message
        ' and method name.
        Return intRtn
    End Function

    'iniファイルの値をコントロールに反映
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 once all six pairs are loaded and -255 on an exception; pairs loaded before
        ' the exception keep their state.
        Dim intRtn As Integer = -255
        Dim r As Integer
        Dim strTempIni As String = ""

        Try
            Dim strPrinter As String
            Dim strComboItem As String()
            Dim ci As Integer
            Dim str_Ret As String
            Dim i As Integer

            ' Each pass loads one document kind: first the printer name, then the print-on flag,
            ' both from the 001 section of the program's ini file.
            For i = 0 To 5

                Dim chkData As Ctl_ColorCheck = Me.m_chkInsatuOn(i)
                Dim cboData As Ctl_GcColorCombo = Me.m_cboPrinter(i)

                ' Reset on each pass so a printer name or default printer from the previous kind
                ' cannot carry over.
                strPrinter = ""
                str_Ret = ""

                'プリンター
                r = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                                Replace(Me.Name, "002", "001"), _
                                MDL_DL11_Main.m_iniKeyPrinterNm(i), _
                                strTempIni)
                ' A stored name is used only when the read returned 0 and gave a non-empty value;
                ' otherwise strPrinter stays empty.
                If r = 0 And strTempIni <> "" Then strPrinter = Trim(strTempIni)

                ' The value returned by Com02_CheckWanPrinter replaces strPrinter and decides
                ' which selection branch runs below.
                strPrinter = Com02.Com02_CheckWanPrinter(strPrinter, "", False)

                'プリンターのリスト作成
                strComboItem = FK04.FK04_GetPrinter(str_Ret)

                ' Every combo receives the same list, with each entry's text also used as its
                ' value; FK04_GetPrinter also fills str_Ret, which serves as the fallback
                ' selection.
                For ci = 0 To strComboItem.Length - 1
                    cboData.AddList(strComboItem(ci), strComboItem(ci))
                Next

                ' The saved printer is preferred. With no saved printer, str_Ret is tried, and if
                ' nothing is selected after that and the list is not empty, the first entry is
                ' chosen.
                If strPrinter <> "" Then
                    Call FK04.FK04_GetComboSelectIndex(cboData, strPrinter, True, 0, 1)
                Else
                    Call FK04.FK04_GetComboSelectIndex(cboData, str_Ret, True, 0, 1)
                    If cboData.SelectedIndex = -1 And cboData.Items.Count > 0 Then cboData.SelectedIndex = 0
                End If

                'プリンター印刷する
                r = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                                Replace(Me.Name, "002", "001"), _
                                MDL_DL11_Main.m_iniKeyInsatuOn(i), _
                                strTempIni)

                ' Defaults differ by index. The first kind stays checked unless its trimmed value
                ' is exactly "0", and the read status r is not consulted. Every other kind is
                ' unchecked when the value is "0" or the read fails. On a first run with no keys,
                ' only the first kind starts checked.
                If i = 0 Then
                    If strTempIni.Trim = "0" Then
                        chkData.Checked = False
                    Else
                        chkData.Checked = True
                    End If
                Else
                    If strTempIni.Trim = "0" Or r <> 0 Then
                        chkData.Checked = False
                    Else
                        chkData.Checked = True
                    End If
                End If

            Next

            ' Success is reported only after all six pairs have been processed.
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Copies every condition in m_Joken into its control and returns 0, or -255 with a message if
    ''' an exception occurs. It must run before DispJoken1, which only moves controls and never
    ''' reads them.
    ''' </summary>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255

        Try
            With MDL_DL11_Main.m_Joken

                '員数
                Select Case .SurInjiDecZero
                    ' Each digit-printing setting maps Zero and Space to their own radio buttons;
                    ' any other value selects the none option.
                    Case DeliveryNoteQueries.enmInjiDecimalZero.Zero   '0を印字
                        Me.radSurDecInjiZero.Checked = True
                    Case DeliveryNoteQueries.enmInjiDecimalZero.Space  'スペース埋め
                        Me.radSurDecInjiSpace.Checked = True
                    Case Else
                        Me.radSurDecInjiNasi.Checked = True
                End Select

                '重量
                Select Case .JurInjiDecZero
                    Case DeliveryNoteQueries.enmInjiDecimalZero.Zero   '0を印字
                        Me.radJurDecInjiZero.Checked = True
                    Case DeliveryNoteQueries.enmInjiDecimalZero.Space  'スペース埋め
                        Me.radJurDecInjiSpace.Checked = True
                    Case Else
                        Me.radJurDecInjiNasi.Checked = True
                End Select

                '単価
                Select Case .TankaInjiDecZero
                    Case DeliveryNoteQueries.enmInjiDecimalZero.Zero   '0を印字
                        Me.radTankaDecInjiZero.Checked = True
                    Case DeliveryNoteQueries.enmInjiDecimalZero.Space  'スペース埋め
                        Me.radTankaDecInjiSpace.Checked = True
                    Case Else
                        Me.radTankaDecInjiNasi.Checked = True
                End Select

                '区分記載請求書等保存方式で印刷する
                chkInjiKubunKisai.Checked = .injiKubunKisai

                '登録番号を印刷する
                chkInjiTaxInvoiceNo.Checked = .injiTaxInvoiceNo

                '納品書
                chkWrOn_Nouhin.Checked = .WrOn_Nouhin
                '納品書控
                chkWrOn_Hikae.Checked = .WrOn_Hikae
                '請求書
                chkWrOn_Seq.Checked = .WrOn_Seq
                '納品書/納品書控
                chkWrOn_Nouhin2.Checked = .WrOn_Nouhin2
                '納品書/受領書
                chkWrOn_Jyuryo2.Checked = .WrOn_Jyuryo2
                '納品書/納品書控/受領書
                chkWrOn_Nouhin3.Checked = .WrOn_Nouhin3
                '納品書即伝
                chkWrOn_Nouhin_Sd.Checked = .WrOn_Nouhin_Sd
                ' The four check boxes whose names end in _Sd follow the same pattern as the plain
                ' WebReport ones above.
                chkWrOn_Hikae_Sd.Checked = .WrOn_Hikae_Sd
                chkWrOn_Seq_Sd.Checked = .WrOn_Seq_Sd
                chkWrOn_Nouhin2_Sd.Checked = .WrOn_Nouhin2_Sd
                chkWrOn_Jyuryo2_Sd.Checked = .WrOn_Jyuryo2_Sd
                chkWrOn_Nouhin3_Sd.Checked = .WrOn_Nouhin3_Sd

                '受注NO
                txtJyuNoFr.Text = .JyuNoFr
                ' The stored bounds are left-padded to 9 characters by SetJoken, so they can come
                ' back here with leading spaces until Validated trims them.
                txtJyuNoTo.Text = .JyuNoTo
                '得意先名
                txtTokskNm.Text = .TokskNm_Like
                '納入先
                txtNonyuCd.Text = .NounyuCd
                ' CdCheck is called right after each code is assigned, and only on the code boxes,
                ' not on the free-text name boxes.
                txtNonyuCd.CdCheck()
                '納入先名
                txtNonyuNm.Text = .NounyuNm_Like
                '部課
                txtBukaCd.Text = .BukaCd
                txtBukaCd.CdCheck()
                '担当者
                txtTantoCd.Text = .TanCd
                txtTantoCd.CdCheck()
                '摘要文
                txtTekiyo.Text = .Tekiyou_Like
                '得意先注文番号
                txtTokskTno.Text = .TokskTno_Like
                '商品
                txtHinCd.Text = .HinCd
                txtHinCd.CdCheck()
                '商品名
                txtHinNm.Text = .HinNm_Like
                '件名
                txtKenmei.Text = .Kenmei_Like
                '備考
                txtBikou.Text = .Bikou_Like

                'マーク
                Select Case .Mark
                    ' MarkOn and MarkOff have their own radio buttons; any other value falls
                    ' through to the all option.
                    Case DeliveryNoteQueries.enmMark.MarkOn
                        Me.radMarkOn.Checked = True
                    Case DeliveryNoteQueries.enmMark.MarkOff
                        Me.radoMarkOff.Checked = True
                    Case Else
                        Me.radMarkAll.Checked = True
                End Select

                '入力者
                txtInpman.Text = .Inpman
                txtInpman.CdCheck()

                '金額を印字する
                chkPrintKin.Checked = .printKin

                '売上日を印字する
                chkPrintDenYmd.Checked = .printDenYmd

                '得意先コード順
                chkSortTokskCd.Checked = .SortTokskCd

                '即伝時にプレビューを表示する
                chkSokudenPreviewOn.Checked = .SokudenPreviewOn

                'WebReport項目の表示設定
                If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                    ' The WebReport check boxes are shown only when the WebReport option is Ari.
                    ' They are loaded above and saved by SetJoken whether they are visible or not.
                    Me.lblWebReport.Visible = True
                    Me.chkWrOn_Nouhin.Visible = True
                    Me.chkWrOn_Hikae.Visible = True
                    Me.chkWrOn_Seq.Visible = True
                    Me.chkWrOn_Nouhin2.Visible = True
                    Me.chkWrOn_Jyuryo2.Visible = True
                    Me.chkWrOn_Nouhin3.Visible = True
                    Me.lblWebReport_Sd.Visible = True
                    Me.chkWrOn_Nouhin_Sd.Visible = True
                    Me.chkWrOn_Hikae_Sd.Visible = True
                    Me.chkWrOn_Seq_Sd.Visible = True
                    Me.chkWrOn_Nouhin2_Sd.Visible = True
                    Me.chkWrOn_Jyuryo2_Sd.Visible = True
                    Me.chkWrOn_Nouhin3_Sd.Visible = True
                Else
                    Me.lblWebReport.Visible = False
                    Me.chkWrOn_Nouhin.Visible = False
                    Me.chkWrOn_Hikae.Visible = False
                    Me.chkWrOn_Seq.Visible = False
                    Me.chkWrOn_Nouhin2.Visible = False
                    Me.chkWrOn_Jyuryo2.Visible = False
                    Me.chkWrOn_Nouhin3.Visible = False
                    '即伝の場合も非表示にする
                    Me.lblWebReport_Sd.Visible = False
                    Me.chkWrOn_Nouhin_Sd.Visible = False
                    Me.chkWrOn_Hikae_Sd.Visible = False
                    Me.chkWrOn_Seq_Sd.Visible = False
                    Me.chkWrOn_Nouhin2_Sd.Visible = False
                    Me.chkWrOn_Jyuryo2_Sd.Visible = False
                    Me.chkWrOn_Nouhin3_Sd.Visible = False
                End If

            End With

            ' Success is reported only after every control has been set and the visibility rule
            ' applied.
            intRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

        Return intRtn
    End Function

    '呼出元へ条件設定
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 after writing every control back into m_Joken, or -255 with a message if an
        ' exception occurs. It mirrors InitControl field by field, so a field added to one needs
        ' adding to the other.
        Dim intRtn As Integer = -255

        Try

            With MDL_DL11_Main.m_Joken

                '員数
                Select Case True
                    ' Select Case True takes the first checked radio button; if none is checked,
                    ' Nasi is stored.
                    Case Me.radSurDecInjiZero.Checked
                        .SurInjiDecZero = DeliveryNoteQueries.enmInjiDecimalZero.Zero
                    Case Me.radSurDecInjiSpace.Checked
                        .SurInjiDecZero = DeliveryNoteQueries.enmInjiDecimalZero.Space
                    Case Else
                        .SurInjiDecZero = DeliveryNoteQueries.enmInjiDecimalZero.Nasi
                End Select

                '重量
                Select Case True
                    Case Me.radJurDecInjiZero.Checked
                        .JurInjiDecZero = DeliveryNoteQueries.enmInjiDecimalZero.Zero
                    Case Me.radJurDecInjiSpace.Checked
                        .JurInjiDecZero = DeliveryNoteQueries.enmInjiDecimalZero.Space
                    Case Else
                        .JurInjiDecZero = DeliveryNoteQueries.enmInjiDecimalZero.Nasi
                End Select

                '単価
                Select Case True
                    Case Me.radTankaDecInjiZero.Checked
                        .TankaInjiDecZero = DeliveryNoteQueries.enmInjiDecimalZero.Zero
                    Case Me.radTankaDecInjiSpace.Checked
                        .TankaInjiDecZero = DeliveryNoteQueries.enmInjiDecimalZero.Space
                    Case Else
                        .TankaInjiDecZero = DeliveryNoteQueries.enmInjiDecimalZero.Nasi
                End Select

                '区分記載請求書等保存方式で印刷する
                .injiKubunKisai = chkInjiKubunKisai.Checked

                '登録番号を印刷する
                .injiTaxInvoiceNo = chkInjiTaxInvoiceNo.Checked

                '納品書
                .WrOn_Nouhin = chkWrOn_Nouhin.Checked
                '納品書控
                .WrOn_Hikae = chkWrOn_Hikae.Checked
                '請求書
                .WrOn_Seq = chkWrOn_Seq.Checked
                '納品書/納品書控
                .WrOn_Nouhin2 = chkWrOn_Nouhin2.Checked
                '納品書/受領書
                .WrOn_Jyuryo2 = chkWrOn_Jyuryo2.Checked
                '納品書/納品書控/受領書
                .WrOn_Nouhin3 = chkWrOn_Nouhin3.Checked
                '納品書即伝
                .WrOn_Nouhin_Sd = chkWrOn_Nouhin_Sd.Checked
                .WrOn_Hikae_Sd = chkWrOn_Hikae_Sd.Checked
                .WrOn_Seq_Sd = chkWrOn_Seq_Sd.Checked
                .WrOn_Nouhin2_Sd = chkWrOn_Nouhin2_Sd.Checked
                .WrOn_Jyuryo2_Sd = chkWrOn_Jyuryo2_Sd.Checked
                .WrOn_Nouhin3_Sd = chkWrOn_Nouhin3_Sd.Checked


                '受注NO
                .JyuNoFr = txtJyuNoFr.Text.Trim.PadLeft(9)
                ' Both bounds are stored trimmed and left-padded to 9 characters, matching the
                ' padding used in the comparisons. For example, "123" is stored as six spaces
                ' followed by "123", and a blank box becomes nine spaces.
                .JyuNoTo = txtJyuNoTo.Text.Trim.PadLeft(9)
                '得意先名
                .TokskNm_Like = txtTokskNm.Text.Trim
                '納入先
                .NounyuCd = txtNonyuCd.Text.Trim
                '納入先名
                .NounyuNm_Like = txtNonyuNm.Text.Trim
                '部課
                .BukaCd = txtBukaCd.Text.Trim
                '担当者
                .TanCd = txtTantoCd.Text.Trim
                '摘要文
                .Tekiyou_Like = txtTekiyo.Text.Trim
                '得意先注文番号
                .TokskTno_Like = txtTokskTno.Text.Trim
                '商品
                .HinCd = txtHinCd.Text.Trim
                '商品名
                .HinNm_Like = txtHinNm.Text.Trim
                '件名
                .Kenmei_Like = txtKenmei.Text.Trim
                '備考
                .Bikou_Like = txtBikou.Text.Trim

                'マーク
                Select Case True
                    ' As with the digit settings, the first checked mark radio button wins, and
                    ' All is stored when neither On nor Off is checked.
                    Case Me.radMarkOn.Checked
                        .Mark = DeliveryNoteQueries.enmMark.MarkOn
                    Case Me.radoMarkOff.Checked
                        .Mark = DeliveryNoteQueries.enmMark.MarkOff
                    Case Else
                        .Mark = DeliveryNoteQueries.enmMark.All
                End Select

                '入力者
                .Inpman = txtInpman.Text.Trim

                '金額を印字する
                .printKin = chkPrintKin.Checked

                '売上日を印字する
                .printDenYmd = chkPrintDenYmd.Checked

                '得意先コード順
                .SortTokskCd = chkSortTokskCd.Checked

                '即伝時にプレビューを表示する
                .SokudenPreviewOn = chkSokudenPreviewOn.Checked
            End With

            ' Only reached when every assignment above has completed.
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

        Return intRtn
    End Function

    '受注No
    Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) Handles txtJyuNoFr.Validated
        ' If the upper bound is below the lower bound after padding, it is raised to equal the
        ' lower bound. For example, From "500" with To "20" sets To to "500". A blank To pads to
        ' nine spaces, which sorts below any non-blank From, so a blank To is filled with From as
        ' well.
        txtJyuNoFr.Text = Trim(txtJyuNoFr.Text)

        If txtJyuNoTo.Text.PadLeft(9) < txtJyuNoFr.Text.PadLeft(9) Then
            txtJyuNoTo.Text = txtJyuNoFr.Text
        End If

    End Sub
    ''' <summary>
    ''' Only trimming is done here; the From-versus-To correction runs solely when the lower bound
    ''' is validated.
    ''' </summary>
    Private Sub txtJyuNoTo_Validated(sender As Object, e As EventArgs) Handles txtJyuNoTo.Validated
        txtJyuNoTo.Text = Trim(txtJyuNoTo.Text)
    End Sub

    ''' <summary>
    ''' Passing the negation of the current state makes each click alternate between collapsing and
    ''' expanding.
    ''' </summary>
    Private Sub btnKyouyu_Click(sender As Object, e As EventArgs) Handles btnKyouyu.Click
        Call DispJoken1(Not m_IsDispJoken1)
    End Sub

    Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)
        ' The shift is the saved full height minus the 20 pixels kept when collapsed; with a saved
        ' height of 150, the form and lower groups move by 130. Each call shifts relative to the
        ' current layout, so calls must alternate between True and False, or the controls drift by
        ' the shift amount.
        Dim tmpMove As Integer = m_Height_Joken1 - 20

        If PI_IsDisp Then
            '表示する場合
            Me.grpJoken1.Height = m_Height_Joken1
            ' The button caption names the action the next click will perform.
            Me.btnKyouyu.Text = "非表示"

            '画面の大きさを元に戻す
            Me.Height = Me.Height + tmpMove

            '各項目の位置を移動
            Me.grpJoken2.Location = New Point(Me.grpJoken2.Location.X, Me.grpJoken2.Location.Y + tmpMove)
            ' Every control below grpJoken1 moves down by the same shift, so their spacing is
            ' preserved.
            Me.grpJoken3.Location = New Point(Me.grpJoken3.Location.X, Me.grpJoken3.Location.Y + tmpMove)
            Me.grpJoken4.Location = New Point(Me.grpJoken4.Location.X, Me.grpJoken4.Location.Y + tmpMove)
            Me.Panel1.Location = New Point(Me.Panel1.Location.X, Me.Panel1.Location.Y + tmpMove)

            ' The state is recorded last, after the layout has been changed to match it.
            m_IsDispJoken1 = True
        Else
            '非表示の場合
            Me.grpJoken1.Height = 20
            ' While collapsed, the caption offers to show the group again.
            Me.btnKyouyu.Text = "表示"

            '画面を縮める
            Me.Height = Me.Height - tmpMove

            '各項目の位置を戻す
            Me.grpJoken2.Location = New Point(Me.grpJoken2.Location.X, Me.grpJoken2.Location.Y - tmpMove)
            ' These moves undo the expand moves above by the same amount.
            Me.grpJoken3.Location = New Point(Me.grpJoken3.Location.X, Me.grpJoken3.Location.Y - tmpMove)
            Me.grpJoken4.Location = New Point(Me.grpJoken4.Location.X, Me.grpJoken4.Location.Y - tmpMove)
            Me.Panel1.Location = New Point(Me.Panel1.Location.X, Me.Panel1.Location.Y - tmpMove)

            ' The state is recorded as collapsed so the next toggle expands the group.
            m_IsDispJoken1 = False
        End If
    End Sub

End Class
