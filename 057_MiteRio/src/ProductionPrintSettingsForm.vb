' A settings dialog, titled 生産指示書 in its messages, that edits the shared search-and-print
' conditions held in m_Joken along with one printer choice. The constructor first copies m_Joken
' into the range boxes, code fields, radio groups and preview checkbox. It then fills the printer
' combo and the print-on checkbox from the program INI file and collapses the first condition
' group. On OK the form pulls each range's To value up to its From value, checks the ranges,
' copies the controls back into m_Joken, saves the printer settings to the INI file and calls
' WriteUnyo_Kyoyu before closing with DialogResult.OK. Escape closes the form the way Cancel does,
' and F5 acts as OK.
Imports FarPoint.Win.Spread
Public Class ProductionPrintSettingsForm

#Region " 変数定義 "
#Region "プロパティ変数"
#End Region
#Region "モジュール変数"
    ''' <summary>
    ''' The full designer height of grpJoken1, captured once in the constructor before the first
    ''' collapse. DispJoken1 derives its shift distance from this value, so it must not be
    ''' overwritten later.
    ''' </summary>
    Private m_Height_Joken1 As Integer
    ''' <summary>
    ''' True while grpJoken1 is expanded. It starts False, so the constructor's DispJoken1 call
    ''' collapses the group at startup.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False
    Private m_chkInsatuOn(0) As Ctl_ColorCheck
    Private m_cboPrinter(0) As Ctl_GcColorCombo
#End Region
#End Region

#Region " メイン処理 "
#Region "フォームロード"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim Err_Msg As String = ""

        ' Exceptions and failed steps end here with Err_Msg set. Finally shows the message and
        ' marks the dialog Abort so the caller can tell that loading failed.
        Try
            'ショートカットの設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            'プリンタ取得
            m_chkInsatuOn(0) = chkInsatuOn_Seisansiji
            ' These slots must be filled before InitPrinter runs, because InitPrinter reads the
            ' controls only through the arrays.
            m_cboPrinter(0) = cboPrinterSeisansiji

            'コントロール初期化処理
            If InitControl(Err_Msg) < 0 Then
                ' Exit Sub inside Try still runs Finally, so any message the failing step left in
                ' Err_Msg is still shown.
                Exit Sub
            End If

            'プリンタ取得
            If InitPrinter(Err_Msg) < 0 Then
                Exit Sub
            End If

            ' Recorded before DispJoken1 shrinks the group. Reading the height after collapsing
            ' would give 20 and a shift of zero.
            m_Height_Joken1 = grpJoken1.Height
            DispJoken1(m_IsDispJoken1)

            'Formのアクティブコントロールの設定
            Me.ActiveControl = txtJyuNoFr

        Catch ex As Exception
            Dim stack As New StackTrace()
            ' Frame 0 is the method that built the StackTrace, so the message names this form's
            ' type and the method that caught the exception.
            Dim frame As StackFrame = stack.GetFrame(0)
            Err_Msg = ex.Message & vbCrLf & vbCrLf _
                      & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                      & frame.GetMethod.Name
        Finally
            If Not Err_Msg = "" Then
                MessageBox.Show(Err_Msg, _
                                "生産指示書", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                ' Only reached when Err_Msg is non-empty, so a normal load leaves DialogResult
                ' untouched.
                DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try


    End Sub
#End Region
    Private Sub ProductionPrintSettingsForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'ドロップダウン表示中の場合、無処理
        If Not CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) AndAlso Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.Escape
                    e.Handled = True
                    ' The handlers are called directly with Nothing arguments, and neither one
                    ' reads sender or e.
                    Call btnCancel_Click(Nothing, Nothing)
                Case Keys.F5
                    e.Handled = True
                    Call btnOk_Click(Nothing, Nothing)
            End Select
        End If
    End Sub
