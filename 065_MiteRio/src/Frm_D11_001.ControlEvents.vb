' Event handlers for the FRM_D11_001 form, covering keys, focus, change tracking and validation of
' its header input fields. Dropdown opening and full-width space both build a synthetic
' KeyEventArgs and call the same per-field KeyDown handler, so F4, Space and the dropdown button
' share one lookup path. txtDenNo and txtJyuNo resolve a typed or picked number into the customer
' fields, lblZeiKbn (through SetZeiKbnText) and m_Target, then move m_Mode forward through
' SubModeEdit_2 or SubModeAdd_2. Lookups clear each field's Modified flag so the Validating
' handlers do not query the same value again. Any field whose Modified flag becomes True enables
' the update button.
Option Explicit On
Option Strict On

Imports FarPoint.Win.SpreadJ
Imports System.ComponentModel
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "クラス定数"
#End Region

#Region "メンバー変数"

#End Region

#Region "コントロール"
#End Region

#Region "frmコード"

    ''' <summary>
    ''' ドロップダウン表示時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles _
            txtDenNo.DropDownOpening,
            txtTokskCd.DropDownOpening,
            txtTanCd.DropDownOpening,
            txtNounyuCd.DropDownOpening,
            txtTekiCd.DropDownOpening,
            txtZeiSum.DropDownOpening,
            txtJyuNo.DropDownOpening

        ' Cancelling stops the control's own dropdown list from opening, so the field's KeyDown
        ' handler decides what happens instead.
        e.Cancel = True

        ' For txtDenNo and txtJyuNo, the KeyDown handler treats F4 the same as Space and opens the
        ' lookup dialog.
        Dim keyE As New KeyEventArgs(Keys.F4)

        ' Dispatch compares control names, so a control added to the Handles list without a
        ' matching Case here does nothing except cancel its dropdown.
        Select Case CType(sender, Control).Name

            Case txtDenNo.Name

                txtDenNo_KeyDown(sender, keyE)

            Case txtJyuNo.Name

                txtJyuNo_KeyDown(sender, keyE)

            Case txtTokskCd.Name

                txtTokskCd_KeyDown(sender, keyE)

            Case txtTanCd.Name

                txtTanCd_KeyDown(sender, keyE)

            Case txtNounyuCd.Name

                txtNounyuCd_KeyDown(sender, keyE)

            Case txtTekiCd.Name

                txtTekiCd_KeyDown(sender, keyE)

            Case txtZeiSum.Name

                txtZeiSum_KeyDown(sender, keyE)

        End Select

    End Sub

    ''' <summary>
    ''' フォーム共通フォーカス時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles _
             txtDenNo.GotFocus,
             txtDenYmd.GotFocus,
             txtSimeYmd.GotFocus,
             txtTokskCd.GotFocus,
             txtTanCd.GotFocus,
             txtGotantou.GotFocus,
             txtNounyuCd.GotFocus,
             txtNounyuNm1.GotFocus,
             txtAdr2.GotFocus,
             txtAdr1.GotFocus,
             txtNounyuNm2.GotFocus,
             txtPostNo.GotFocus,
             txtTelNo.GotFocus,
             txtTikuCd.GotFocus,
             txtTokskTno.GotFocus,
             txtTekiCd.GotFocus,
             txtTekiNm1.GotFocus,
             txtTekiNm2.GotFocus,
             btnMemo.GotFocus,
             txtZeiSum.GotFocus,
             txtKenmei.GotFocus,
             chkKeijoFl.GotFocus,
             txtHaitYmd.GotFocus,
             txtJyuNo.GotFocus,
             pnlGenkakeFl.Enter,
             txtTokskNm2.GotFocus,
             txtTokskNm1.GotFocus,
             btnF5.GotFocus,
             btnF6.GotFocus,
             btnF7.GotFocus,
             btnF8.GotFocus,
             btnF9.GotFocus,
             btnF10.GotFocus,
             btnF11.GotFocus,
             btnF12.GotFocus

        ' The -1, -1 arguments are passed unchanged for every sender. txtDenNo and the other
        ' fields listed here also trigger hdCtl_GotFocus, so both handlers run on focus.
        ShowSetumei(CType(sender, Control).Name, -1, -1)

        ' TypeName matches the exact runtime class name, so a class derived from Ctl_GcColorDate
        ' would not get the selection below.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then
                    ' When the date has a value, focus preselects the two characters that start at
                    ' offset 4, so typing replaces only that part. An empty date keeps the default
                    ' caret.
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If

    End Sub

