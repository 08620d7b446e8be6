' Handles the keyboard, focus and validation events of the order entry screen's header fields, and
' moves the form between its modes from those fields. The order number, quote number and customer
' code fields each get their value either by typing and validating or through a lookup window.
' Space, F4, a full-width space or the drop-down button all open that lookup, because they are
' routed into the same KeyDown handlers with a synthetic key. A successful lookup fills the
' related header fields and copies record numbers and flags into m_Target. It then advances the
' form through SubModeEdit_2 or SubModeAdd_2. Closing asks for confirmation in the entry modes,
' then logs, ends the order lookup and writes window geometry and optional grid column widths to
' the program's ini file.
Imports System.ComponentModel
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    '   画面制御項目
    Private Const C_GAMEN_NAME As String = "受注入力"

    '   データグリッド項目の保存

    '   呼出元

    '   マスタ関連

    '   DDT-761 2023/11/06

    Private Sub OrderInputForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The discard confirmation appears only in Add2 and Edit3, and only while btnF5 is
        ' enabled. Answering anything but Yes cancels the close and skips all the shutdown steps
        ' below.
        Select Case m_Mode
            Case MyMode.Add2, MyMode.Edit3
                If btnF5.Enabled AndAlso MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                    e.Cancel = True
                    Exit Sub
                End If
        End Select

        ' The Catch block is empty, so an exception in any step still lets the form close, but the
        ' steps after it are not run.
        Try
            FK01.FK01_WriteOpeLog("終了", "")
            OrderLookup.EndSansyo()

            ' Every value is stored under a section named after the form (Me.Name). WindowState is
            ' written as its integer enum value, and position and size as pixel numbers.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            ' Widths are appended with a comma after each, so three columns of 80, 120 and 60 are
            ' stored as "80,120,60," ending in a comma.
            If m_saveSpdWidth Then
                Dim sWidth As String = ""
                For i As Integer = 0 To DetailSpread.ActiveSheet.ColumnCount - 1
                    sWidth = sWidth & CStr(DetailSpread.ActiveSheet.Columns(i).Width) & ","
                Next
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", sWidth)
            End If

            ' A nonzero caller handle means the form was opened from another window, which is
            ' brought back to the front as this one closes.
            If m_Yobidasimoto_Handle <> 0 Then
                FK01.FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The editors' own drop-down is cancelled and replaced by the lookup that F4 opens. The
    ''' matching KeyDown handler is called with a synthetic F4 key, and the sender is matched by
    ''' control name.
    ''' </summary>
    Private Sub NrmCtrl_DropDownOpening(ByVal sender As Object, ByVal e As DropDownOpeningEventArgs) Handles txtTokskCd.DropDownOpening, txtTanCd.DropDownOpening, txtNounyuCd.DropDownOpening, txtTekiCd.DropDownOpening, txtZeiSum.DropDownOpening, OrderNoEditor.DropDownOpening, txtMitNo.DropDownOpening
        e.Cancel = True
        Dim kea As New KeyEventArgs(Keys.F4)
        Select Case CType(sender, Control).Name
            Case OrderNoEditor.Name
                txtJyuNo_KeyDown(sender, kea)
            Case txtMitNo.Name
                txtMitNo_KeyDown(sender, kea)
            Case txtTokskCd.Name
                txtTokskCd_KeyDown(sender, kea)
            Case txtTanCd.Name
                txtTanCd_KeyDown(sender, kea)
            Case txtNounyuCd.Name
                txtNounyuCd_KeyDown(sender, kea)
            Case txtTekiCd.Name
                txtTekiCd_KeyDown(sender, kea)
            Case txtZeiSum.Name
                txtZeiSum_KeyDown(sender, kea)
        End Select
    End Sub

    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtDenYmd.GotFocus, txtNoukiYmd.GotFocus, txtTokskCd.GotFocus, txtTanCd.GotFocus, _
            txtGotantou.GotFocus, txtNounyuCd.GotFocus, txtNounyuNm1.GotFocus, txtAdr2.GotFocus, txtAdr1.GotFocus, txtNounyuNm2.GotFocus, _
            txtPostNo.GotFocus, txtTelNo.GotFocus, txtTikuCd.GotFocus, txtTokskTno.GotFocus, txtTekiCd.GotFocus, txtTekiNm1.GotFocus, _
            txtTekiNm2.GotFocus, btnMemo.GotFocus, txtZeiSum.GotFocus, txtKenmei.GotFocus, pnlGenkakeFl.Enter, txtTokskNm2.GotFocus, _
            txtTokskNm1.GotFocus, OrderNoEditor.GotFocus, txtMitNo.GotFocus, lblFilePath.GotFocus, chkDenchoUpload.GotFocus, _
            btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus
        ' The -1, -1 arguments are passed through unchanged for every control in this list.
        ShowSetumei(CType(sender, Control).Name, -1, -1)
        ' For a date editor that holds a value, the two characters starting at zero-based position
        ' 4 are preselected when it gets focus.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    Private Sub hdCtl_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtDenYmd.GotFocus, txtNoukiYmd.GotFocus, txtTanCd.GotFocus, _
            txtGotantou.GotFocus, txtNounyuCd.GotFocus, txtNounyuNm1.GotFocus, txtAdr2.GotFocus, txtAdr1.GotFocus, txtNounyuNm2.GotFocus, _
            txtPostNo.GotFocus, txtTelNo.GotFocus, txtTikuCd.GotFocus, txtTokskTno.GotFocus, txtTekiCd.GotFocus, txtTekiNm1.GotFocus, _
            txtTekiNm2.GotFocus, btnMemo.GotFocus, txtKenmei.GotFocus, pnlGenkakeFl.Enter
        ' If the header group is visible but collapsed to zero height, it is restored to the saved
        ' m_grpHdHeight. This way a field inside it that receives focus is shown again.
        If grpHd.Visible AndAlso grpHd.Height = 0 Then
            grpHd.Height = m_grpHdHeight
        End If
    End Sub

    Private Sub NrmCtl_ModifiedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDenYmd.ModifiedChanged, txtNoukiYmd.ModifiedChanged, _
            txtTokskCd.ModifiedChanged, txtTanCd.ModifiedChanged, txtGotantou.ModifiedChanged, txtNounyuCd.ModifiedChanged, _
            txtNounyuNm1.ModifiedChanged, txtAdr2.ModifiedChanged, txtAdr1.ModifiedChanged, txtNounyuNm2.ModifiedChanged, _
            txtPostNo.ModifiedChanged, txtTelNo.ModifiedChanged, txtTikuCd.ModifiedChanged, txtTokskTno.ModifiedChanged, _
            txtTekiCd.ModifiedChanged, txtTekiNm1.ModifiedChanged, txtTekiNm2.ModifiedChanged, txtZeiSum.ModifiedChanged, _
            txtKenmei.ModifiedChanged, txtTokskNm2.ModifiedChanged, txtTokskNm1.ModifiedChanged, OrderNoEditor.ModifiedChanged, _
            txtMitNo.ModifiedChanged
        ' Each custom editor type has its own Modified property, so the sender is cast according
        ' to its runtime type name. Any type not listed leaves bModified False.
        Dim bModified As Boolean = False
        Select Case TypeName(sender)
            Case "Ctl_GcColorText"
                bModified = CType(sender, Ctl_GcColorText).Modified
            Case "Ctl_GcColorNum"
                bModified = CType(sender, Ctl_GcColorNum).Modified
            Case "Ctl_GcColorDate"
                bModified = CType(sender, Ctl_GcColorDate).Modified
            Case "Ctl_GcColorCombo"
                bModified = CType(sender, Ctl_GcColorCombo).Modified
            Case "Ctl_GcCdBox"
                bModified = CType(sender, Ctl_GcCdBox).Modified
        End Select
        ' Only a change to modified acts here. A change back to unmodified does nothing, so this
        ' handler never disables the update buttons.
        If bModified Then
            ChangeKosinBtnStateToCanUse()
        End If
    End Sub

    Private Sub NrmCtl_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtDenYmd.KeyDown, txtNoukiYmd.KeyDown, txtGotantou.KeyDown, _
            txtNounyuNm1.KeyDown, txtAdr2.KeyDown, txtAdr1.KeyDown, txtNounyuNm2.KeyDown, txtPostNo.KeyDown, txtTelNo.KeyDown, _
            txtTikuCd.KeyDown, txtTokskTno.KeyDown, txtTekiNm1.KeyDown, txtTekiNm2.KeyDown, btnMemo.KeyDown, txtZeiSum.KeyDown, _
            txtKenmei.KeyDown, radGenkakeFl_Cash.KeyDown, radGenkakeFl_Kake.KeyDown, txtTokskNm2.KeyDown, txtTokskNm1.KeyDown, _
            chkDenchoUpload.KeyDown
        ' While the control's drop-down list is open, Enter is left to the list. Otherwise Enter
        ' moves focus forward and Shift+Enter moves it backward.
        If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
            End Select
        End If
    End Sub

    Private Sub txtNrmCtrl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtTokskCd.KeyPress, txtTanCd.KeyPress, _
            txtNounyuCd.KeyPress, txtTekiCd.KeyPress, txtZeiSum.KeyPress, txtMitNo.KeyPress
        ' A full-width space typed into a code field is treated like the Space key. The character
        ' is discarded and the field's KeyDown handler opens its lookup.
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True
            Dim kea As New KeyEventArgs(Keys.Space)
            Select Case CType(sender, Control).Name
                Case OrderNoEditor.Name
                    txtJyuNo_KeyDown(sender, kea)
                Case txtMitNo.Name
                    txtMitNo_KeyDown(sender, kea)
                Case txtTokskCd.Name
                    txtTokskCd_KeyDown(sender, kea)
                Case txtTanCd.Name
                    txtTanCd_KeyDown(sender, kea)
                Case txtNounyuCd.Name
                    txtNounyuCd_KeyDown(sender, kea)
                Case txtTekiCd.Name
                    txtTekiCd_KeyDown(sender, kea)
                Case txtZeiSum.Name
                    txtZeiSum_KeyDown(sender, kea)
            End Select
        End If
    End Sub

    Private Sub txtNrmCtl_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtGotantou.Validating, txtNounyuNm1.Validating, _
            txtAdr2.Validating, txtAdr1.Validating, txtNounyuNm2.Validating, txtPostNo.Validating, txtTelNo.Validating, _
            txtTokskTno.Validating, txtTekiNm1.Validating, txtTekiNm2.Validating, txtKenmei.Validating, txtTokskNm2.Validating, _
            txtTokskNm1.Validating
        ' Trims leading and trailing blanks when the field is left. The cast requires every listed
        ' control to be a GcTextBox.
        Dim txt As GcTextBox = CType(sender, GcTextBox)
        txt.Text = txt.Text.Trim()
    End Sub

    Private Sub cboUnEditableFirstBlank_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboEditor_Hinsyu.KeyDown
        ' Backspace and Delete reset the combo to its first item (index 0) and mark it modified
        ' instead of editing text. Nothing changes if the combo is disabled, read-only or already
        ' on index 0.
        If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then
            Select Case e.KeyCode
                Case Keys.Back, Keys.Delete
                    e.Handled = True
                    With CType(sender, Ctl_GcColorCombo)
                        If .Enabled AndAlso Not .ReadOnly AndAlso .SelectedIndex <> 0 Then
                            .SelectedIndex = 0
                            .Modified = True
                        End If
                    End With
            End Select
        End If
    End Sub

    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles OrderNoEditor.KeyDown
        Dim lst As New List(Of OrderLookup.OrderRecord)

        Select Case e.KeyCode
            Case Keys.Enter
                ' In Edit2 and Delete2, Enter first validates the typed number. If the field is
                ' still blank, the order lookup opens.
                Select Case m_Mode
                    Case MyMode.Edit2, MyMode.Delete2
                        e.Handled = True
                        ' Validating is called directly because KeyDown runs before the control
                        ' loses focus. Passing Nothing for e is possible because
                        ' txtJyuNo_Validating never reads e.
                        txtJyuNo_Validating(sender, Nothing)
                        If Trim(OrderNoEditor.Text) = "" Then
                            ' A return value of 0 is treated as a selection, and lst(0) holds the
                            ' chosen order record.
                            Dim nRet As Integer = OrderLookup.ShowSansyo(Me, lst, OrderLookup.genmFK03InitialCond_SyukkaFl.Any, False, False, OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False)
                            FK01.FK01_FncToTopGamen(Me.Handle, "")
                            If nRet = 0 Then
                                With lst(0)
                                    OrderNoEditor.Text = .JYU_NO
                                    ' Modified is reset so the later Validating event does not
                                    ' search for the same number again.
                                    OrderNoEditor.Modified = False
                                    txtMitNo.Text = .MIT_NO
                                    txtMitNo.Modified = False
                                    txtTokskCd.Text = .TOKSK_CD
                                    txtTokskCd.Modified = False
                                    txtTokskNm1.Text = .TOKSK_NM1
                                    txtTokskNm2.Text = .TOKSK_NM2
                                End With
                                With m_Target
                                    .JDATA_NO = lst(0).JDATA_NO
                                    .MDATA_NO = lst(0).MDATA_NO
                                    .GENKAKE_FL = lst(0).GENKAKE_FL
                                    .TAX_PROC_FL = lst(0).TAX_PROC_FL
                                    .MEMO = lst(0).MEMO
                                End With
                                ' m_bAutoDenpyoBox records whether the last lookup produced a
                                ' selection: True on success, False on cancel.
                                m_bAutoDenpyoBox = True
                            Else
                                m_bAutoDenpyoBox = False
                            End If
                        End If
                        ' A number resolved by validation or picked from the lookup advances Edit2
                        ' to Edit3 and Delete2 to Delete_2. A failed validation clears the field,
                        ' so the mode stays unchanged.
                        If Trim(OrderNoEditor.Text) <> "" Then
                            If m_Mode = MyMode.Edit2 Then
                                SubModeEdit_2(MyMode.Edit3)
                            Else
                                SubModeEdit_2(MyMode.Delete_2)
                            End If
                        End If
                    ' In every other mode, Enter only moves focus like a normal field.
                    Case Else
                        e.Handled = True
                        Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End Select

            Case Keys.Space, Keys.F4
                ' Space and F4 open the lookup in any mode while the field is editable, and
                ' e.Handled stops a space from being typed. The mode advances only from Edit2 or
                ' Delete2.
                If Not OrderNoEditor.ReadOnly Then
                    e.Handled = True
                    Dim nRet As Integer = OrderLookup.ShowSansyo(Me, lst, OrderLookup.genmFK03InitialCond_SyukkaFl.Any, False, False, OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False)
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    If nRet = 0 Then
                        OrderNoEditor.Text = lst(0).JYU_NO
                        OrderNoEditor.Modified = False
                        With lst(0)
                            txtMitNo.Text = .MIT_NO
                            txtMitNo.Modified = False
                            txtTokskCd.Text = .TOKSK_CD
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = .TOKSK_NM1
                            txtTokskNm2.Text = .TOKSK_NM2
                        End With
                        With m_Target
                            .JDATA_NO = lst(0).JDATA_NO
                            .MDATA_NO = lst(0).MDATA_NO
                            .GENKAKE_FL = lst(0).GENKAKE_FL
                            .TAX_PROC_FL = lst(0).TAX_PROC_FL
                            .MEMO = lst(0).MEMO
                        End With
                        m_bAutoDenpyoBox = True
                        If m_Mode = MyMode.Edit2 Then
                            SubModeEdit_2(MyMode.Edit3)
                        ElseIf m_Mode = MyMode.Delete2 Then
                            SubModeEdit_2(MyMode.Delete_2)
                        End If
                    Else
                        m_bAutoDenpyoBox = False
                    End If
                End If
        End Select
    End Sub

    Private Sub txtJyuNo_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles OrderNoEditor.Validating
        Dim sMsg As String = ""
        Dim nRet As Integer
        Dim lst As New List(Of CLS_D06_Jyu.gtypJyuHd)

        ' A lookup runs only for a user edit. Code that fills the field sets Modified to False,
        ' which prevents a second search.
        If OrderNoEditor.Modified Then
            Select Case m_Mode
                Case MyMode.Edit2, MyMode.Delete2
                    If OrderNoEditor.Text <> "" Then
                        ' The condition is a one-number range (from equals to), sorted newest
                        ' voucher date first, then by JDATA_NO descending. When several vouchers
                        ' share a number, row 0 is the most recent.
                        With _orderData.m_Joken
                            .Initialize()
                            .JyuNo_Fr = OrderNoEditor.Text
                            .JyuNo_To = OrderNoEditor.Text
                            .OrderBy = "JH.DEN_YMD DESC, JH.JDATA_NO DESC"
                        End With
                        nRet = _orderData.GetDenpyoLst(lst, sMsg, True)
                        If nRet = 0 Then
                            Dim idx As Integer = 0
                            ' With more than one match, idx is passed to ShowSansyoForJyuNo to
                            ' pick the row used below. With exactly one match, row 0 is used.
                            If lst.Count > 1 Then
                                ShowSansyoForJyuNo(lst, idx)
                            End If
                            With lst(idx)
                                OrderNoEditor.Text = .JYU_NO
                                txtMitNo.Text = .MIT_NO
                                txtMitNo.Modified = False
                                txtTokskCd.Text = .TOKSK_CD
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .TOKSK_NM1
                                txtTokskNm2.Text = .TOKSK_NM2
                            End With
                            With m_Target
                                .JDATA_NO = lst(idx).JDATA_NO
                                .MDATA_NO = lst(idx).MDATA_NO
                                .GENKAKE_FL = lst(idx).GENKAKE_FL
                                .TAX_PROC_FL = lst(idx).TAX_PROC_FL
                                .MEMO = lst(idx).MEMO
                            End With
                        Else
                            ' On any nonzero result, the order and customer fields are cleared and
                            ' m_Target is reset. The message box appears only when the result is
                            ' not 15.
                            OrderNoEditor.Text = ""
                            txtMitNo.Text = ""
                            txtMitNo.Modified = False
                            txtTokskCd.Text = ""
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = ""
                            txtTokskNm2.Text = ""
                            m_Target.Initialize()
                            If nRet <> 15 Then
                                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    Else
                        ' A blank order number clears the same related fields and the target,
                        ' without a query.
                        OrderNoEditor.Text = ""
                        txtMitNo.Text = ""
                        txtMitNo.Modified = False
                        txtTokskCd.Text = ""
                        txtTokskCd.Modified = False
                        txtTokskNm1.Text = ""
                        txtTokskNm2.Text = ""
                        m_Target.Initialize()
                    End If
                Case Else
                    ' In other modes, the number is only trimmed and no lookup is made.
                    OrderNoEditor.Text = OrderNoEditor.Text.Trim()
            End Select
            ' Resetting Modified here means leaving the field again without editing does not query
            ' a second time.
            OrderNoEditor.Modified = False
        End If
    End Sub

    Private Sub txtMitNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtMitNo.KeyDown
        Dim lst As New List(Of FK03Mit.gtypFK03Mit)

        Select Case e.KeyCode
            Case Keys.Enter
                ' In AddNew, a quote number that is still nonblank after validation moves the form
                ' into the add step. Otherwise, and in other modes, Enter just moves focus.
                If m_Mode = MyMode.AddNew Then
                    txtMitNo_Validating(sender, Nothing)
                    If Trim(txtMitNo.Text) <> "" Then
                        e.Handled = True
                        SubModeAdd_2()
                    End If
                End If
                If Not e.Handled Then
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If

            Case Keys.Space, Keys.F4
                If Not txtMitNo.ReadOnly Then
                    e.Handled = True
                    ' The state and approval filters are literal bit values cast to the lookup's
                    ' flag enums. The sixth argument is True only when both FK01_Kengen_CanUse and
                    ' FK01_Kengen_CanSyokai return True for m_nKyokaKbn_MitDsp.
                    Dim nRet As Integer = FK03Mit.ShowSansyo(Me, lst, CType(130, FK03Mit.genmFK03MitStateBit), FK03Mit.genmFK03InitialCond_JyuRelayFl.Nasi, False, FK01.FK01_Kengen_CanUse(m_nKyokaKbn_MitDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_MitDsp), FK03Mit.genmFK03MitInitialCond_LogData.OutOfUse, CType(144, FK03Mit.genmFK03MitApprovalStateBit))
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    If nRet = 0 Then
                        With lst(0)
                            txtMitNo.Text = .MIT_NO
                            txtMitNo.Modified = False
                            txtTokskCd.Text = .TOKSK_CD
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = .TOKSK_NM1
                            txtTokskNm2.Text = .TOKSK_NM2
                            ' The tax text is set with FKDef.genmGenKakeFl.Kake fixed and the
                            ' quote's own TAX_PROC_FL.
                            SetZeiKbnText(FKDef.genmGenKakeFl.Kake, .TAX_PROC_FL)
                        End With
                        With m_Target
                            .MDATA_NO = lst(0).MDATA_NO
                            .TAX_PROC_FL = lst(0).TAX_PROC_FL
                        End With
                        ' The customer code is locked because it now comes from the quote.
                        ' SubModeAdd_2 then runs in whatever mode the form is in.
                        txtTokskCd.ReadOnly = True
                        SubModeAdd_2()
                    End If
                End If
        End Select
    End Sub

    Private Sub txtMitNo_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtMitNo.TextChanged
        ' In AddNew, the customer code is editable only while the quote number is blank. Each
        ' typed or cleared character toggles it, and other modes leave ReadOnly alone.
        If m_Mode = MyMode.AddNew Then
            If Trim(txtMitNo.Text) = "" Then
                txtTokskCd.ReadOnly = False
            Else
                txtTokskCd.ReadOnly = True
            End If
        End If
    End Sub

    Private Sub txtMitNo_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtMitNo.Validating
        Dim sMsg As String = ""
        Dim nRet As Integer
        Dim lst As New List(Of CLS_D01_Mit.gtypMitHd)

        ' The search mirrors the order number validation: it uses a one-number range sorted newest
        ' first, and a chooser appears only for more than one match. It runs only in AddNew.
        If txtMitNo.Modified Then
            If m_Mode = MyMode.AddNew Then
                If txtMitNo.Text <> "" Then
                    With _quoteData.m_Joken
                        .Initialize()
                        .MitNo_Fr = txtMitNo.Text
                        .MitNo_To = txtMitNo.Text
                        .OrderBy = "MH.DEN_YMD DESC, MH.MDATA_NO DESC"
                    End With
                    nRet = _quoteData.GetDenpyoLst(lst, sMsg, True)
                    If nRet = 0 Then
                        Dim idx As Integer = 0
                        If lst.Count > 1 Then
                            ShowSansyoForMitNo(lst, idx)
                        End If
                        With lst(idx)
                            ' Setting the quote number raises TextChanged, which makes the
                            ' customer code read-only for the quote just found.
                            txtMitNo.Text = .MIT_NO
                            txtTokskCd.Text = .TOKSK_CD
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = .TOKSK_NM1
                            txtTokskNm2.Text = .TOKSK_NM2
                            SetZeiKbnText(FKDef.genmGenKakeFl.Kake, .TAX_PROC_FL)
                        End With
                        With m_Target
                            .MDATA_NO = lst(idx).MDATA_NO
                            .TAX_PROC_FL = lst(idx).TAX_PROC_FL
                        End With
                    Else
                        ' On failure, the quote and customer fields are cleared and m_Target is
                        ' reset. Result 15 suppresses the message box, as it does for order
                        ' numbers.
                        txtMitNo.Text = ""
                        txtTokskCd.Text = ""
                        txtTokskCd.Modified = False
                        txtTokskNm1.Text = ""
                        txtTokskNm2.Text = ""
                        m_Target.Initialize()
                        If nRet <> 15 Then
                            MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                Else
                    ' A blank quote number only drops the quote reference MDATA_NO. The customer
                    ' fields and the other target values are kept.
                    txtMitNo.Text = ""
                    m_Target.MDATA_NO = 0
                End If
            End If
            ' Modified is reset in every mode, so leaving the field unchanged does not search
            ' again.
            txtMitNo.Modified = False
        End If
    End Sub

    Private Sub txtTokskCd_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtTokskCd.KeyDown
        ' The text is captured before txtTokskCd_Validating runs, so FK02.gusrFK02_TokskCdTop
        ' receives the code exactly as typed.
        Dim sTokskCd As String = txtTokskCd.Text

        Select Case e.KeyCode
            Case Keys.Enter
                ' In AddNew, Enter validates first. If the field ends up blank, the customer
                ' search opens, and a nonblank code then moves the form into the add step.
                If m_Mode = MyMode.AddNew Then
                    e.Handled = True
                    txtTokskCd_Validating(sender, Nothing)
                    If Trim(txtTokskCd.Text) = "" Then
                        FK02.gusrFK02_TokskCdTop = sTokskCd
                        ' AndAlso runs GetTokskStruct only after FK02_Search_Toksk returns 0,
                        ' using the code the search left in FK02.gusrFK02_Toksk. The fields are
                        ' filled from m_Toksk only when both calls return 0.
                        If FK02.FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 AndAlso GetTokskStruct(FK02.gusrFK02_Toksk.TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                            With m_Toksk
                                txtTokskCd.Text = .CD
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .NM1.Trim()
                                txtTokskNm2.Text = .NM2.Trim()
                                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                            End With
                            ' Only the two flags are copied into m_Target. Record numbers such as
                            ' MDATA_NO are left as they were.
                            With m_Target
                                .GENKAKE_FL = m_Toksk.GENKAKE_FL
                                .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                            End With
                        End If
                    End If
                    If Trim(txtTokskCd.Text) <> "" Then
                        SubModeAdd_2()
                    End If
                Else
                    ' Outside AddNew, Enter only moves focus.
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If

            Case Keys.Space, Keys.F4
                ' Space and F4 search in any mode while the field is editable. A successful pick
                ' always calls SubModeAdd_2, and a cancelled search changes nothing.
                If Not txtTokskCd.ReadOnly Then
                    e.Handled = True
                    FK02.gusrFK02_TokskCdTop = sTokskCd
                    If FK02.FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 AndAlso GetTokskStruct(FK02.gusrFK02_Toksk.TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                        With m_Toksk
                            txtTokskCd.Text = .CD
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = .NM1.Trim()
                            txtTokskNm2.Text = .NM2.Trim()
                            SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                        End With
                        With m_Target
                            .GENKAKE_FL = m_Toksk.GENKAKE_FL
                            .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                        End With
                        SubModeAdd_2()
                    End If
                End If
        End Select
    End Sub

End Class