#Region "OKボタンクリック"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim Err_Msg As String = ""

        Try
            ' Validated fires only when focus leaves a field. Calling the handlers here applies
            ' the "To follows From" adjustment even to a field still holding focus. As a side
            ' effect, an empty To is filled with its From value, which turns a one-sided range
            ' into a single value.
            Call txtJyuNoFr_Validated(Nothing, Nothing)            '受注No
            Call txtJyuNoTo_Validated(Nothing, Nothing)            '受注No
            Call txtDenYmdFr_Validated(Nothing, Nothing)           '伝票日付
            Call txtYoteiYmdFr_Validated(Nothing, Nothing)         '予定日
            Call txtStartYmdFr_Validated(Nothing, Nothing)         '開始日
            Call txtEndYmdFr_Validated(Nothing, Nothing)           '完成日

            'エラーチェック
            If ErrCheck(Err_Msg) < 0 Then
                Exit Sub
            End If

            ' Logged once the checks pass, before m_Joken or the INI file is changed.
            FK01_WriteOpeLog("設定", "詳細設定の保存")

            '条件セット
            If SetJoken(Err_Msg) < 0 Then
                Exit Sub
            End If

            For I As Integer = 0 To 0
                'プリンタの保存
                If m_cboPrinter(I).SelectedItem IsNot Nothing Then
                    ' The INI section is the form's name with every "002" replaced by "001". For
                    ' example, a form named X002 reads and writes under section X001. InitPrinter
                    ' uses the same section. If nothing is selected, the previous printer entry is
                    ' left as it was.
                    Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(I), m_cboPrinter(I).SelectedItem.Text)
                End If

                '印刷ONの保存
                If m_chkInsatuOn(I).Checked Then
                    ' Stored as "1" or "0". InitPrinter treats only "0" as off.
                    Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(I), "1" _
                                 )
                Else
                    Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(I), "0" _
                                 )
                End If
            Next
            '共有項目の場合はUnyo_Kyoyuに書き込む
            '画面の設定値がm_Jokenと異なる場合がある為、その場合はm_Jokenの内容を保存する
            WriteUnyo_Kyoyu()
            DialogResult = Windows.Forms.DialogResult.OK
            ' Reached only after every save succeeded. An exception skips the close and the form
            ' stays open with a message.
            Me.Close()
        Catch ex As Exception
            Dim stack As New StackTrace()
            Dim frame As StackFrame = stack.GetFrame(0)
            Err_Msg = ex.Message & vbCrLf & vbCrLf _
                      & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                      & frame.GetMethod.Name
        Finally
            If Not Err_Msg = "" Then
                MessageBox.Show(Err_Msg, _
                                "生産指示書", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "キャンセルボタンクリック"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region
#End Region

#Region " エラーチェック "
    ''' <summary>
    ''' Returns 0 when every range is in order. Otherwise it returns the failure code. The value
    ''' starts as the failure code and becomes 0 only at the end, so every early Return and every
    ''' exception reports failure. A range error is reported by its own MessageBox and leaves
    ''' PO_ErrMsg empty.
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        Dim RtnVal As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try
            PO_ErrMsg = ""

            'エラーチェック
            txtHinNm.Text = Trim(txtHinNm.Text)
            ' Trimmed here as well as in SetJoken, so the screen shows exactly what will be saved.
            txtBikou.Text = Trim(txtBikou.Text)

            ' A range is checked only when both ends are filled. A one-sided range always passes.
            If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) <> "" Then
                ' Both sides are right-aligned to width 9 so that numbers compare by magnitude.
                ' For example, "99" and "100" become "       99" and "      100". A space sorts
                ' before "1", so 99 < 100, whereas a plain string compare would put "99" after
                ' "100".
                If txtJyuNoFr.Text.PadLeft(9) > txtJyuNoTo.Text.PadLeft(9) Then
                    Me.ActiveControl = txtJyuNoTo
                    MessageBox.Show("受注Noの範囲指定が不正です", _
                                "生産指示書", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                    Return RtnVal
                End If
            End If

            If Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" Then
                ' Dates are compared as plain strings. The order is therefore right only while
                ' both texts use the same fixed-width, year-first layout.
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    Me.ActiveControl = txtDenYmdTo
                    MessageBox.Show("生産日の範囲指定が不正です", _
                                "生産指示書", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                    Return RtnVal
                End If
            End If

            If Trim(txtYoteiYmdFr.Text) <> "" And Trim(txtYoteiYmdTo.Text) <> "" Then
                If txtYoteiYmdFr.Text > txtYoteiYmdTo.Text Then
                    Me.ActiveControl = txtYoteiYmdTo
                    MessageBox.Show("予定日の範囲指定が不正です", _
                                "生産指示書", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                    Return RtnVal
                End If
            End If

            If Trim(txtStartYmdFr.Text) <> "" And Trim(txtStartYmdTo.Text) <> "" Then
                If txtStartYmdFr.Text > txtStartYmdTo.Text Then
                    Me.ActiveControl = txtStartYmdTo
                    MessageBox.Show("開始日の範囲指定が不正です", _
                                "生産指示書", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                    Return RtnVal
                End If
            End If

            If Trim(txtEndYmdFr.Text) <> "" And Trim(txtEndYmdTo.Text) <> "" Then
                If txtEndYmdFr.Text > txtEndYmdTo.Text Then
                    Me.ActiveControl = txtEndYmdTo
                    MessageBox.Show("完成日の範囲指定が不正です", _
                                "生産指示書", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                    Return RtnVal
                End If
            End If


            '戻り値ｾｯﾄ
            RtnVal = 0

        Catch ex As Exception
            Dim stack As New StackTrace()
            Dim frame As StackFrame = stack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                      & frame.GetMethod.Name
        End Try

        Return RtnVal
    End Function
#End Region

#Region "プリンタの取得 "
    ''' <summary>
    ''' Fills the printer combo and the print-on checkbox for each slot from the INI values saved by
    ''' btnOk_Click. It returns 0 on success, or the failure code with PO_ErrMsg set when an
    ''' exception occurs.
    ''' </summary>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        Dim RtnVal As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Dim wkIniVal As String = ""
        Try
            'プリンタ名・自動出力のセット

            For I As Integer = 0 To 0
                Dim WK_chkInsatu As Ctl_ColorCheck = m_chkInsatuOn(I)
                Dim WK_CboPrinter As Ctl_GcColorCombo = m_cboPrinter(I)
                Dim WK_PrinterNm As String = ""
                Dim WK_PrinterNm_Tmp As String = ""

                '前回出力プリンタ名称指定
                If Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(I), wkIniVal) = 0 And wkIniVal <> "" Then
                    WK_PrinterNm = Trim(wkIniVal)
                End If

                Dim WK_PrinterNm_Wan As String = Com02_CheckWanPrinter(WK_PrinterNm, "", False)
                ' The list comes from FK04_GetPrinter and fills the combo with each name used as
                ' both item and value.
                Dim wkList() As String = FK04_GetPrinter(WK_PrinterNm_Tmp)

                For j = 0 To wkList.Length - 1
                    WK_CboPrinter.AddList(wkList(j), wkList(j))
                Next

                ' When the Com02_CheckWanPrinter result is empty, the combo is matched against
                ' WK_PrinterNm_Tmp as it stands after FK04_GetPrinter. If no item is selected
                ' after that, the first item is chosen. When the result is non-empty, the combo is
                ' matched against it instead, with no fallback to the first item.
                If WK_PrinterNm_Wan = "" Then
                    FK04_GetComboSelectIndex(WK_CboPrinter, WK_PrinterNm_Tmp, True, 0, 1)
                    If WK_CboPrinter.SelectedIndex = -1 And WK_CboPrinter.Items.Count > 0 Then
                        WK_CboPrinter.SelectedIndex = 0
                    End If
                Else
                    FK04_GetComboSelectIndex(WK_CboPrinter, WK_PrinterNm_Wan, True, 0, 1)
                End If

                '前回印刷ON指定
                Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(I), wkIniVal)
                If wkIniVal.Trim = "0" Then
                    WK_chkInsatu.Checked = False
                Else
                    WK_chkInsatu.Checked = True
                End If
            Next

            '戻り値ｾｯﾄ
            RtnVal = 0

        Catch ex As Exception
            Dim stack As New StackTrace()
            Dim frame As StackFrame = stack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                      & frame.GetMethod.Name
        End Try

        Return RtnVal
    End Function
