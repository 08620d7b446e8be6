' Event and menu handlers for the detail spread, the floating numeric editor that sits over it,
' and the form's F5 to F11 function keys. The handlers share m_curRow, m_curCol, m_curEditor,
' m_SpdMouseDownFlg and m_SpdInfo, where one logical line spans DanSuu sheet rows and intDan is
' the first row of the current line. Most edits follow the same order: change the sheet, renumber,
' call HideEditor, call ShowEditor on the target cell, then call ChangeKosinBtnStateToCanUse to
' enable F5. Each handler catches its exception and shows it in the Finally block as a message
' box, with the type name and the name of the current method.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '操作モード

    '操作許可

    '更新前情報保持用

#Region "イベント"

    ''' <summary>
    ''' Pre-processes keys for the numeric cell editor, then passes any key it does not mark as
    ''' handled to FncItiranKeyDown. The field being edited is identified by the editor's Tag, read
    ''' as an e_SpdFldNo value.
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow
        Dim ErMsg As String = ""
        Try
            ' Rounds the current row down to the first row of its line. For example, with DanSuu =
            ' 2 and m_curRow = 5, intDan is 5 - 1 = 4.
            Dim intDan As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            Dim strBuff1 As String = ""
            Dim strBuff2 As String = ""

            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back
                    With txtEditorNum
                        ' Acts only when the whole text is selected, so the key is about to clear
                        ' the field entirely.
                        If .SelectedText = .Text Then
                            Select Case CType(txtEditorNum.Tag, Integer)
                                ' For these fields the key passes through with no sign change.
                                ' Only the group in the next case resets the sign.
                                Case e_SpdFldNo.SUNPOU_1 _
                                   , e_SpdFldNo.SUNPOU_2 _
                                   , e_SpdFldNo.SUNPOU_4 _
                                   , e_SpdFldNo.TANI_JUR _
                                   , e_SpdFldNo.KOUSA_1_P _
                                   , e_SpdFldNo.GENTANKA _
                                   , e_SpdFldNo.KOUSA_1_N _
                                   , e_SpdFldNo.GENKA
                                Case e_SpdFldNo.INSU _
                                   , e_SpdFldNo.JUR _
                                   , e_SpdFldNo.KOUSA_2_P _
                                   , e_SpdFldNo.KOUSA_2_N
                                    ' Clears any forced sign so the emptied field starts unsigned.
                                    ' The check avoids rewriting ValueSign when it is already
                                    ' None.
                                    If .ValueSign <> ValueSignControl.None Then
                                        .ValueSign = ValueSignControl.None
                                    End If
                                Case Else
                            End Select
                        End If
                    End With
                ' Plus from the numeric keypad or the main keyboard resets the sign for the same
                ' fields. Unlike Delete and Back, it does so whether or not any text is selected.
                Case Keys.Add, Keys.Oemplus
                    With txtEditorNum
                        Select Case CType(txtEditorNum.Tag, Integer)
                            Case e_SpdFldNo.SUNPOU_1 _
                               , e_SpdFldNo.SUNPOU_2 _
                               , e_SpdFldNo.SUNPOU_4 _
                               , e_SpdFldNo.TANI_JUR _
                               , e_SpdFldNo.KOUSA_1_P _
                               , e_SpdFldNo.GENTANKA _
                               , e_SpdFldNo.KOUSA_1_N _
                               , e_SpdFldNo.GENKA
                            Case e_SpdFldNo.INSU _
                               , e_SpdFldNo.JUR _
                               , e_SpdFldNo.KOUSA_2_P _
                               , e_SpdFldNo.KOUSA_2_N
                                If .ValueSign <> ValueSignControl.None Then
                                    .ValueSign = ValueSignControl.None
                                End If
                            Case Else
                        End Select
                    End With
                Case Keys.F4, Keys.Space
                    Select Case CType(txtEditorNum.Tag, Integer)
                        Case e_SpdFldNo.KOUSA_2_P
                            ' F4 or Space on KOUSA_2_P is consumed here and never reaches
                            ' FncItiranKeyDown.
                            e.Handled = True
                            With m_SpdInfo
                                '・電極入力
                                strBuff1 = SpdComm.GetCellValue_String(spd1_Main, intDan + .Fld(e_SpdFldNo.DENKU_CD).Dan, .Fld(e_SpdFldNo.DENKU_CD).Retu)
                                ' Looks up the line's DENKU_CD cell text in m_DenkuMac. The cell
                                ' row is intDan plus the field's Dan offset within the line.
                                Call FK07.FK07_GetDenkuIdx(m_DenkuMac, strBuff1)
                                '・成形
                                strBuff1 = SpdComm.GetCellValue_String(spd1_Main, intDan + .Fld(e_SpdFldNo.DENKU_RM).Dan, .Fld(e_SpdFldNo.DENKU_RM).Retu)
                                '・加工先
                                strBuff2 = SpdComm.GetCellValue_String(spd1_Main, intDan + .Fld(e_SpdFldNo.KOUSA_1_N).Dan, .Fld(e_SpdFldNo.KOUSA_1_N).Retu)
                            End With
                    End Select
            End Select

            ' Unhandled keys go to the same handler that DetailSpread_KeyDown uses, so the editor
            ' and the grid share one key mapping.
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' handler.
            ErMsg = ex.Message & vbNewLine & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Finally also runs after an early return, so any message recorded before it is still
            ' shown.
            If ErMsg <> "" Then
                MessageBox.Show(ErMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub cboEditableType_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboEditor_Tani.KeyPress
        ' A full-width space typed into the unit combo opens or closes its list. Setting Handled
        ' keeps the space out of the combo's text.
        If e.KeyChar = "　" Then
            e.Handled = True
            Dim cboWK As Ctl_GcColorCombo = CType(sender, Ctl_GcColorCombo)
            cboWK.DroppedDown = Not cboWK.DroppedDown
        End If
    End Sub

    ''' <summary>
    ''' Handles button cells in the spread. Only a click in grid 0 acts, treating the click as the
    ''' delete check for that field.
    ''' </summary>
    Private Sub DetailSpread_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles DetailSpread.ButtonClicked
        Dim idxGrid As Integer
        Dim idxField As Integer
        ' Passes the clicked row and column, with idxGrid and idxField, to GetSpdFldIdx. The
        ' branch below tests those two values.
        Call SpdComm2.GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, idxGrid, idxField)
        '-------------------------------------------------------------
        '削除
        If idxGrid = 0 Then
            ' Updates the delete check for that field, then enables F5 because the line has
            ' changed.
            Call SpdInput_On_DelChk(idxField)
            Call ChangeKosinBtnStateToCanUse()
        End If
    End Sub

    Private Sub DetailSpread_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles DetailSpread.CellClick
        Dim ErMsg As String = ""

        Try
            '行ヘッダ上で右クリック(Enableチェックは除外)…メニュー表示
            If e.RowHeader = True AndAlso e.Button = MouseButtons.Right AndAlso m_GamenKyoka.EditValue Then
                ' A non-zero return stops the menu from opening. Because this exits inside Try,
                ' Finally still shows any ErMsg that ChangeMenuEnabled filled in.
                If ChangeMenuEnabled(e.Row, ErMsg) <> 0 Then Exit Sub
                mnuSpd.Show(DetailSpread, e.X, e.Y)
            End If

        Catch ex As Exception
            ErMsg = ex.Message & vbNewLine & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If ErMsg <> "" Then
                MessageBox.Show(ErMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Empty handler; changes to Enabled trigger no action here.
    ''' </summary>
    Private Sub DetailSpread_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetailSpread.EnabledChanged
    End Sub

    ''' <summary>
    ''' Decides where focus goes when the spread gains focus. Entry by mouse leaves focus with the
    ''' spread; other entry, such as Tab, moves focus to the current editor if it is visible and
    ''' enabled.
    ''' </summary>
    Private Sub DetailSpread_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetailSpread.Enter
        '修正⇒Tabで入るとFill色になってしまう

        If m_SpdMouseDownFlg = True Then
        Else
            If m_curEditor IsNot Nothing AndAlso m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                m_curEditor.Focus()
            End If
        End If
        ' Clears the mouse flag after every entry, so the next Enter is judged only by a new
        ' MouseDown.
        m_SpdMouseDownFlg = False
    End Sub

    Private Sub DetailSpread_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles DetailSpread.EnterCell
        m_SpdMouseDownFlg = False

        ' Opens the editor on every cell the user enters. LeaveCell hides it again.
        Call ShowEditor(e.Row, e.Column, True, False)
    End Sub

    Private Sub DetailSpread_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DetailSpread.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub DetailSpread_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles DetailSpread.LeaveCell
        '入力項目から他へ移動する時、入力内容を反映させる
        m_SpdMouseDownFlg = False

        ' Hides the editor with True as each cell is left, which pairs with ShowEditor in
        ' EnterCell.
        Call HideEditor(True)
    End Sub

    ''' <summary>
    ''' Horizontal scrolling moves the cell under a floating editor, so the editor must be resized
    ''' to follow it.
    ''' </summary>
    Private Sub DetailSpread_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles DetailSpread.LeftChange
        If m_curEditor IsNot Nothing Then
            ' Frozen columns do not scroll, so an editor on one of them keeps its position.
            If m_curCol >= spd1_Main.FrozenColumnCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks that the next Enter comes from a mouse click; DetailSpread_Enter reads and clears this
    ''' flag.
    ''' </summary>
    Private Sub DetailSpread_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DetailSpread.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub DetailSpread_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles DetailSpread.TopChange
        If m_curEditor IsNot Nothing Then
            ' Frozen rows do not scroll, so an editor on one of them keeps its position.
            If m_curRow >= spd1_Main.FrozenRowCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub

    Private Sub pnlBd_Spd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BundleSpeedPanel.Leave
        ' When focus leaves the panel, CellUpdateFromEditor is given the active control, so an
        ' edit is written back even when no LeaveCell occurs.
        Call CellUpdateFromEditor(Me.ActiveControl)
    End Sub

#End Region

#Region "行操作"

    ''' <summary>
    ''' Inserts a line at the current line's position and fills it from the line above, then resets
    ''' the hidden keys so the copy counts as a new line.
    ''' </summary>
    Private Sub mnuRowCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowCopy.Click
        Dim ErMsg As String = ""

        Try

            Dim intDan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            ' The first line has no line above to copy from, so the menu does nothing there.
            If intDan = 0 Then Exit Sub

            Call SpdAddNewRow(intDan)
            ' After the new line is added at intDan and renumbered, the data model copies 2 rows
            ' starting at intDan - DanSuu into rows starting at intDan, with -1 for both column
            ' arguments. For example, DanSuu = 2 and m_curRow = 5 give intDan = 4, so rows 2 and 3
            ' are copied to rows 4 and 5.
            Call SpdReNumber()
            '行コピー
            CType(DetailSpread.ActiveSheet.Models.Data, FarPoint.Win.Spread.Model.DefaultSheetDataModel).Copy(intDan - m_SpdInfo.DanSuu, _
                                                                                                       -1, _
                                                                                                       intDan, _
                                                                                                       -1, _
                                                                                                       2, _
                                                                                                       -1)

            'スプレッドに非表示項目を追加
            With m_SpdInfo
                ' Hidden fields copied from the source are reset here, so the new line does not
                ' keep the source's MEI_SEQ, JYU_NO, JLINE_NO, JDATA_NO, JMEI_SEQ or lot counts.
                Call SpdComm.SetCellValue_Integer(spd1_Main, intDan + .Fld(e_SpdFldNo.MEI_SEQ).Dan, _
                                                                 .Fld(e_SpdFldNo.MEI_SEQ).Retu, 0, False)
                Call SpdComm.SetCellValue_String(spd1_Main, intDan + .Fld(e_SpdFldNo.JYU_NO).Dan, _
                                                             .Fld(e_SpdFldNo.JYU_NO).Retu, "", False)
                Call SpdComm.SetCellValue_String(spd1_Main, intDan + .Fld(e_SpdFldNo.JLINE_NO).Dan, _
                                                            .Fld(e_SpdFldNo.JLINE_NO).Retu, "", False)

                Call SpdComm.SetCellValue_Integer(spd1_Main, intDan + .Fld(e_SpdFldNo.JDATA_NO).Dan, _
                                                             .Fld(e_SpdFldNo.JDATA_NO).Retu, 0, False)
                Call SpdComm.SetCellValue_Integer(spd1_Main, intDan + .Fld(e_SpdFldNo.JMEI_SEQ).Dan, _
                                                             .Fld(e_SpdFldNo.JMEI_SEQ).Retu, 0, False)
                Call SpdComm.SetCellValue_Integer(spd1_Main, intDan + .Fld(e_SpdFldNo.LotCutCnt).Dan, _
                                                             .Fld(e_SpdFldNo.LotCutCnt).Retu, 0, False)
                Call SpdComm.SetCellValue_Integer(spd1_Main, intDan + .Fld(e_SpdFldNo.LotUriCnt).Dan, _
                                                             .Fld(e_SpdFldNo.LotUriCnt).Retu, 0, False)
                Call SpdComm.SetCellValue_Integer(spd1_Main, intDan + .Fld(e_SpdFldNo.LotPrdCnt).Dan, _
                                                             .Fld(e_SpdFldNo.LotPrdCnt).Retu, 0, False)
            End With

            With m_SpdInfo
                ' Applies the electrode-based display to the new line from the values it now
                ' holds. The True argument follows the trailing comment about the update board.
                Call SpdInput_On_Denku(intDan, True)    '更新看板入りに面シボ型設定表示

                '先頭のEditor位置へ
                Call HideEditor(True)
                With m_SpdInfo.Fld(e_SpdFldNo.DENKU_RM)
                    ' Moves the editor to the DENKU_RM cell of the new line; HideEditor must run
                    ' first so the previous editor's value is written back.
                    Call ShowEditor(intDan + .Dan, .Retu, True, False)
                End With

                ' Totals are recalculated because the copied line adds its values to the sheet.
                Call RefreshTotal(-1)

                ' Applies cell states to the new line only, since its hidden fields were reset
                ' after the copy.
                Call SpdSetCellState_OneLine(intDan)
                Call ChangeKosinBtnStateToCanUse() 'F5:更新ボタンを使用可
            End With

        Catch ex As Exception
            ErMsg = ex.Message & vbNewLine & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If ErMsg <> "" Then
                MessageBox.Show(ErMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a blank line at the current line's position, gives it a GNO value, then renumbers
    ''' and puts the editor on it.
    ''' </summary>
    Private Sub mnuRowIns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowIns.Click
        Dim ErMsg As String = ""

        Try

            Dim intDan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            '1行追加
            Call SpdAddNewRow(intDan)


            '前の行の加工部数を設定(1行目の場合は、1)
            With m_SpdInfo.Fld(e_SpdFldNo.GNO)
                ' A new line takes GNO from the line above; only the first line starts at
                ' 1. For example, with DanSuu = 2 and intDan = 4, the value is read from row 2 +
                ' Dan.
                If intDan >= m_SpdInfo.DanSuu Then
                    Dim intWkBuSuu As Integer = SpdComm.GetCellValue_Integer(spd1_Main, intDan - m_SpdInfo.DanSuu + .Dan, .Retu)
                    Call SpdComm.SetCellValue_Integer(spd1_Main, intDan + .Dan, .Retu, intWkBuSuu, False)
                Else
                    ' First line: no line above to take GNO from.
                    Call SpdComm.SetCellValue_Integer(spd1_Main, intDan + .Dan, .Retu, 1, False)
                End If
            End With

            '行番号設定(EXCEPT AddNew Row)
            Call SpdReNumber()

            'Edit Hide⇒再表示(青カーソルを上の行へ移動)
            Call HideEditor(True)

            With m_SpdInfo
                ' Starts editing at the new line's DENKU_RM cell, the same entry cell used by row
                ' copy.
                Call ShowEditor(intDan + .Fld(e_SpdFldNo.DENKU_RM).Dan, .Fld(e_SpdFldNo.DENKU_RM).Retu, True, False)
            End With

            ' Recalculates totals and enables F5, because inserting a line changes the detail.
            Call RefreshTotal(-1)
            Call ChangeKosinBtnStateToCanUse() 'F5:更新ボタンを使用可

        Catch ex As Exception
            ErMsg = ex.Message & vbNewLine & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If ErMsg <> "" Then
                MessageBox.Show(ErMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Moves the current line up by swapping all of its DanSuu rows with the line above.
    ''' </summary>
    Private Sub mnuRowUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowUp.Click
        Dim ErMsg As String = ""

        Try

            ' For example, with DanSuu = 2 and m_curRow = 5, intDan is 4 and rows 4 and 5 are
            ' swapped with rows 2 and 3.
            Dim intDan As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            '1ブロック＝1行上段へ
            Call spd1_Main.SwapRange(intDan, _
                                     -1, _
                                     intDan - m_SpdInfo.DanSuu, _
                                     -1, _
                                     m_SpdInfo.DanSuu, _
                                     -1, _
                                     False)

            '行番号再設定
            Call SpdReNumber()

            'Edit Hide⇒再表示(青カーソルを上の行へ移動)
            Call HideEditor(True)

            ' Puts the editor one line higher in the same column, so the cursor follows the line
            ' that moved.
            Call ShowEditor(m_curRow - m_SpdInfo.DanSuu, m_curCol, True, False)
            Call ChangeKosinBtnStateToCanUse() 'F5:更新ボタンを使用可

        Catch ex As Exception
            ErMsg = ex.Message & vbNewLine & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If ErMsg <> "" Then
                MessageBox.Show(ErMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Moves the current line down by swapping its DanSuu rows with the next line. For example,
    ''' with DanSuu = 2 and intDan = 4, rows 4 and 5 are swapped with rows 6 and 7.
    ''' </summary>
    Private Sub mnuRowDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowDown.Click
        Dim ErMsg As String = ""

        Try

            Dim intDan As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            '1ブロック＝1行下段へ
            Call spd1_Main.SwapRange(intDan, _
                                     -1, _
                                     intDan + m_SpdInfo.DanSuu, _
                                     -1, _
                                     m_SpdInfo.DanSuu, _
                                     -1, _
                                     False)

            '行番号再設定
            Call SpdReNumber()

            'Edit Hide⇒再表示(青カーソルを下の行へ移動)
            Call HideEditor(True)

            ' Puts the editor one line lower in the same column, so the cursor follows the line
            ' that moved.
            Call ShowEditor(m_curRow + m_SpdInfo.DanSuu, m_curCol, True, False)
            Call ChangeKosinBtnStateToCanUse() 'F5:更新ボタンを使用可

        Catch ex As Exception
            ErMsg = ex.Message & vbNewLine & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If ErMsg <> "" Then
                MessageBox.Show(ErMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Shows fixed help text listing the Ctrl+F, Ctrl+I, Ctrl+U and Ctrl+D shortcuts and the
    ''' row-header menu. The handler only displays this text and changes nothing on the form.
    ''' </summary>
    Private Sub mnuHint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHint.Click
        Dim Msg As String
        Msg = "【前行コピー】" & vbNewLine & _
              "  ・品名、備考、加工先のセルで、Ctrl＋F キーを押すと、一つ上の行の内容を" & vbNewLine & _
              "  　コピー入力できます。" & _
              vbNewLine & vbNewLine & _
              "【行の挿入】" & vbNewLine & _
              "  ・最終行以外のセルで、Ctrl＋I キーを押すか、もしくは、" & vbNewLine & _
              "  　行ヘッダを右クリック→行の挿入 で、新規入力行を挿入します。" & _
              vbNewLine & vbNewLine & _
              "【行を上に移動】" & vbNewLine & _
              "  ・先頭行以外のセルで、Ctrl＋U キーを押すか、もしくは、" & vbNewLine & _
              "  　行ヘッダを右クリック→行を上に移動 で、行ごと上に移動できます。" & _
              vbNewLine & vbNewLine & _
              "【行を下に移動】" & vbNewLine & _
              "  ・最終行以外のセルで、Ctrl＋D キーを押すか、もしくは、" & vbNewLine & _
              "  　行ヘッダを右クリック→行を下に移動 で、行ごと下に移動できます。"

        ' Uses no icon because this is information rather than a warning, unlike the error boxes.
        Call MessageBox.Show(Msg, "明細の入力ヒント", MessageBoxButtons.OK, _
                                                  MessageBoxIcon.None)
    End Sub

#Region "Sub F5〜F11Key Syori"

    ''' <summary>
    ''' Commits the slip according to the current mode. Only the second-stage modes reach a database
    ''' action, per the note that confirmation is already done.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        '登録・訂正・削除確認済

        Select Case m_Mode
            Case MyMode.Add2
                Call SubDataInsert()
            Case MyMode.Edit2, MyMode.QuickEditWithAutoUnload
                Call SubDataUpdate()
            Case MyMode.Delete_2, MyMode.QuickDeleteWithAutoUnload
                Call SubDataDelete()
            ' In any other mode, F5 returns without doing anything.
            Case Else
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' F6 resets the form through SubModeInit.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        Call SubModeInit()
    End Sub

    ''' <summary>
    ''' F7 begins a new slip.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
        Call BeginAddSlip()
    End Sub

    ''' <summary>
    ''' F8 and F9 share BeginEditSlip; only the starting mode passed in, Edit_1 or Delete_1,
    ''' differs.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        Call BeginEditSlip(MyMode.Edit_1)
    End Sub

    Protected Overrides Sub SubF9Syori()
        Call BeginEditSlip(MyMode.Delete_1)
    End Sub

    ''' <summary>
    ''' Copies the current slip into a new one after asking, in FRM_D65_003, which supplier should
    ''' receive it.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim ErMsg As String = ""
        Dim FRM As FRM_D65_003 = Nothing

        Try
            ' Loads the global g_CopySetting with the original slip's data number and supplier
            ' before the dialog opens, so any reader during or after it sees both the old and the
            ' new supplier.
            g_CopySetting.Old_DATA_NO = m_MacOld.DATA_NO
            g_CopySetting.Old_SIRSK_CD = m_MacOld.SIRSK_CD
            g_CopySetting.Old_SIRSK_NM1 = m_MacOld.SIRSK_NM1
            g_CopySetting.Old_SIRSK_NM2 = m_MacOld.SIRSK_NM2

            '2.登録先仕入先選択画面（FRM_D65_003）にて、仕入先マスターにない会社を選択した場合
            '2.1.  上記の仕入先選択画面（FRM_D65_003）を常に表示するが、引数として、既存データ情報と、新登録データ情報の仕入先を引き渡す	

            '項目間のデータの移し替え
            g_CopySetting.New_SIRSK_CD = m_Sirsk.CD.Trim
            ' Supplier names are trimmed before storage, as the code is.
            g_CopySetting.New_SIRSK_NM1 = m_Sirsk.NM1.Trim
            g_CopySetting.New_SIRSK_NM2 = m_Sirsk.NM2.Trim

            ' The dialog is built with m_clsSirsk and shown modally with this form as owner.
            FRM = New FRM_D65_003(m_clsSirsk)
            Call FRM.ShowDialog(Me)
            ' On cancel, the method returns without entering copy mode, and the Finally block
            ' disposes the dialog.
            If FRM.DialogResult <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' On OK, the dialog is disposed and cleared here, so Finally does not dispose it a
            ' second time.
            Call FRM.Dispose()
            FRM = Nothing

            ' Enters copy-add mode only after the dialog returned OK.
            Call EnterCopyAddMode()

        Catch ex As Exception
            ErMsg = ex.Message & vbNewLine & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Disposes the dialog on the cancel and error paths. The inner Try discards disposal
            ' errors so the original error message still reaches the user.
            If FRM IsNot Nothing Then
                Try
                    Call FRM.Dispose()
                    FRM = Nothing
                Catch ex As Exception
                End Try
            End If
            If ErMsg <> "" Then
                MessageBox.Show(ErMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Empty override: F11 triggers nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
    End Sub

#End Region

End Class
