' Drives a stocktake entry form made of header inputs and a spreadsheet detail grid. Warehouse,
' person and summary codes are looked up through the FK02 search functions, and each found record
' is copied into labels or name boxes, with m_Souko and m_Tanto holding the last match. Grid
' editing uses floating editor controls: EnterCell shows one over the cell, LeaveCell hides it,
' scrolling repositions it, and leaving the panel writes its value back. Editor and grid keys all
' end in FncItiranKeyDown, and the function-key overrides run export, insert, reset and import.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D51_001
    Inherits FRM_COM01_001

    '更新時の倉庫マスタ
    '更新時の担当者マスタ
    '初期の所属事業所コード

    Private Sub txtSoukoCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSoukoCd.Validating

        ' Validating works only when the user has typed. Modified is cleared at the end, so
        ' leaving the field again without a change skips the lookup.
        If Not txtSoukoCd.Modified Then Exit Sub

        If txtSoukoCd.Text <> "" Then
            ' A return of 0 means a match, and the record is then read from gusrFK02_Souko. Any
            ' other value clears the code, the stored record and both labels.
            If FK02.FK02_Search_Souko(txtSoukoCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "") = 0 Then
                m_Souko = FK02.gusrFK02_Souko
                With m_Souko
                    ' Writes back the code as it is stored in the found record, not the text as
                    ' typed.
                    txtSoukoCd.Text = .SOUKO_CD
                    lblSoukoRm.Text = .SOUKO_RM
                    ' The date label is derived from the found code and shown with slashes in
                    ' year/month/day order.
                    lblZenTanaYmd.Text = ToYMDFormat(GetZenTanaYmd(m_Souko.SOUKO_CD), FORMAT_DATE_TYPE.SLASH_YMD)
                End With
            Else
                ' A failed lookup empties the field rather than cancelling validation, so focus
                ' still moves on with a blank code.
                txtSoukoCd.Text = ""
                m_Souko.Initialize()
                lblSoukoRm.Text = ""
                lblZenTanaYmd.Text = ""
            End If
        Else
            txtSoukoCd.Text = ""
            m_Souko.Initialize()
            lblSoukoRm.Text = ""
            lblZenTanaYmd.Text = ""
        End If

        ' Reset after the programmatic Text changes above so they do not count as user edits.
        txtSoukoCd.Modified = False

    End Sub

    Private Sub txtHinCd_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHinCd_Fr.Validated

        If Not txtHinCd_Fr.Modified Then Exit Sub

        ' Compares trimmed text as strings, not numbers. For example, From "0100" and To "0050"
        ' makes To "0100" with the From name label. An empty To is always less than a non-empty
        ' From, so it gets filled too, and the range never starts after it ends.
        If Trim(txtHinCd_Fr.Text) > Trim(txtHinCd_To.Text) Then
            txtHinCd_To.Text = txtHinCd_Fr.Text
            ' Cleared so the copied value is not treated as user input in the To field.
            txtHinCd_To.Modified = False
            lblHinRm_To.Text = lblHinRm_Fr.Text
        End If

        txtHinCd_Fr.Modified = False

    End Sub

    Private Sub txtTanCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanCd.KeyDown

        Select Case e.KeyCode
            ' Enter moves focus to the next control, and Shift+Enter moves backwards because the
            ' direction is passed as Not e.Shift.
            Case Keys.Enter
                e.Handled = True
                SetFocusToNextControl(Me, sender, Not e.Shift, DirectCast(sender, Control).TabStop, True)
                Exit Sub
            Case Keys.F4, Keys.Space
                If Not txtTanCd.ReadOnly Then
                    e.Handled = True
                    ' Unlike the Validating lookup, this search passes m_sKnskInitJigyouCd as the
                    ' last argument and True as the second.
                    If FK02.FK02_Search_Tanto(txtTanCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd) = 0 Then
                        ' The fields are replaced only when the chosen code differs from the
                        ' current text. Picking the same code leaves everything as it is.
                        If txtTanCd.Text <> FK02.gusrFK02_Tanto.TAN_CD Then
                            'AP003 START
                            'プロジェクトコードの変更をしたときのみ
                            'バリデーションイベントを発生させる

                            '------------------------------------------------------
                            '②マスタ検索結果
                            m_Tanto = FK02.gusrFK02_Tanto
                            '３）　項目の値を表示
                            '------------------------------------------------------
                            With m_Tanto
                                txtTanCd.Text = .TAN_CD
                                ' Cleared before the direct Validating call below, so the code
                                ' just filled in is not treated as typed input.
                                txtTanCd.Modified = False
                                lblTanRm.Text = .TAN_RM
                                lblJigyouRm.Text = .JIGYOU_RM
                            End With
                            txtTanCd_Validating(txtTanCd, Nothing)
                            'AP002 START
                        End If
                    End If
                    ' Reached only when the field is editable. When it is read-only, F4 and Space
                    ' stay unhandled and the control's default key handling applies.
                    Exit Sub
                End If
        End Select

    End Sub

    Private Sub txtTanCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating

        If Not txtTanCd.Modified Then Exit Sub

        If txtTanCd.Text <> "" Then
            ' Passes an empty last argument, so validation does not apply the office value that
            ' the F4 path uses.
            If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "") = 0 Then
                m_Tanto = FK02.gusrFK02_Tanto
                With m_Tanto
                    txtTanCd.Text = .TAN_CD
                    lblTanRm.Text = .TAN_RM
                    lblJigyouRm.Text = .JIGYOU_RM
                End With
            Else
                ' A failed or empty lookup resets the stored person record along with the code and
                ' both labels.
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

    Private Sub txtTekiCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTekiCd.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                SetFocusToNextControl(Me, sender, Not e.Shift, DirectCast(sender, Control).TabStop, True)
                Exit Sub
            Case Keys.F4, Keys.Space
                If Not txtTekiCd.ReadOnly Then
                    e.Handled = True
                    ' The found summary record is not kept in a field. Only the code and the two
                    ' name boxes receive its values.
                    If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, True) = 0 Then
                        If txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
                            With FK02.gusrFK02_Tekiyou
                                txtTekiCd.Text = .TEKI_CD
                                txtTekiCd.Modified = False
                                txtTekiNm1.Text = .TEKI_NM1
                                txtTekiNm2.Text = .TEKI_NM2
                            End With
                        End If
                    End If
                    Exit Sub
                End If
        End Select

    End Sub

    Private Sub txtTekiCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTekiCd.Validating

        If Not txtTekiCd.Modified Then Exit Sub

        ' Unlike the warehouse and person codes, an emptied summary code leaves both name boxes
        ' unchanged.
        If txtTekiCd.Text <> "" Then
            If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, False) = 0 Then
                With FK02.gusrFK02_Tekiyou
                    txtTekiCd.Text = .TEKI_CD
                    txtTekiNm1.Text = .TEKI_NM1
                    txtTekiNm2.Text = .TEKI_NM2
                End With
            Else
                txtTekiCd.Text = ""
                txtTekiNm1.Text = ""
                txtTekiNm2.Text = ""
            End If
        End If

        txtTekiCd.Modified = False

    End Sub

    Private Sub txtEditor_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening, txtEditorNum.DropDownOpening, txtEditorStr_Nm.DropDownOpening

        ' Cancels the editor's own dropdown and replays it as an F4 key through the matching
        ' KeyDown handler, so the dropdown button and F4 follow one path. The sender is matched by
        ' control Name.
        e.Cancel = True
        Dim e2 As New System.Windows.Forms.KeyEventArgs(Keys.F4)
        Select Case DirectCast(sender, Control).Name
            Case txtEditorStr_Cd.Name
                txtEditorStr_Cd_KeyDown(sender, e2)
            Case txtEditorStr_Nm.Name
                txtEditorStr_Nm_KeyDown(sender, e2)
            Case txtEditorNum.Name
                txtEditorNum_KeyDown(sender, e2)
        End Select

    End Sub

    Private Sub txtEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEditorStr_Cd.GotFocus, cboEditor_Tani.GotFocus, cboEditor_Hinsyu.GotFocus, cboEditor_Denku.GotFocus, txtEditorYmd.GotFocus, txtEditorNum.GotFocus, txtEditorStr_Nm.GotFocus

        'スプレッドへ説明文表示
        ShowSetumei("", m_curRow, m_curCol)

        ' TypeName gives the runtime type name, so only an editor whose exact type is
        ' Ctl_GcColorDate gets the selection below.
        If TypeName(sender) = GetType(Ctl_GcColorDate).Name Then
            With DirectCast(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then    ';日付が入力されている場合
                    ' Selects two characters starting at offset 4, but only when a value exists.
                    ' An empty date leaves the caret alone.
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If

    End Sub

    Private Sub txtEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEditor_Tani.KeyDown, cboEditor_Hinsyu.KeyDown, cboEditor_Denku.KeyDown, txtEditorYmd.KeyDown

        ' Keys reach the shared grid handler only while the dropdown is closed, so arrows and
        ' Enter work inside an open list.
        If CtlDef.GetCustomControlIsDroppedDown(sender) = False Then
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If
        End If

    End Sub

    Private Sub txtEditorStr_Cd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Cd.KeyDown

        Dim sMsg As String = ""

        Dim curTxt As String = txtEditorStr_Cd.Text
        Dim FldNum As Integer

        Try

            '現在の行のデータ行の一番上の行
            Dim curdataRow As Integer = (m_curRow \ m_SpdInfo.DanSuu) * m_SpdInfo.DanSuu

            Select Case e.KeyCode

                Case Keys.Enter

                    FldNum = CInt(txtEditorStr_Cd.Tag)

                Case Keys.F4, Keys.Space

                    FldNum = CInt(txtEditorStr_Cd.Tag)

            End Select

            ' Keys not already handled here go to the shared grid key handler.
            If e.Handled = False Then FncItiranKeyDown(sender, e)

        Catch ex As Exception

            ' Any exception becomes a message holding the error text, this class and the method
            ' name. Finally shows it as a warning, so nothing propagates to the caller.
            Dim sF As New StackFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & sF.GetMethod().ReflectedType.ToString & vbCrLf & sF.GetMethod().Name

        Finally

            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    Private Sub txtEditorStr_Cd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress

        '全角スペースはコードでは使用不可 2019/02/25 #70
        If e.KeyChar = "　" Then
            ' The full-width space is suppressed as a character and replayed as a Space key into
            ' KeyDown, so it behaves like the search key.
            e.Handled = True
            'スペースキー押下と同じ処理
            Dim e2 = New KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, e2)
        End If

    End Sub

    Private Sub txtEditorStr_Nm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Nm.KeyDown

        Dim sMsg As String = ""

        Dim FldNum As Integer

        ' First sheet row of the record holding the current row. With DanSuu = 2 and m_curRow = 5,
        ' this gives 5 \ 2 = 2 and 2 * 2 = 4.
        Dim curdataRow As Integer

        Dim UpStr As String = ""

        Try

            '現在の行のデータ行の一番上の行
            curdataRow = (m_curRow \ m_SpdInfo.DanSuu) * m_SpdInfo.DanSuu

            Select Case e.KeyCode

                Case Keys.F4, Keys.Space

                    FldNum = CInt(txtEditorStr_Nm.Tag)

                Case Keys.Delete, Keys.Back

                    FldNum = CInt(txtEditorStr_Nm.Tag)

                Case Keys.F

                    ' Plain Ctrl+F only, with no Alt or Shift, and only below the first record.
                    ' With DanSuu = 2 and m_curRow = 1, curdataRow is 0 and nothing is copied.
                    If e.Control = True AndAlso e.Alt = False AndAlso e.Shift = False AndAlso curdataRow >= m_SpdInfo.DanSuu Then
                        FldNum = CInt(txtEditorStr_Nm.Tag)
                        ' The copy applies to field 17 alone, the remarks field named in the hint
                        ' menu.
                        If FldNum = 17 Then
                            e.Handled = True
                            With m_SpdInfo.Fld(17)
                                ' Reads the same field one record up. With DanSuu = 2, curdataRow
                                ' = 4 and .Dan = 1, the source row is 4 - 2 + 1 = 3, in the
                                ' field's .Retu column.
                                UpStr = SpdComm.GetCellValue_String(spd1_Main, curdataRow - m_SpdInfo.DanSuu + .Dan, .Retu)
                            End With
                            With txtEditorStr_Nm
                                .Text = UpStr
                                ' Marked modified so CellUpdateFromEditor writes the copied text
                                ' into the grid. The flag is cleared again afterwards.
                                .Modified = True
                            End With
                            CellUpdateFromEditor(Nothing)
                            txtEditorStr_Nm.Modified = False
                        End If
                    End If

            End Select

            If e.Handled = False Then FncItiranKeyDown(sender, e)

        Catch ex As Exception

            Dim sF As New StackFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & sF.GetMethod().ReflectedType.ToString & vbCrLf & sF.GetMethod().Name

        Finally

            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Also bound to KeyDownArrow, so arrow-key events share this path.
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow

        Dim sMsg As String = ""

        Dim FldNum As Integer

        Try

            '現在の行のデータ行の一番上の行
            Dim curdataRow As Integer = (m_curRow \ m_SpdInfo.DanSuu) * m_SpdInfo.DanSuu

            Select Case e.KeyCode

                Case Keys.Delete, Keys.Back

                    With txtEditorNum
                        ' Delete and Back pick up the field number only when the whole text is
                        ' selected.
                        If .SelectedText = .Text Then
                            FldNum = CInt(txtEditorNum.Tag)
                        End If
                    End With

                Case Keys.F4, Keys.Space

                    FldNum = CInt(txtEditorNum.Tag)

            End Select

            If e.Handled = False Then FncItiranKeyDown(sender, e)

        Catch ex As Exception

            Dim sF As New StackFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & sF.GetMethod().ReflectedType.ToString & vbCrLf & sF.GetMethod().Name

        Finally

            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    Private Sub cboEditableType_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboEditor_Tani.KeyPress

        '全角スペースでドロップダウン開く 2020/06/12 #1229
        If e.KeyChar = "　" Then
            e.Handled = True
            Dim cbo = DirectCast(sender, Ctl_GcColorCombo)
            ' Each full-width space toggles the list between open and closed.
            cbo.DroppedDown = Not cbo.DroppedDown
        End If

    End Sub

    Private Sub spd1_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellClick

        Dim sMsg As String = ""

        Try

            ' Reacts only to a right click on a row header, and only when the user has edit
            ' permission.
            If e.RowHeader Then

                If e.Button = System.Windows.Forms.MouseButtons.Right Then '右クリックメニュー

                    If m_GamenKyoka.EditValue = True Then
                        '内部で前後行の着色処理を行う
                        If ChangeMenuEnabled(e.Row, sMsg) = 0 Then
                            mnuSpd.Show(spd1, e.X, e.Y)
                        Else
                            Exit Sub
                        End If
                    End If

                End If

            End If

        Catch ex As Exception

            Dim sF As New StackFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & sF.GetMethod().ReflectedType.ToString & vbCrLf & sF.GetMethod().Name

        Finally

            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    Private Sub spd1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.EnabledChanged

    End Sub

    Private Sub spd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.Enter

        ' MouseDown sets this flag before Enter fires. A click therefore lets the clicked cell
        ' take focus, while keyboard entry moves focus to the current editor.
        If m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    m_curEditor.Focus()
                End If
            End If
        End If

        ' Reset so that one mouse press affects only one Enter.
        m_SpdMouseDownFlg = False 'フラグ初期化

    End Sub

    Private Sub spd1_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell

        ' Cleared here as well, so a cell change already in progress does not carry a pending
        ' click into the next Enter.
        m_SpdMouseDownFlg = False

        '編集用コントロール表示
        ShowEditor(e.Row, e.Column, True, False)

    End Sub

    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown

        ' The grid's own keys share the editors' navigation handler.
        FncItiranKeyDown(sender, e)

    End Sub

    Private Sub spd1_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell

        ' Every cell change hides the current editor before the new cell's EnterCell shows one
        ' again.
        m_SpdMouseDownFlg = False

        '編集用コントロール非表示
        HideEditor(True)

    End Sub

    Private Sub spd1_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd1.LeftChange

        '編集用コントロール位置再設定
        If Not m_curEditor Is Nothing Then
            ' Repositions only when the current column scrolls. Frozen columns do not move on a
            ' horizontal scroll.
            If m_curCol >= spd1_Main.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If

    End Sub

    Private Sub spd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spd1.MouseDown

        m_SpdMouseDownFlg = True

    End Sub

    Private Sub spd1_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spd1.TopChange

        '編集用コントロール位置再設定
        If Not m_curEditor Is Nothing Then
            ' Same rule for rows: a frozen current row stays put when the grid scrolls vertically.
            If m_curRow >= spd1_Main.FrozenRowCount Then
                ResizeEditor()
            End If
        End If

    End Sub

    Private Sub pnlBd_Spd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlBd_Spd.Leave

        ' Leaving the grid panel commits the editor's value, and the control receiving focus is
        ' passed along.
        CellUpdateFromEditor(Me.ActiveControl)

    End Sub

    Private Sub mnuHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHint.Click

        MessageBox.Show("【前行コピー】" & vbCrLf & _
                        "  ・備考のセルで、Ctrl＋F キーを押すと、一つ上の行の内容を" & vbCrLf & _
                        "  　コピー入力できます。", "明細の入力ヒント", MessageBoxButtons.OK, MessageBoxIcon.None)

    End Sub

    Protected Overrides Sub SubF5Syori()
        ' F5 acts only in Add_2 mode. The Excel export is optional, but the insert runs whatever
        ' the answer.
        Select Case m_Mode
            Case MyMode.Add_2
                If MessageBox.Show("棚卸データ更新前に画面の表示内容をエクセル出力しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    '確認メッセージでYesの場合はエクセル出力
                    SubExcel()
                End If
                SubDataInsert()
        End Select
    End Sub

    Protected Overrides Sub SubF6Syori()
        ' F6 returns the form to its initial mode.
        SubModeInit()
    End Sub

    Protected Overrides Sub SubF7Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

    Protected Overrides Sub SubF9Syori()

    End Sub

    Protected Overrides Sub SubF10Syori()
        ' F10 exports the screen contents to Excel without asking.
        SubExcel()
    End Sub

    Protected Overrides Sub SubF11Syori()

        Dim sMsg As String = ""

        Try

            ' Import is refused when the numbering method is manual entry. The message is set
            ' before Exit Sub, and Finally shows it.
            If m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                sMsg = "採番方法が手入力のため、インポートできません"
                Exit Sub
            End If

            ' Using disposes the import dialog once ShowDialog returns.
            Using frmImp2 As New FRM_D51_002

                frmImp2.ShowDialog()

            End Using

        Catch ex As Exception

            Dim sF As New StackFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & sF.GetMethod().ReflectedType.ToString & vbCrLf & sF.GetMethod().Name

        Finally

            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    Private Sub SetNrmCtlProperty()

        ' Input length limits for the header code and name fields.
        txtSoukoCd.MaxLength = 4

        '2016.06.04 埼玉対応 START
        With txtDenYmd
            ' Date limits are set as strings in year/month/day form, matching the grid date editor
            ' below.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        '2016.06.04 埼玉対応 END

        txtTanCd.MaxLength = 4
        txtTekiCd.MaxLength = 7
        txtTekiNm1.MaxLength = 20
        txtTekiNm2.MaxLength = 20

        With txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        ' Applies the drop setting to the child controls of both the key and header groups.
        InitChildCtrlAllowDrop(New Control() {grpKey})
        InitChildCtrlAllowDrop(New Control() {grpHd})

    End Sub

End Class