#End Region

#Region " コントロール初期化処理 "
    ''' <summary>
    ''' Copies every field of m_Joken onto the screen, the reverse of SetJoken. It returns 0, or the
    ''' failure code with PO_ErrMsg set on an exception. Any enum value other than the ones named
    ''' falls to the last radio button of its group.
    ''' </summary>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        Dim RtnVal As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Try
            With m_Joken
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

                txtDenYmdFr.Text = .DenYmdFr.Trim()         '伝票日付
                txtDenYmdTo.Text = .DenYmdTo.Trim()         '伝票日付
                txtYoteiYmdFr.Text = .YoteiYmdFr.Trim()     '予定日
                txtYoteiYmdTo.Text = .YoteiYmdTo.Trim()     '予定日
                txtStartYmdFr.Text = .StartYmdFr.Trim()     '開始日
                txtStartYmdTo.Text = .StartYmdTo.Trim()     '開始日
                txtEndYmdFr.Text = .EndYmdFr.Trim()         '完成日
                txtEndYmdTo.Text = .EndYmdTo.Trim()         '完成日

                ' The stored order numbers are padded to width 9 by SetJoken and are loaded here
                ' with the padding. The Validated handlers strip the spaces again before the next
                ' save.
                txtJyuNoFr.Text = .JyuNoFr                  '受注No
                txtJyuNoTo.Text = .JyuNoTo                  '受注No
                txtBukaCd.Text = .BukaCd                    '部課
                ' Each CdCheck call comes right after its Text is assigned, so it runs on the
                ' loaded code rather than on an empty field.
                txtBukaCd.CdCheck()                         '部課
                txtTantoCd.Text = .TanCd                    '担当者
                txtTantoCd.CdCheck()                        '担当者
                txtKanseihinCd.Text = .KanseihinCD          '完成品名
                txtKanseihinCd.CdCheck()                    '完成品名
                txtHinCd.Text = .HinCd                      '商品名
                txtHinCd.CdCheck()                          '商品名
                txtHinNm.Text = .HinNm_Like                 '商品名
                txtBikou.Text = .Bikou_Like                 '備考

                Select Case .Mark
                    Case enmMark.MarkOn
                        radMarkOn.Checked = True            'マーク
                    Case enmMark.MarkOff
                        radoMarkOff.Checked = True          'マーク
                    Case Else
                        radMarkAll.Checked = True           'マーク
                End Select

                txtInpman.Text = .Inpman                    '入力者
                txtInpman.CdCheck()                         '入力者

                chkSokudenPreviewOn.Checked = .SokudenPreviewOn '即データプリンタ出力後ﾌﾟﾚﾋﾞｭｰ表示

            End With

            '戻り値ｾｯﾄ
            RtnVal = 0

        Catch ex As Exception
            Dim stack As New StackTrace()
            Dim frame As StackFrame = stack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                      & frame.GetMethod.Name
        End Try

        Return RtnVal

    End Function
#End Region

#Region "条件セット"
    ''' <summary>
    ''' Writes the screen back into m_Joken. Radio groups map to their enum values, with the last
    ''' choice as the default when neither of the first two buttons is checked. Text fields are
    ''' stored trimmed. It returns 0, or the failure code with PO_ErrMsg set on an exception.
    ''' </summary>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer

        Dim RtnVal As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try

            With m_Joken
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

                .DenYmdFr = txtDenYmdFr.Text.Trim()         '伝票日付
                .DenYmdTo = txtDenYmdTo.Text.Trim()         '伝票日付
                .YoteiYmdFr = txtYoteiYmdFr.Text.Trim()     '予定日
                .YoteiYmdTo = txtYoteiYmdTo.Text.Trim()     '予定日
                .StartYmdFr = txtStartYmdFr.Text.Trim()     '開始日
                .StartYmdTo = txtStartYmdTo.Text.Trim()     '開始日
                .EndYmdFr = txtEndYmdFr.Text.Trim()         '完成日
                .EndYmdTo = txtEndYmdTo.Text.Trim()         '完成日
                ' Order numbers are stored right-aligned to width 9, the same form ErrCheck
                ' compares. For example, "123" becomes six spaces followed by "123", and an empty
                ' box becomes nine spaces.
                .JyuNoFr = txtJyuNoFr.Text.Trim.PadLeft(9)     '受注No
                .JyuNoTo = txtJyuNoTo.Text.Trim.PadLeft(9)     '受注No
                .BukaCd = txtBukaCd.Text.Trim               '部課
                .TanCd = txtTantoCd.Text.Trim               '担当者
                .KanseihinCD = txtKanseihinCd.Text.Trim     '完成品名
                .HinCd = txtHinCd.Text.Trim                 '商品名
                .HinNm_Like = txtHinNm.Text.Trim            '商品名
                .Bikou_Like = txtBikou.Text.Trim            '備考
                Select Case True
                    Case radMarkOn.Checked
                        .Mark = enmMark.MarkOn
                    Case radoMarkOff.Checked
                        .Mark = enmMark.MarkOff
                    Case Else
                        .Mark = enmMark.All                 'マーク
                End Select
                .Inpman = txtInpman.Text.Trim               '入力者


                .SokudenPreviewOn = chkSokudenPreviewOn.Checked            '即データプリンタ出力後ﾌﾟﾚﾋﾞｭｰ表示
            End With

            RtnVal = 0

        Catch ex As Exception
            Dim stack As New StackTrace()
            Dim frame As StackFrame = stack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                      & frame.GetMethod.Name
        End Try

        Return RtnVal

    End Function
