' Handles keyboard, validation and focus events for the header fields and the grid's in-cell
' editors of FRM_D55_001. The header code fields share one pattern: F4 or Space opens a lookup.
' Enter either validates or moves focus. Validating checks the typed text against a lookup and
' copies the result into a member record and labels, or clears them when nothing matches. Each
' Validating exits early unless Modified is True and resets Modified at the end, so any handler
' that fills text and sets Modified to False also blocks a second lookup. The editor handlers
' branch on the editor's Tag, write values into the grid through CellUpdateFromEditor and pass
' unhandled keys to FncItiranKeyDown; their exceptions become a message box showing the error and
' the method name.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001

#Region " イベント（見出し部）"

    ''' <summary>
    ''' F4 and Space open the FK03Ken.ShowSansyo picker. Enter resolves a typed number only in Add_1
    ''' mode. Both paths end in SubModeAdd_2 once txtKensyuNo holds a number.
    ''' </summary>
    Private Sub txtKensyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKensyuNo.KeyDown
        Dim aryKensyu As New List(Of FK03Ken.gtypFK03Ken)
        Dim lngRtn As Integer

        Select Case e.KeyCode
            Case Keys.F4, Keys.Space
                ' The ReadOnly test comes before e.Handled is set, so a read-only box leaves the
                ' key unhandled.
                If txtKensyuNo.ReadOnly = True Then Exit Sub
                e.Handled = True

                ' aryKensyu(0) is read only when ShowSansyo returns 0. Any other result counts as
                ' a cancel and clears m_bAutoDenpyoBox.
                lngRtn = FK03Ken.ShowSansyo(Me, aryKensyu, False, False, FK03Ken.genmFK03KenInitialCond_LogData.OutOfUse, False, True)
                ' FK01_FncToTopGamen runs with this form's handle after the picker closes,
                ' whatever it returned.
                Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                If lngRtn = 0 Then
                    txtKensyuNo.Text = aryKensyu(0).KENSYU_NO
                    ' Clearing Modified makes the Validating that fires when focus leaves exit at
                    ' once, so it cannot search again and overwrite m_Target.
                    txtKensyuNo.Modified = False
                    m_Target.Initialize()
                    m_Target.KENSYU_DATA_NO = aryKensyu(0).KENSYU_DATA_NO
                    ' m_bAutoDenpyoBox is True only when the number came from the picker; a typed
                    ' match leaves it unchanged.
                    m_bAutoDenpyoBox = True

                    Call SubModeAdd_2()

                    Return
                Else
                    m_bAutoDenpyoBox = False

                    Exit Sub
                End If
            Case Keys.Enter
                ' Outside Add_1, Enter acts like Tab. Passing Not e.Shift makes Shift+Enter move
                ' backward.
                If m_Mode <> MyMode.Add_1 Then
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
                    Exit Sub
                End If
                If txtKensyuNo.ReadOnly = True Then Exit Sub

                e.Handled = True
                ' Validating is called directly with Nothing for e; it never reads e. After a
                ' failed match the box is empty, so the test below opens the picker.
                txtKensyuNo_Validating(sender, Nothing)
                ' Text is empty here if nothing was typed or the typed number did not match.
                ' Unlike the F4 path, a pick here does not return early; it falls through to the
                ' check below.
                If Trim(txtKensyuNo.Text) = "" Then
                    lngRtn = FK03Ken.ShowSansyo(Me, aryKensyu, False, False, FK03Ken.genmFK03KenInitialCond_LogData.OutOfUse, False, True)
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    If lngRtn = 0 Then
                        txtKensyuNo.Text = aryKensyu(0).KENSYU_NO
                        txtKensyuNo.Modified = False
                        m_Target.Initialize()
                        m_Target.KENSYU_DATA_NO = aryKensyu(0).KENSYU_DATA_NO
                        m_bAutoDenpyoBox = True
                    Else
                        m_bAutoDenpyoBox = False
                    End If
                End If

                ' SubModeAdd_2 runs only with a non-empty number, from either a typed match or a
                ' picker selection.
                If Trim(txtKensyuNo.Text) = "" Then
                    Exit Sub
                Else
                    Call SubModeAdd_2()
                    Return
                End If
        End Select
    End Sub

    ''' <summary>
    ''' In Add_1, searches for one exact number (From and To are both the typed text) and loads the
    ''' chosen row's KENSYU_DATA_NO into a freshly initialised m_Target. In other modes it only
    ''' trims the text.
    ''' </summary>
    Private Sub txtKensyuNo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtKensyuNo.Validating
        Dim strMsg As String = ""
        Dim lngRtn As Integer
        Dim aTarget As New List(Of CLS_D53_Kensyu.gtypKensyuHd)

        If txtKensyuNo.Modified = False Then Exit Sub

        Select Case m_Mode
            Case MyMode.Add_1
                '### 入力状態のままエンターした時に、見出し部への遷移が止まるよう
                If txtKensyuNo.Text <> "" Then
                    With m_clsKensyu.m_Joken
                        .Initialize()                                     'クリア
                        .KensyuNo_Fr = txtKensyuNo.Text
                        .KensyuNo_To = txtKensyuNo.Text
                        ' Newest first by KENSYU_YMD, then KENSYU_DATA_NO. If
                        ' ShowSansyoForKensyuNo leaves selectrowIndex at 0, or there is only one
                        ' hit, the newest row is used.
                        .OrderBy = "D53.KENSYU_YMD DESC, D53.KENSYU_DATA_NO DESC"
                    End With
                    lngRtn = m_clsKensyu.GetDenpyoLst(aTarget, strMsg, True) '点検伝票検索
                    If lngRtn = 0 Then
                        Dim selectrowIndex = 0
                        If aTarget.Count > 1 Then
                            ShowSansyoForKensyuNo(aTarget, selectrowIndex)           '複数該当したら照会画面を表示
                        End If
                        With aTarget(selectrowIndex)
                            ' The box is rewritten with the stored KENSYU_NO of the chosen row.
                            txtKensyuNo.Text = .KENSYU_NO
                        End With
                        m_Target.Initialize()
                        m_Target.KENSYU_DATA_NO = aTarget(selectrowIndex).KENSYU_DATA_NO

                    Else
                        txtKensyuNo.Text = ""
                        m_Target.Initialize()
                        ' Return code 15 clears the field without a message; any other non-zero
                        ' code shows strMsg.
                        If lngRtn <> 15 Then
                            MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                Else
                    txtKensyuNo.Text = ""
                    m_Target.Initialize()
                End If
            Case Else
                txtKensyuNo.Text = txtKensyuNo.Text.Trim()
        End Select
        ' Runs for every mode, so the next Validating does nothing until the user edits again.
        txtKensyuNo.Modified = False
    End Sub

	''' <summary>
	''' F4 or Space opens the lookup with True as the second argument, while Validating passes
	''' False. The result is copied out of FK02.gusrFK02_Souko into m_Souko.
	''' </summary>
	Private Sub txtSoukoCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSoukoCd.KeyDown
		Select Case e.KeyCode
			Case Keys.F4, Keys.Space
				e.Handled = True

				If FK02.FK02_Search_Souko(txtSoukoCd.Text, True, FK02.FK02Siyokbn.SiyoOn, False) = 0 Then
					m_Souko = FK02.gusrFK02_Souko
					With m_Souko
						txtSoukoCd.Text = .SOUKO_CD
						txtSoukoCd.Modified = False
						lblSoukoRm.Text = .SOUKO_RM
					End With
				End If
				Exit Sub
			Case Keys.Enter
				' Enter validates first. If the box is empty afterwards (blank, or no match), the
				' lookup opens instead of focus moving; otherwise focus moves on.
				txtSoukoCd_Validating(sender, Nothing)
				If Trim(txtSoukoCd.Text) = "" Then
					e.Handled = True

					If FK02.FK02_Search_Souko(txtSoukoCd.Text, True, FK02.FK02Siyokbn.SiyoOn, False) = 0 Then
						m_Souko = FK02.gusrFK02_Souko
						With m_Souko
							txtSoukoCd.Text = .SOUKO_CD
							txtSoukoCd.Modified = False
							lblSoukoRm.Text = .SOUKO_RM
						End With
					End If
				ElseIf e.Handled = False Then
					' The e.Handled test keeps focus from moving twice if the key was already
					' handled.
					e.Handled = True
					Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
				End If
		End Select
	End Sub

	''' <summary>
	''' A match replaces the text with the stored SOUKO_CD. Both failure and empty input clear
	''' m_Souko, the text and lblSoukoRm together, so the record and the display always agree.
	''' </summary>
	Private Sub txtSoukoCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtSoukoCd.Validating
		If txtSoukoCd.Modified = False Then Exit Sub

		If txtSoukoCd.Text <> "" Then
			If FK02.FK02_Search_Souko(txtSoukoCd.Text, False, FK02.FK02Siyokbn.SiyoOn, False) = 0 Then
				m_Souko = FK02.gusrFK02_Souko
				With m_Souko
					txtSoukoCd.Text = .SOUKO_CD
					txtSoukoCd.Modified = False
					lblSoukoRm.Text = .SOUKO_RM
				End With
			Else
				m_Souko.Initialize()
				txtSoukoCd.Text = ""
				lblSoukoRm.Text = ""
			End If

		Else
			m_Souko.Initialize()
			txtSoukoCd.Text = ""
			lblSoukoRm.Text = ""
		End If

		txtSoukoCd.Modified = False
	End Sub

    ''' <summary>
    ''' Only a changed date triggers EditorUpdateFromCell; resetting Modified stops repeat calls on
    ''' later leaves.
    ''' </summary>
    Private Sub txtDenYmd_Validated(sender As Object, e As EventArgs) Handles txtDenYmd.Validated
        If txtDenYmd.Modified = False Then Exit Sub
        EditorUpdateFromCell()

        txtDenYmd.Modified = False
    End Sub

	''' <summary>
	''' The F4/Space lookup passes m_sKnskInitJigyouCd, while Validating passes "". A picker result
	''' can therefore be narrower than a typed match.
	''' </summary>
	Private Sub txtTanCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTanCd.KeyDown
		Select Case e.KeyCode
			Case Keys.F4, Keys.Space
				If txtTanCd.ReadOnly = True Then Exit Sub
				e.Handled = True

				If FK02.FK02_Search_Tanto(txtTanCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd) = 0 Then
					' The comparison runs before the text is overwritten, so the update button is
					' enabled only when the picked TAN_CD differs from the current entry.
					If txtTanCd.Text <> FK02.gusrFK02_Tanto.TAN_CD Then
						Call ChangeKosinBtnStateToCanUse()
					End If
					m_Tanto = FK02.gusrFK02_Tanto
					With m_Tanto
						txtTanCd.Text = .TAN_CD
						txtTanCd.Modified = False
						lblTanRm.Text = .TAN_RM
						lblJigyouRm.Text = .JIGYOU_RM
						Call txtTanCd_Validating(txtTanCd, Nothing)
					End With
				End If
				Exit Sub
			Case Keys.Enter
				' Enter never looks up the code here; the Validating event fired by the focus move
				' does that.
				If txtTanCd.ReadOnly = True Then Exit Sub
				If e.Handled = False Then
					e.Handled = True
					Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
				End If
		End Select
	End Sub

	''' <summary>
	''' A match refreshes the text and both labels from m_Tanto. No match, or an empty box, clears
	''' m_Tanto, the text and both labels.
	''' </summary>
	Private Sub txtTanCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating
		If txtTanCd.Modified = False Then Exit Sub

		If txtTanCd.Text <> "" Then
			If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "") = 0 Then
				m_Tanto = FK02.gusrFK02_Tanto
				With m_Tanto
					txtTanCd.Text = .TAN_CD
					lblTanRm.Text = .TAN_RM
					lblJigyouRm.Text = .JIGYOU_RM
				End With
			Else
				m_Tanto.Initialize()
				txtTanCd.Text = ""
				lblTanRm.Text = ""
				lblJigyouRm.Text = ""
			End If

		Else
			m_Tanto.Initialize()
			txtTanCd.Text = ""
			lblTanRm.Text = ""
			lblJigyouRm.Text = ""
		End If

		txtTanCd.Modified = False
	End Sub

	''' <summary>
	''' Unlike the other fields, no member record is kept: TEKI_CD and TEKI_NM1 go straight from
	''' FK02.gusrFK02_Tekiyou into the two text boxes.
	''' </summary>
	Private Sub txtTekiCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTekiCd.KeyDown
		Select Case e.KeyCode
			Case Keys.F4, Keys.Space
				If txtTekiCd.ReadOnly = True Then Exit Sub
				e.Handled = True

				If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, True) = 0 Then
					If txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
						Call ChangeKosinBtnStateToCanUse()
					End If
					With FK02.gusrFK02_Tekiyou
						txtTekiCd.Text = .TEKI_CD
						txtTekiCd.Modified = False
						txtTekiNm.Text = .TEKI_NM1
					End With
				End If
				Exit Sub
			Case Keys.Enter
				If e.Handled = False Then
					e.Handled = True
					Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
				End If
		End Select
	End Sub

	''' <summary>
	''' An empty code leaves txtTekiNm as it is. Only a failed lookup clears both boxes.
	''' </summary>
	Private Sub txtTekiCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtTekiCd.Validating
		If txtTekiCd.Modified = False Then Exit Sub
		If txtTekiCd.Text <> "" Then
			If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, False) = 0 Then
				With FK02.gusrFK02_Tekiyou
					txtTekiCd.Text = .TEKI_CD
					txtTekiNm.Text = .TEKI_NM1
				End With
			Else
				txtTekiCd.Text = ""
				txtTekiNm.Text = ""
			End If
		End If
		txtTekiCd.Modified = False
	End Sub

	''' <summary>
	''' The control's own drop-down is cancelled, and the editor's KeyDown is run with a synthetic
	''' F4, so every editor has one lookup path. txtEditorStr_Nm keeps its native list only when
	''' AutoCompleteCustomSource has entries.
	''' </summary>
	Private Sub txtEditor_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening, txtEditorStr_Nm.DropDownOpening, txtEditorNum.DropDownOpening
		If sender Is txtEditorStr_Nm Then
			If txtEditorStr_Nm.AutoCompleteCustomSource.Count <> 0 Then
				Exit Sub
			End If
		End If
		e.Cancel = True

		'各エディタのKeyDownにF4を流して、一括処理をさせる
		Dim dummyEvent As New KeyEventArgs(Keys.F4)
		' The sender's Name picks the handler. An editor not listed here just has its drop-down
		' cancelled.
		Select Case DirectCast(sender, Control).Name
			Case txtEditorStr_Cd.Name
				Call txtEditorStr_Cd_KeyDown(sender, dummyEvent)
			Case txtEditorStr_Nm.Name
				Call txtEditorStr_Nm_KeyDown(sender, dummyEvent)
			Case txtEditorNum.Name
				Call txtEditorNum_KeyDown(sender, dummyEvent)
		End Select
	End Sub

	Private Sub txtEditor_GotFocus(sender As Object, e As EventArgs) Handles _
	 txtEditorStr_Cd.GotFocus, _
	 txtEditorStr_Nm.GotFocus, txtEditorNum.GotFocus, cboEditor_Tani.GotFocus, txtEditorYmd.GotFocus, _
	 cboEditor_Hinsyu.GotFocus, cboEditor_Denku.GotFocus, cboEditor_KanriNo.GotFocus, cboEditor_SeibiNm.GotFocus
		' Called with an empty first argument and the current cell whenever any grid editor gains
		' focus.
		Call ShowSetumei("", m_curRow, m_curCol)

		' For a date editor with a value, two characters starting at index 4 are pre-selected, so
		' typing replaces just that part.
		If TypeOf sender Is Ctl_GcColorDate Then
			Dim GcDate As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)
			If IsNothing(GcDate.Value) = False Then
				GcDate.SelectionStart = 4
				GcDate.SelectionLength = 2
			End If
			GcDate = Nothing
		End If
	End Sub

	Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles _
	 txtEditorYmd.KeyDown, _
	 cboEditor_Tani.KeyDown, cboEditor_Hinsyu.KeyDown, cboEditor_Denku.KeyDown, cboEditor_KanriNo.KeyDown, cboEditor_SeibiNm.KeyDown
		' Keys pass to FncItiranKeyDown only while the drop-down is closed, so arrows and Enter
		' stay with an open list.
		If CtlDef.GetCustomControlIsDroppedDown(sender) = False AndAlso e.Handled = False Then

			Call FncItiranKeyDown(sender, e)
		End If
	End Sub

	Private Sub txtEditorStr_Cd_DoubleClick(sender As Object, e As EventArgs) Handles txtEditorStr_Cd.DoubleClick
		' Only Tag 1 reacts. The launch also requires FK01_Kengen_CanUse to allow
		' m_nKyokaKbn_HinMst, and it passes the trimmed code.
		Select Case CInt(txtEditorStr_Cd.Tag)
			Case 1
				If FK01.FK01_Kengen_CanUse(m_nKyokaKbn_HinMst) = True Then
					Call KickMstExe_NoWait("商品登録", C_HINMST_PGID, C_HINMST_EXENAME, txtEditorStr_Cd.Text.Trim())
				End If
		End Select

	End Sub
	Private Sub txtEditorStr_Cd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
		Dim strMsg As String = ""
		Dim strBefore As String = txtEditorStr_Cd.Text

		Dim iRow0 As Integer

		Try
			iRow0 = m_curRow
			' Rounds down to the first grid row of the current record. For example, with DanSuu 2
			' and m_curRow 5: 5 - (5 Mod 2) = 4.
			iRow0 = iRow0 - (iRow0 Mod m_SpdInfo.DanSuu) '現在行の1行目

			Select Case e.KeyCode
				Case Keys.F3
					Select Case CInt(txtEditorStr_Cd.Tag)
						Case 1
							If FK01.FK01_Kengen_CanUse(m_nKyokaKbn_HinMst) = True Then
								e.Handled = True
								Call KickMstExe_NoWait("商品登録", C_HINMST_PGID, C_HINMST_EXENAME, txtEditorStr_Cd.Text.Trim())
							End If
					End Select
				Case Keys.Space, Keys.F4
					Select Case CInt(txtEditorStr_Cd.Tag)
						Case 1
							e.Handled = True
							' The same four search conditions are set in all three lookup paths
							' below; a change to one must be made to all of them.
							With FK02.gusrFK02_SearchCondHin
								.Initialize()
								.ZaikoYou = FKDef.genmFindZaikoYouhi.Need
								.JigyouCd = m_sKnskInitJigyouCd
								.SyokeihiCheckOn = 1
								.SyokeihiLockOn = 3
							End With
							' The text from before this key is handed over as the starting point
							' for the picker.
							FK02.gusrFK02_HinCdTop = strBefore '### 前回の検索文字列
							If FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.gusrFK02_SearchCondHin, FK02.FK02Siyokbn.SiyoOn) = 0 Then
								m_MeisaiInput_Hin = FK02.gusrFK02_Hin

								With txtEditorStr_Cd
									.Text = FK02.gusrFK02_Hin.HIN_CD
									' Modified is True only around the CellUpdateFromEditor call.
									' Setting it back to False afterwards keeps the Enter branch
									' from searching this code again.
									.Modified = True
								End With

								Call CellUpdateFromEditor(Nothing)
								txtEditorStr_Cd.Modified = False
							End If
					End Select
				Case Keys.Enter
					Select Case CInt(txtEditorStr_Cd.Tag)
						Case 1
							' A changed, non-empty code is searched without the picker. No match
							' clears the text and m_MeisaiInput_Hin, and the block below then
							' opens the picker.
							If txtEditorStr_Cd.Modified = True AndAlso txtEditorStr_Cd.Text <> "" Then
								With FK02.gusrFK02_SearchCondHin
									.Initialize()
									.ZaikoYou = FKDef.genmFindZaikoYouhi.Need
									.JigyouCd = m_sKnskInitJigyouCd
									.SyokeihiCheckOn = 1
									.SyokeihiLockOn = 3
								End With
								If FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, False, FK02.gusrFK02_SearchCondHin, FK02.FK02Siyokbn.SiyoOn) = 0 Then
									m_MeisaiInput_Hin = FK02.gusrFK02_Hin

									With txtEditorStr_Cd
										.Text = FK02.gusrFK02_Hin.HIN_CD
										.Modified = True
									End With

									Call CellUpdateFromEditor(Nothing)
									txtEditorStr_Cd.Modified = False
								Else
									txtEditorStr_Cd.Text = ""
									m_MeisaiInput_Hin.Initialize()
								End If
							End If
							' An empty code, whether blank from the start or cleared above, opens
							' the picker and marks the key handled. A found code leaves Enter
							' unhandled, so it still reaches FncItiranKeyDown.
							If txtEditorStr_Cd.Text = "" Then
								e.Handled = True
								With FK02.gusrFK02_SearchCondHin
									.Initialize()
									.ZaikoYou = FKDef.genmFindZaikoYouhi.Need
									.JigyouCd = m_sKnskInitJigyouCd
									.SyokeihiCheckOn = 1
									.SyokeihiLockOn = 3
								End With
								FK02.gusrFK02_HinCdTop = strBefore '### 前回の検索文字列
								If FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.gusrFK02_SearchCondHin, FK02.FK02Siyokbn.SiyoOn) = 0 Then
									m_MeisaiInput_Hin = FK02.gusrFK02_Hin

									With txtEditorStr_Cd
										.Text = FK02.gusrFK02_Hin.HIN_CD
										.Modified = True
									End With

									Call CellUpdateFromEditor(Nothing)
									txtEditorStr_Cd.Modified = False
								End If
							End If
					End Select
			End Select
			If e.Handled = False Then
				Call FncItiranKeyDown(sender, e)

			End If
		Catch ex As Exception
			' Frame 0 of a new StackTrace is this handler itself. The message is the exception
			' text, then this class and method name; Finally shows it.
			Dim bytCnt As Byte
			Dim st As StackTrace = New StackTrace()
			Dim sf As StackFrame
			strMsg = ex.Message & vbNewLine & vbNewLine

			For bytCnt = 0 To 0 '1段
				sf = st.GetFrame(bytCnt)
				strMsg = strMsg & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
			Next

		Finally
			If strMsg <> "" Then
				MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

	End Sub

	Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
		' A full-width space is swallowed and replayed as a Space KeyDown, so for Tag 1 it opens
		' the lookup.
		If CStr(e.KeyChar) = "　" Then   'コントロール確定用全角スペース
			e.Handled = True
			Dim dummyEvent As New KeyEventArgs(Keys.Space)
			Call txtEditorStr_Cd_KeyDown(sender, dummyEvent)
		End If
	End Sub
	Private Sub txtEditorStr_Nm_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Nm.KeyDown
		Dim strMsg As String = ""
		Dim strAfter As String = ""
		Dim iRow0 As Integer

		Try
			iRow0 = m_curRow
			iRow0 = iRow0 - (iRow0 Mod m_SpdInfo.DanSuu) '現在行の1行目

			Select Case e.KeyCode
				' The Select blocks for these keys are empty, so these keys always fall through to
				' FncItiranKeyDown.
				Case Keys.Space, Keys.F4 '### Enterを除く
					Select Case CInt(txtEditorStr_Nm.Tag)
					End Select
				Case Keys.Delete, Keys.Back
					Select Case CInt(txtEditorStr_Nm.Tag)
					End Select
				' Ctrl+F (no Alt or Shift) on Tag 6 copies field 6 from the previous record. With
				' DanSuu 2 and iRow0 4, it reads row 4 - 2 + Dan. In the first record (iRow0 <
				' DanSuu) nothing is copied.
				Case Keys.F
					'摘要コピー
					If e.Control = True AndAlso e.Alt = False AndAlso e.Shift = False Then
						If iRow0 >= m_SpdInfo.DanSuu Then
							Select Case CInt(txtEditorStr_Nm.Tag)
								Case 6
									e.Handled = True

									With m_SpdInfo.Fld(6)
										strAfter = SpdComm.GetCellValue_String(spd1_Main, iRow0 - m_SpdInfo.DanSuu + .Dan, .Retu)
									End With

									With txtEditorStr_Nm
										.Text = strAfter
										.Modified = True
									End With

									Call CellUpdateFromEditor(Nothing)
									txtEditorStr_Nm.Modified = False
							End Select
						End If

					End If

			End Select
			If e.Handled = False Then
				Call FncItiranKeyDown(sender, e)

			End If

		Catch ex As Exception
			Dim bytCnt As Byte
			Dim st As StackTrace = New StackTrace()
			Dim sf As StackFrame
			strMsg = ex.Message & vbNewLine & vbNewLine

			For bytCnt = 0 To 0 '1段
				sf = st.GetFrame(bytCnt)
				strMsg = strMsg & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
			Next

		Finally
			If strMsg <> "" Then
				MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

	End Sub

	''' <summary>
	''' Also bound to KeyDownArrow. Only Delete and Back, when the whole text is selected, on Tag 5,
	''' do anything here: they reset ValueSign to Undefine.
	''' </summary>
	Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow
		Dim strMsg As String = ""
		Dim iRow0 As Integer

		Try
			iRow0 = m_curRow
			iRow0 = iRow0 - (iRow0 Mod m_SpdInfo.DanSuu) '現在行の1行目

			Select Case e.KeyCode
				Case Keys.Space, Keys.F4
					Select Case CInt(txtEditorNum.Tag)
					End Select
				Case Keys.Delete, Keys.Back
					With txtEditorNum
						If .SelectedText = .Text Then
							Select Case CInt(txtEditorNum.Tag)
								Case 5
									If .ValueSign <> ValueSignControl.Undefine Then
										.ValueSign = ValueSignControl.Undefine
									End If
							End Select
						End If
					End With
			End Select
			' Every key not marked handled, including all the ones this handler ignores, goes on
			' to FncItiranKeyDown.
			If e.Handled = False Then
				Call FncItiranKeyDown(sender, e)

			End If

		Catch ex As Exception
			Dim bytCnt As Byte
			Dim st As StackTrace = New StackTrace()
			Dim sf As StackFrame
			strMsg = ex.Message & vbNewLine & vbNewLine

			For bytCnt = 0 To 0 '1段
				sf = st.GetFrame(bytCnt)
				strMsg = strMsg & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
			Next

		Finally
			If strMsg <> "" Then
				MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

	End Sub

	''' <summary>
	''' For the Tani and SeibiNm combos, a full-width space is swallowed and opens or closes the
	''' drop-down.
	''' </summary>
	Private Sub cboEditableType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboEditor_Tani.KeyPress, cboEditor_SeibiNm.KeyPress
		If CStr(e.KeyChar) = "　" Then   'コントロール確定用全角スペース
			e.Handled = True
			'コンボの状態反転
			With DirectCast(sender, Ctl_GcColorCombo)
				.DroppedDown = Not .DroppedDown
			End With
		End If
	End Sub


	Private Sub spd1_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spd1.ButtonClicked
		Dim bytType As Integer
		Dim shtIdx As Integer

		' GetSpdFldIdx maps the clicked cell to a field type and index. Only type 0 calls
		' SpdInput_On_DelChk and enables the update button.
		Call SpdComm2.GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, bytType, shtIdx)

		If bytType = 0 Then
			Call SpdInput_On_DelChk(shtIdx)
			Call ChangeKosinBtnStateToCanUse()
			Return
		End If
	End Sub

	Private Sub spd1_CellClick(sender As Object, e As CellClickEventArgs) Handles spd1.CellClick
		Dim strMsg As String = ""

		Try
			' The row menu appears only on a right-click of the row header while
			' m_GamenKyoka.EditValue is True.
			If e.RowHeader = True AndAlso e.Button = MouseButtons.Right AndAlso m_GamenKyoka.EditValue = True Then
				' A non-zero result skips the menu. Finally still runs after Exit Sub and shows
				' any text left in strMsg.
				If ChangeMenuEnabled(e.Row, strMsg) <> 0 Then
					Exit Sub
				End If

				Call mnuSpd.Show(spd1, e.X, e.Y)
			End If

		Catch ex As Exception
			Dim bytCnt As Byte
			Dim st As StackTrace = New StackTrace()
			Dim sf As StackFrame
			strMsg = ex.Message & vbNewLine & vbNewLine

			For bytCnt = 0 To 0 '1段
				sf = st.GetFrame(bytCnt)
				strMsg = strMsg & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
			Next
		Finally
			If strMsg <> "" Then
				MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try
	End Sub

	''' <summary>
	''' When the grid gets focus by means other than a mouse press, focus moves on to the active
	''' editor if it is visible and enabled. The flag is cleared on every entry, so it affects only
	''' one Enter.
	''' </summary>
	Private Sub spd1_Enter(sender As Object, e As EventArgs) Handles spd1.Enter
		If m_SpdMouseDownFlg = False AndAlso m_curEditor IsNot Nothing Then
			If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
				m_curEditor.Focus()

			End If
		End If
		m_SpdMouseDownFlg = False
	End Sub

#End Region

End Class