#Region "見出しのコントロール用イベントハンドラ"
    ''' <summary>
    ''' 見出しフォーカス時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub hdCtl_GotFocus(sender As Object, e As EventArgs) Handles _
            txtDenYmd.GotFocus,
            txtSimeYmd.GotFocus,
            txtTanCd.GotFocus,
            txtGotantou.GotFocus,
            txtNounyuCd.GotFocus,
            txtNounyuNm1.GotFocus,
            txtAdr2.GotFocus,
            txtAdr1.GotFocus,
            txtNounyuNm2.GotFocus,
            txtPostNo.GotFocus,
            txtTelNo.GotFocus,
            txtTikuCd.GotFocus,
            txtTokskTno.GotFocus,
            txtTekiCd.GotFocus,
            txtTekiNm1.GotFocus,
            txtTekiNm2.GotFocus,
            btnMemo.GotFocus,
            txtKenmei.GotFocus,
            chkKeijoFl.GotFocus,
            txtHaitYmd.GotFocus,
            pnlGenkakeFl.Enter

        ' The header group is restored only when it is shown but collapsed to zero height. It
        ' returns to the height saved in m_grpHdHeight, so focusing any header field makes the
        ' group visible again.
        If (grpHd.Visible AndAlso grpHd.Height = 0) Then
            grpHd.Height = m_grpHdHeight
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Modified-flag change handler. It fires when the flag turns on and when it turns off, but
    ''' only turning on has an effect, so lookups that reset Modified to False never disable the
    ''' update button again.
    ''' </summary>
    Private Sub NrmCtl_ModifiedChanged(sender As Object, e As EventArgs) Handles _
            txtDenNo.ModifiedChanged,
            txtDenYmd.ModifiedChanged,
            txtSimeYmd.ModifiedChanged,
            txtTokskCd.ModifiedChanged,
            txtTanCd.ModifiedChanged,
            txtGotantou.ModifiedChanged,
            txtNounyuCd.ModifiedChanged,
            txtNounyuNm1.ModifiedChanged,
            txtAdr2.ModifiedChanged,
            txtAdr1.ModifiedChanged,
            txtNounyuNm2.ModifiedChanged,
            txtPostNo.ModifiedChanged,
            txtTelNo.ModifiedChanged,
            txtTikuCd.ModifiedChanged,
            txtTokskTno.ModifiedChanged,
            txtTekiCd.ModifiedChanged,
            txtTekiNm1.ModifiedChanged,
            txtTekiNm2.ModifiedChanged,
            txtZeiSum.ModifiedChanged,
            txtKenmei.ModifiedChanged,
            txtHaitYmd.ModifiedChanged,
            txtJyuNo.ModifiedChanged,
            txtTokskNm2.ModifiedChanged,
            txtTokskNm1.ModifiedChanged

        Dim blnChanged As Boolean = False

        ' The type name picks which cast reads Modified. A sender of any other type leaves
        ' blnChanged False and is ignored.
        Dim strTypeName As String = TypeName(sender)

        Select Case strTypeName

            Case "Ctl_GcColorText"

                blnChanged = CType(sender, Ctl_GcColorText).Modified

            Case "Ctl_GcColorNum"

                blnChanged = CType(sender, Ctl_GcColorNum).Modified

            Case "Ctl_GcColorDate"

                blnChanged = CType(sender, Ctl_GcColorDate).Modified

            Case "Ctl_GcColorCombo"

                blnChanged = CType(sender, Ctl_GcColorCombo).Modified

            Case "Ctl_GcCdBox"

                blnChanged = CType(sender, Ctl_GcCdBox).Modified

        End Select

        ' Example: typing into txtAdr1 sets Modified to True, this event fires, and the update
        ' button becomes usable.
        If blnChanged Then

            ChangeKosinBtnStateToCanUse()
        End If

    End Sub

    ''' <summary>
    ''' フォーム共通キーダウン時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_KeyDown(sender As Object, e As KeyEventArgs) Handles _
            txtDenYmd.KeyDown,
            txtSimeYmd.KeyDown,
            txtGotantou.KeyDown,
            txtNounyuNm1.KeyDown,
            txtAdr2.KeyDown,
            txtAdr1.KeyDown,
            txtNounyuNm2.KeyDown,
            txtPostNo.KeyDown,
            txtTelNo.KeyDown,
            txtTikuCd.KeyDown,
            txtTokskTno.KeyDown,
            txtTekiNm1.KeyDown,
            txtTekiNm2.KeyDown,
            btnMemo.KeyDown,
            txtZeiSum.KeyDown,
            txtKenmei.KeyDown,
            chkKeijoFl.KeyDown,
            txtHaitYmd.KeyDown,
            radGenkakeFl_Cash.KeyDown,
            radGenkakeFl_Kake.KeyDown,
            txtTokskNm2.KeyDown,
            txtTokskNm1.KeyDown

        ' While a custom dropdown is open, Enter must stay with the list to confirm an item, so
        ' focus is not moved.
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then
            '改良点・変更点：ドロップダウンリストが開いている場合は、当イベントを行わない
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' Not e.Shift makes Enter move forward and Shift+Enter move backward. Setting
                ' Handled stops the control's default Enter handling.
                Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
        End Select
    End Sub

#Region "【KeyPressイベント】"

    ''' <summary>
    ''' Full-width space handler for the lookup-capable fields. It maps the ideographic space typed
    ''' in IME input to the same action as the Space key.
    ''' </summary>
    Private Sub txtNrmCtrl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
            txtTokskCd.KeyPress,
            txtTanCd.KeyPress,
            txtNounyuCd.KeyPress,
            txtTekiCd.KeyPress,
            txtZeiSum.KeyPress,
            txtJyuNo.KeyPress

        ' Only the full-width space is intercepted. Every other character, including the
        ' half-width space, is typed normally.
        If e.KeyChar <> "　" Then Exit Sub

        '全角スペースを押下した場合

        e.Handled = True  '動作仕様は、スペース押下と同じなので、KeyDownイベントを発生する

        ' The KeyDown handlers receive Keys.Space, so for txtDenNo and txtJyuNo this opens the
        ' same lookup dialog as F4.
        Dim keyE As New KeyEventArgs(Keys.Space)  'KeyDown時の動作パターンを兼ねる

        Select Case CType(sender, Control).Name

            Case txtJyuNo.Name

                txtJyuNo_KeyDown(sender, keyE)

            Case txtTokskCd.Name

                txtTokskCd_KeyDown(sender, keyE)

            Case txtTanCd.Name

                txtTanCd_KeyDown(sender, keyE)

            Case txtNounyuCd.Name

                txtNounyuCd_KeyDown(sender, keyE)

            Case txtTekiCd.Name

                txtTekiCd_KeyDown(sender, keyE)

            Case txtZeiSum.Name

                txtZeiSum_KeyDown(sender, keyE)

        End Select

    End Sub

#End Region

#Region "Validateイベント"
    ''' <summary>
    ''' 共通入力コントロールバリデート時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtNrmCtl_Validating(sender As Object, e As CancelEventArgs) Handles _
            txtGotantou.Validating,
            txtNounyuNm1.Validating,
            txtAdr2.Validating,
            txtAdr1.Validating,
            txtNounyuNm2.Validating,
            txtPostNo.Validating,
            txtTelNo.Validating,
            txtTokskTno.Validating,
            txtTekiNm1.Validating,
            txtTekiNm2.Validating,
            txtKenmei.Validating,
            txtTokskNm2.Validating,
            txtTokskNm1.Validating
        ' Leading and trailing white space is removed before the value leaves the field, so an
        ' entry of only spaces becomes an empty string.
        With CType(sender, GcTextBox)
            .Text = .Text.Trim
        End With
    End Sub

#End Region

    ''' <summary>
    ''' 編集不可能かつ先頭空
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles _
            cboEditor_Hinsyu.KeyDown

        ' Skipped while the list is open, so Back and Delete then behave as the dropdown itself
        ' defines.
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then
            '改良点・変更点：ドロップダウンリストが開いている場合は、当イベントを行わない
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete
                ' The key is always marked handled, even when the combo is disabled or read-only,
                ' so it never edits the text directly.
                e.Handled = True        'キー動作を処理済みにする

                With CType(sender, Ctl_GcColorCombo)
                    If .Enabled AndAlso Not .ReadOnly Then

                        '改良点・変更点：先頭行以外が選択されている場合、先頭行を選択する
                        If .SelectedIndex <> 0 Then
                            ' Back or Delete resets the selection to the first item. If index 0 is
                            ' already selected, nothing changes and Modified stays as it was.
                            .SelectedIndex = 0
                            ' Setting the index in code does not mark the combo as changed, so
                            ' Modified is set here explicitly.
                            .Modified = True

                        End If
                    End If
                End With

        End Select

    End Sub

    ''' <summary>
    ''' 伝票番号キーダウン時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtDenNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDenNo.KeyDown

        ' Filled by the lookup dialog. Only the first element is read after a successful return.
        Dim lstUri As New List(Of FK03Uri.gtypFK03Uri)

        Select Case e.KeyCode
            Case Keys.Space, Keys.F4

                ' When the field is read-only the key is left unhandled and nothing else happens.
                If Not txtDenNo.ReadOnly Then
                    e.Handled = True

                    ' A return value of 0 means a row was chosen and lstUri(0) holds it. Any other
                    ' value leaves the fields untouched and clears m_bAutoDenpyoBox.
                    Dim intRet As Integer = FK03Uri.ShowSansyo(Me, lstUri, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse)
                    ' The form is brought back to the top by its window handle after the modal
                    ' lookup closes.
                    FK01.FK01_FncToTopGamen(Me.Handle, "")

                    If intRet = 0 Then
                        txtDenNo.Text = CStr(lstUri(0).DEN_NO)
                        ' Clearing Modified keeps txtDenNo_Validating from re-querying the number
                        ' that was just picked.
                        txtDenNo.Modified = False

                        ' In Add_2 mode only the number itself is copied. The customer fields and
                        ' m_Target keep their current values.
                        If m_Mode <> MyMode.Add_2 Then
                            With lstUri(0)
                                If FK01.gkinoURI_USE_JYUNO Then
                                    txtJyuNo.Text = .JYU_NO
                                    txtJyuNo.Modified = False
                                End If
                                txtTokskCd.Text = .TOKSK_CD
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .TOKSK_NM1
                                txtTokskNm2.Text = .TOKSK_NM2
                                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                            End With

                            With m_Target
                                .DATA_NO = lstUri(0).DATA_NO
                                If FK01.gkinoURI_USE_JYUNO Then
                                    .JDATA_NO = lstUri(0).JDATA_NO
                                End If
                                .GENKAKE_FL = lstUri(0).GENKAKE_FL
                                .TAX_PROC_FL = lstUri(0).TAX_PROC_FL
                                .MEMO = lstUri(0).MEMO
                            End With
                        End If

                        ' Records that the number came from the lookup dialog. A cancelled lookup
                        ' resets it to False.
                        m_bAutoDenpyoBox = True

                        ' A picked number moves Edit_1 to Edit_2 and Delete_1 to Delete_2. Other
                        ' modes are left unchanged.
                        If m_Mode = MyMode.Edit_1 Then
                            SubModeEdit_2(MyMode.Edit_2)
                        ElseIf m_Mode = MyMode.Delete_1 Then
                            SubModeEdit_2(MyMode.Delete_2)
                        End If
                    Else
                        m_bAutoDenpyoBox = False
                    End If
                End If

            Case Keys.Enter

                ' Enter resolves the number only in Edit_1 and Delete_1 mode. In every other mode
                ' it just moves focus.
                Select Case m_Mode
                    Case MyMode.Edit_1, MyMode.Delete_1
                        e.Handled = True

                        ' Runs the same lookup as leaving the field. Passing Nothing is possible
                        ' because the handler never reads e, and it clears the field when the
                        ' number does not match a row.
                        txtDenNo_Validating(sender, Nothing)

                        ' If the field is still empty after validation, the lookup dialog is
                        ' opened so the user can choose a slip.
                        If Trim(txtDenNo.Text) = "" Then
                            Dim intRet As Integer = FK03Uri.ShowSansyo(Me, lstUri, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse)
                            FK01.FK01_FncToTopGamen(Me.Handle, "")

                            If intRet = 0 Then
                                With lstUri(0)
                                    txtDenNo.Text = CStr(.DEN_NO)
                                    txtDenNo.Modified = False
                                    If FK01.gkinoURI_USE_JYUNO Then
                                        txtJyuNo.Text = .JYU_NO
                                        txtJyuNo.Modified = False
                                    End If
                                    txtTokskCd.Text = .TOKSK_CD
                                    txtTokskCd.Modified = False
                                    txtTokskNm1.Text = .TOKSK_NM1
                                    txtTokskNm2.Text = .TOKSK_NM2
                                    SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                                End With

                                With m_Target
                                    .DATA_NO = lstUri(0).DATA_NO
                                    If FK01.gkinoURI_USE_JYUNO Then
                                        .JDATA_NO = lstUri(0).JDATA_NO
                                    End If
                                    .GENKAKE_FL = lstUri(0).GENKAKE_FL
                                    .TAX_PROC_FL = lstUri(0).TAX_PROC_FL
                                    .MEMO = lstUri(0).MEMO
                                End With

                                m_bAutoDenpyoBox = True
                            Else
                                m_bAutoDenpyoBox = False
                            End If
                        End If

                        ' The mode advances only when a number is present, whether it was typed
                        ' and validated or picked. A cancelled dialog on an empty field leaves the
                        ' mode unchanged.
                        If Trim(txtDenNo.Text) <> "" Then
                            If m_Mode = MyMode.Edit_1 Then
                                SubModeEdit_2(MyMode.Edit_2)
                            Else
                                SubModeEdit_2(MyMode.Delete_2)
                            End If
                        End If

                    Case Else
                        e.Handled = True
                        ' Same Enter behaviour as NrmCtl_KeyDown, which this field is not wired
                        ' to.
                        Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' 伝票番号バリデート時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtDenNo_Validating(sender As Object, e As CancelEventArgs) Handles txtDenNo.Validating

        Dim strMsg As String = ""
        Dim intRet As Integer
        Dim lstUriHd As New List(Of CLS_D11_Uri.gtypUriHd)

        ' Only user edits are validated. Values set by lookups have Modified cleared, so they skip
        ' the query.
        If txtDenNo.Modified Then

            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Delete_1

                    ' Both range bounds get the same text, making this an exact-number query. The
                    ' ordering puts the newest DEN_YMD first, then the highest DATA_NO.
                    If txtDenNo.Text <> "" Then
                        With m_clsUri.m_Joken
                            .Initialize()
                            .DenNo_Fr = txtDenNo.Text
                            .DenNo_To = txtDenNo.Text
                            .OrderBy = "D11.DEN_YMD DESC, D11.DATA_NO DESC"
                        End With

                        ' A result of 0 means at least one row was found. Any other code clears
                        ' the header, and strMsg is shown unless the code is 15.
                        intRet = m_clsUri.GetDenpyoLst(lstUriHd, strMsg, True)

                        If intRet = 0 Then
                            Dim intIdx As Integer = 0
                            ' With more than one match, ShowSansyoForDenNo is used to pick the
                            ' row. With exactly one match, intIdx stays 0, which is the newest row
                            ' by the ordering above.
                            If lstUriHd.Count > 1 Then
                                ShowSansyoForDenNo(lstUriHd, intIdx)
                            End If

                            With lstUriHd(intIdx)
                                ' The text is rewritten from the row's DEN_NO, so what is
                                ' displayed is the stored number, not what was typed.
                                txtDenNo.Text = CStr(.DEN_NO)
                                If FK01.gkinoURI_USE_JYUNO Then
                                    txtJyuNo.Text = .JYU_NO
                                    txtJyuNo.Modified = False
                                End If
                                txtTokskCd.Text = .TOKSK_CD
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .TOKSK_NM1
                                txtTokskNm2.Text = .TOKSK_NM2
                                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                            End With

                            With m_Target
                                .DATA_NO = lstUriHd(intIdx).DATA_NO
                                If FK01.gkinoURI_USE_JYUNO Then
                                    .JDATA_NO = lstUriHd(intIdx).JDATA_NO
                                End If
                                .GENKAKE_FL = lstUriHd(intIdx).GENKAKE_FL
                                .TAX_PROC_FL = lstUriHd(intIdx).TAX_PROC_FL
                                .MEMO = lstUriHd(intIdx).MEMO
                            End With
                        Else
                            ' On failure every dependent header field and m_Target are reset, so
                            ' no stale customer stays paired with an empty number.
                            txtDenNo.Text = ""
                            txtJyuNo.Text = ""
                            txtJyuNo.Modified = False
                            txtTokskCd.Text = ""
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = ""
                            txtTokskNm2.Text = ""
                            lblZeiKbn.Text = ""
                            m_Target.Initialize()

                            If intRet <> 15 Then
                                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    Else
                        ' An emptied number clears the same fields as a failed lookup, but without
                        ' any message.
                        txtDenNo.Text = ""
                        txtJyuNo.Text = ""
                        txtJyuNo.Modified = False
                        txtTokskCd.Text = ""
                        txtTokskCd.Modified = False
                        txtTokskNm1.Text = ""
                        txtTokskNm2.Text = ""
                        lblZeiKbn.Text = ""
                        m_Target.Initialize()
                    End If

                ' In modes other than Edit_1 and Delete_1 no lookup is done. The text is only
                ' trimmed.
                Case Else
                    With txtDenNo
                        .Text = .Text.Trim
                    End With
            End Select

            ' Cleared in every branch, so leaving the field again without editing does not repeat
            ' the query.
            txtDenNo.Modified = False
        End If

    End Sub

    ''' <summary>
    ''' 受注番号キーダウン時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtJyuNo.KeyDown

        ' Filled by the order lookup dialog. Only element 0 is read after it returns 0.
        Dim lstJyu As New List(Of OrderLookup.OrderRecord)

        Select Case e.KeyCode
            Case Keys.Space, Keys.F4

                ' A read-only field exits without marking the key handled.
                If txtJyuNo.ReadOnly Then Exit Sub

                e.Handled = True

                ' The permission flag passed to the dialog is True only when both
                ' FK01_Kengen_CanUse and FK01_Kengen_CanSyokai are true for m_nKyokaKbn_JyuDsp.
                Dim intRet As Integer = OrderLookup.ShowSansyo(Me, lstJyu, OrderLookup.genmFK03InitialCond_SyukkaFl.Mi, False, FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp), OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False)
                FK01.FK01_FncToTopGamen(Me.Handle, "")

                ' Any nonzero result means the dialog was cancelled, and the form keeps its
                ' current fields and mode.
                If intRet <> 0 Then Exit Sub

                With lstJyu(0)
                    txtJyuNo.Text = .JYU_NO
                    txtJyuNo.Modified = False
                    txtTokskCd.Text = .TOKSK_CD
                    txtTokskCd.Modified = False
                    txtTokskNm1.Text = .TOKSK_NM1
                    txtTokskNm2.Text = .TOKSK_NM2
                    SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                End With

                With m_Target
                    .JDATA_NO = lstJyu(0).JDATA_NO
                    .GENKAKE_FL = lstJyu(0).GENKAKE_FL
                    .TAX_PROC_FL = lstJyu(0).TAX_PROC_FL
                End With

                ' Once an order is chosen, the customer code comes from that order and is locked
                ' against editing.
                txtTokskCd.ReadOnly = True

                ' A successful pick by Space or F4 calls SubModeAdd_2 in whatever mode the form is
                ' in.
                SubModeAdd_2()

            Case Keys.Enter

                ' Outside Add_1, Enter skips validation and lookup and only moves focus in the
                ' block below.
                If m_Mode = MyMode.Add_1 Then
                    txtJyuNo_Validating(sender, Nothing)

                    ' When the order number is required and the field is blank after validation,
                    ' the lookup dialog opens instead of focus moving on.
                    If FK01.gkinoURI_HISSU_JYUNO And Trim(txtJyuNo.Text) = "" Then
                        e.Handled = True

                        Dim intRet As Integer = OrderLookup.ShowSansyo(Me, lstJyu, OrderLookup.genmFK03InitialCond_SyukkaFl.Mi, False, FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp), OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False)
                        FK01.FK01_FncToTopGamen(Me.Handle, "")

                        If intRet = 0 Then
                            With lstJyu(0)
                                txtJyuNo.Text = .JYU_NO
                                txtJyuNo.Modified = False
                                txtTokskCd.Text = .TOKSK_CD
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .TOKSK_NM1
                                txtTokskNm2.Text = .TOKSK_NM2
                                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                            End With

                            With m_Target
                                .JDATA_NO = lstJyu(0).JDATA_NO
                                .GENKAKE_FL = lstJyu(0).GENKAKE_FL
                                .TAX_PROC_FL = lstJyu(0).TAX_PROC_FL
                            End With
                        End If
                    End If

                    ' Any order number present after validation or lookup moves the form to Add_2
                    ' and consumes the key.
                    If Trim(txtJyuNo.Text) <> "" Then
                        e.Handled = True
                        SubModeAdd_2()
                    End If
                End If

                ' Reached when no lookup step consumed the key. Example: in Add_1 with an optional
                ' order number and an empty field, Enter just moves to the next control.
                If Not e.Handled Then
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' 受注番号変更時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtJyuNo_TextChanged(sender As Object, e As EventArgs) Handles txtJyuNo.TextChanged

        ' This applies only in Add_1 when the order number is optional. Example: a blank or
        ' all-space order number unlocks txtTokskCd, and any text locks it.
        If m_Mode = MyMode.Add_1 AndAlso Not FK01.gkinoURI_HISSU_JYUNO Then
            If Trim(txtJyuNo.Text) = "" Then
                txtTokskCd.ReadOnly = False
            Else
                txtTokskCd.ReadOnly = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' 受注番号バリデート時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtJyuNo_Validating(sender As Object, e As CancelEventArgs) Handles txtJyuNo.Validating

        Dim strMsg As String = ""
        Dim intRet As Integer
        Dim lstJyuHd As New List(Of CLS_D06_Jyu.gtypJyuHd)

        ' Only user edits trigger the query. Values filled by the lookup have Modified cleared
        ' beforehand.
        If txtJyuNo.Modified Then

            ' In modes other than Add_1, an edited order number is not resolved here, and only its
            ' Modified flag is cleared below.
            If m_Mode = MyMode.Add_1 Then

                If txtJyuNo.Text <> "" Then
                    With m_clsJyu.m_Joken
                        .Initialize()
                        ' Exact-number query. The newest DEN_YMD and then the highest JDATA_NO
                        ' come first, so index 0 is used when only one row matches.
                        .JyuNo_Fr = txtJyuNo.Text
                        .JyuNo_To = txtJyuNo.Text
                        .OrderBy = "JH.DEN_YMD DESC, JH.JDATA_NO DESC"
                    End With

                    intRet = m_clsJyu.GetDenpyoLst(lstJyuHd, strMsg, True)

                    If intRet = 0 Then
                        Dim intIdx As Integer = 0
                        If lstJyuHd.Count > 1 Then
                            ' With several rows sharing the number, ShowSansyoForJyuNo chooses
                            ' which one intIdx points to.
                            ShowSansyoForJyuNo(lstJyuHd, intIdx)
                        End If

                        With lstJyuHd(intIdx)
                            txtJyuNo.Text = .JYU_NO
                            txtTokskCd.Text = .TOKSK_CD
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = .TOKSK_NM1
                            txtTokskNm2.Text = .TOKSK_NM2
                            SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                        End With

                        With m_Target
                            .JDATA_NO = lstJyuHd(intIdx).JDATA_NO
                            .GENKAKE_FL = lstJyuHd(intIdx).GENKAKE_FL
                            .TAX_PROC_FL = lstJyuHd(intIdx).TAX_PROC_FL
                        End With
                    Else
                        ' On failure the order number, customer fields, tax label and m_Target are
                        ' all cleared. strMsg is shown unless the result code is 15.
                        txtJyuNo.Text = ""
                        txtTokskCd.Text = ""
                        txtTokskCd.Modified = False
                        txtTokskNm1.Text = ""
                        txtTokskNm2.Text = ""
                        lblZeiKbn.Text = ""
                        m_Target.Initialize()

                        If intRet <> 15 Then
                            MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                Else
                    ' Clearing the number resets only m_Target.JDATA_NO. The customer fields and
                    ' the other m_Target values stay as they were.
                    txtJyuNo.Text = ""
                    m_Target.JDATA_NO = 0
                End If
            End If

            ' Cleared after every path, including the one that rewrites the text, so the value is
            ' not checked again until the user edits it.
            txtJyuNo.Modified = False
        End If

    End Sub

#End Region

End Class