#End Region

#Region "受注No必須チェック"
    ''' <summary>
    ''' Trims From, then raises To to From when To compares lower at width 9. An empty To pads to
    ''' all spaces and therefore is always raised. For example, From "50" with To "7" gives "
    ''' 50" versus "        7", so To becomes "50".
    ''' </summary>
    Private Sub txtJyuNoFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJyuNoFr.Validated
        txtJyuNoFr.Text = Trim(txtJyuNoFr.Text)
        If txtJyuNoTo.Text.PadLeft(9) < txtJyuNoFr.Text.PadLeft(9) Then
            txtJyuNoTo.Text = txtJyuNoFr.Text
        End If
    End Sub
    Private Sub txtJyuNoTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJyuNoTo.Validated
        ' Only trims. A To value lower than From is not adjusted here and is caught by ErrCheck.
        txtJyuNoTo.Text = Trim(txtJyuNoTo.Text)
    End Sub
#End Region
#Region "伝票日付必須チェック"
    Private Sub txtDenYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenYmdFr.Validated
        With txtDenYmdFr
            With txtDenYmdTo
                ' Inside the inner With, .Text is txtDenYmdTo's text, while From is named
                ' explicitly. An empty To compares lower than any non-empty From, so it is filled
                ' with From.
                If Trim(.Text) < Trim(txtDenYmdFr.Text) Then
                    .Text = txtDenYmdFr.Text
                End If
            End With
        End With
    End Sub
#End Region
#Region "予定日自動セット"
    Private Sub txtYoteiYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYoteiYmdFr.Validated
        With txtYoteiYmdFr
            With txtYoteiYmdTo
                ' Same rule for 予定日: a To that compares lower than From, including an empty To,
                ' takes From's text.
                If Trim(.Text) < Trim(txtYoteiYmdFr.Text) Then
                    .Text = txtYoteiYmdFr.Text
                End If
            End With
        End With
    End Sub
#End Region
#Region "開始日必須チェック"
    Private Sub txtStartYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartYmdFr.Validated
        With txtStartYmdFr
            With txtStartYmdTo
                ' Same rule for 開始日: a To that compares lower than From, including an empty To,
                ' takes From's text.
                If Trim(.Text) < Trim(txtStartYmdFr.Text) Then
                    .Text = txtStartYmdFr.Text
                End If

            End With
        End With
    End Sub
#End Region

#Region "完成日"
    Private Sub txtEndYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndYmdFr.Validated
        With txtEndYmdFr
            With txtEndYmdTo
                ' Same rule for 完成日: a To that compares lower than From, including an empty To,
                ' takes From's text.
                If Trim(.Text) < Trim(txtEndYmdFr.Text) Then
                    .Text = txtEndYmdFr.Text
                End If
            End With
        End With

    End Sub
#End Region

    Private Sub btnKyouyu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKyouyu.Click
        ' Flips the group between expanded and collapsed using the stored state, so every click
        ' alternates the direction.
        DispJoken1(Not m_IsDispJoken1)
    End Sub
    ''' <summary>
    ''' Expands or collapses grpJoken1 between its recorded height and 20. The form and everything
    ''' below the group move by the difference. Moves are relative to the current positions, so
    ''' calls must alternate between True and False. Two calls in the same direction would shift the
    ''' layout twice.
    ''' </summary>
    Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)
        '次の共有条件グループ表示領域   
        Dim WK_grpJoken2_Point As Integer = m_Height_Joken1 - 20

        ' Worked example: with a recorded height of 180 the shift is 160. Expanding grows the form
        ' by 160 and moves grpJoken2, grpJoken3, grpJoken4 and Panel1 down by 160, and collapsing
        ' undoes exactly that.
        If PI_IsDisp Then
            grpJoken1.Height = m_Height_Joken1
            btnKyouyu.Text = "非表示"
            Me.Height += WK_grpJoken2_Point
            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y + WK_grpJoken2_Point)
            grpJoken3.Location = New Point(grpJoken3.Location.X, grpJoken3.Location.Y + WK_grpJoken2_Point)
            grpJoken4.Location = New Point(grpJoken4.Location.X, grpJoken4.Location.Y + WK_grpJoken2_Point)
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y + WK_grpJoken2_Point)
            m_IsDispJoken1 = True
        Else
            ' The group collapses to a height of 20. The 20 subtracted for the shift above matches
            ' this value, so the two must change together.
            grpJoken1.Height = 20
            btnKyouyu.Text = "表示"
            Me.Height -= WK_grpJoken2_Point
            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y - WK_grpJoken2_Point)
            grpJoken3.Location = New Point(grpJoken3.Location.X, grpJoken3.Location.Y - WK_grpJoken2_Point)
            grpJoken4.Location = New Point(grpJoken4.Location.X, grpJoken4.Location.Y - WK_grpJoken2_Point)
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y - WK_grpJoken2_Point)
            m_IsDispJoken1 = False
        End If
    End Sub
End Class
