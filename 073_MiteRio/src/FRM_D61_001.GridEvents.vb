' Handles input for an in-place editor that floats over a FarPoint Spread grid in which each
' record spans m_SpdInfo.DanSuu physical rows, along with the grid's context-menu row commands and
' the function-key overrides of the base form. The editor KeyDown handlers branch on the field
' index kept in the editor's Tag. A lookup or copy writes a value into the editor, raises
' Modified, pushes it into the grid through CellUpdateFromEditor, then lowers Modified. Keys left
' unhandled go on to FncItiranKeyDown. Grid events show, hide or resize the editor as the current
' cell and scroll position change, and m_SpdMouseDownFlg carries a mouse press from MouseDown to
' Enter. Most handlers collect an error text in sMsg and show it in a message box from Finally.
Imports System.Diagnostics

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

#Region " 定数／変数 "
    '///////////////////////////////////////////////////////////////////////
    '// 定数
    '///////////////////////////////////////////////////////////////////////
    '   画面名

    '///////////////////////////////////////////////////////////////////////
    '// 変数
    '///////////////////////////////////////////////////////////////////////
    '   スプレッド関連

    '   画面モード関連

#End Region


#Region " エディタ ｲﾍﾞﾝﾄ "
    ''' --------------------------------------------------------
    ''' <summary>
    '''     文字列テキスト用KeyDownイベント処理</summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------
    Private Sub txtEditorStr_Nm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
     Handles txtEditorStr_Nm.KeyDown

        Dim sMsg As String = ""
        Dim nCurDan As Integer
        Dim bCanEdit As Boolean = False
        Dim sEdaban As String = ""
        Dim sHanyouCd As String = ""

        Try
            ' Integer division rounds m_curRow down to the first physical row of its record, e.g.
            ' DanSuu 3 and m_curRow 7 give (7 \ 3) * 3 = 6.
            nCurDan = (m_curRow \ m_SpdInfo.DanSuu) * m_SpdInfo.DanSuu
            ' The Tag holds the index into m_SpdInfo.Fld of the field being edited. Dan is that
            ' field's row offset inside a record, and Retu is its column.
            With m_SpdInfo.Fld(CInt(txtEditorStr_Nm.Tag))
                ' Editability of the grid cell under the editor. Only the F1 lookup and the
                ' Delete/Back branch for tags 5, 18 and 30 consult it.
                bCanEdit = SpdComm.GetCellState_Editable(spd1_Main, nCurDan + .Dan, .Retu)
            End With

            Select Case e.KeyCode
                ' F1キー ＝ 一覧画面起動
                Case Keys.F1
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        Case 18, 30
                        Case 5
                            ' ShowZaikoItiran receives the record's first row, the line kind and
                            ' the editability. A nonzero return only sets the message that Finally
                            ' shows.
                            If ShowZaikoItiran(nCurDan, enmSpdOneMeisaiKbn.ZaiLine, bCanEdit) <> 0 Then
                                sMsg = "在庫一覧画面の表示に失敗しました"
                            End If
                    End Select

                    ' F4キー = 詳細画面起動
                Case Keys.F4
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        Case 5, 18, 30
                            'ZN_倉庫
                            e.Handled = True
                            ' Only a zero return counts as a selection, and the chosen entry is
                            ' then read from FK02.gusrFK02_Souko. The current editor text is
                            ' passed as the starting value, along with the operator's JIGYOU_CD.
                            If FK02.FK02_Search_Souko(txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) = 0 Then
                                With m_MeisaiInput_Souko
                                    ' Initialize runs before the two fields are filled, so the
                                    ' stored selection holds nothing else from an earlier pick.
                                    .Initialize()
                                    ' The stored code and name are trimmed, while the editor
                                    ' receives the untrimmed code.
                                    .Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim
                                    .Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim
                                End With
                                With txtEditorStr_Nm
                                    .Text = FK02.gusrFK02_Souko.SOUKO_CD
                                    ' Modified is raised just before CellUpdateFromEditor and
                                    ' lowered right after. Every branch in this handler follows
                                    ' the same order.
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                        Case 44
                            '出荷先CD
                            e.Handled = True
                            ' For tag 44 the search key comes from the same record's SIRSK_CD cell
                            ' rather than from the editor, because the editor shows the name.
                            sHanyouCd = SpdComm.GetCellValue_String(spd1_Main, nCurDan + m_SpdInfo.Fld(fldId.SIRSK_CD).Dan, m_SpdInfo.Fld(fldId.SIRSK_CD).Retu)
                            ' This search passes m_sKnskInitJigyouCd, not the operator's JIGYOU_CD
                            ' used by the Souko search.
                            If FK02.FK02_Search_Sirsk(sHanyouCd, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                                ' The whole result is kept in m_MeisaiInput_Sirsk, and only its
                                ' SIRSK_RM is shown in the editor.
                                m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                With txtEditorStr_Nm
                                    .Text = m_MeisaiInput_Sirsk.SIRSK_RM
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select


                    ' Space ＝ 詳細画面起動
                Case Keys.Space
                    ' Space runs the same lookups as F4 for the same tags.
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        Case 5, 18, 30
                            'ZN_倉庫
                            e.Handled = True
                            e.Handled = True
                            If FK02.FK02_Search_Souko(txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) = 0 Then
                                With m_MeisaiInput_Souko
                                    .Initialize()
                                    .Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim
                                    .Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim
                                End With
                                With txtEditorStr_Nm
                                    .Text = FK02.gusrFK02_Souko.SOUKO_CD
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                        Case 44
                            '出荷先CD
                            e.Handled = True
                            sHanyouCd = SpdComm.GetCellValue_String(spd1_Main, nCurDan + m_SpdInfo.Fld(fldId.SIRSK_CD).Dan, m_SpdInfo.Fld(fldId.SIRSK_CD).Retu)
                            If FK02.FK02_Search_Sirsk(sHanyouCd, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                                m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                With txtEditorStr_Nm
                                    .Text = m_MeisaiInput_Sirsk.SIRSK_RM
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                    ' Delete or BackSpace = 編集されたフィールドをクリア
                Case Keys.Delete, Keys.Back
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        Case 5, 18, 30
                            'ZN_倉庫
                            If bCanEdit AndAlso txtEditorStr_Nm.Text <> "" Then
                                ' Tags 5, 18 and 30 clear only when the cell is editable and the
                                ' text is not already empty. Otherwise the key stays unhandled and
                                ' reaches FncItiranKeyDown.
                                e.Handled = True
                                ' Resetting the stored selection keeps it in step with the now
                                ' empty editor.
                                m_MeisaiInput_Souko.Initialize()
                                With txtEditorStr_Nm
                                    .Text = ""
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                        Case 44
                            '出荷先CD
                            If txtEditorStr_Nm.Text <> "" Then
                                e.Handled = True
                                ' Tag 44 clears without checking bCanEdit, and resets the whole
                                ' stored m_MeisaiInput_Sirsk entry.
                                m_MeisaiInput_Sirsk.Initialize()
                                With txtEditorStr_Nm
                                    .Text = ""
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                    'Ctrl+F :前行コピー
                    'ZN_倉庫(直前行コピー)
                    '出荷先CD
                Case Keys.F
                    ' Only plain Ctrl+F copies, and never on the first record since it has no
                    ' previous one. For example, with DanSuu 2, nCurDan 0 is skipped and nCurDan 4
                    ' copies from rows 2–3.
                    If (e.Control = True) AndAlso (e.Alt = False) AndAlso (e.Shift = False) AndAlso (nCurDan >= m_SpdInfo.DanSuu) Then
                        Select Case CInt(txtEditorStr_Nm.Tag)
                            Case 4                       'ZN_倉庫(直前行コピー)
                                e.Handled = True
                                ' The source row is the same field in the previous record: nCurDan
                                ' - DanSuu + Dan. With DanSuu 2, nCurDan 4 and Dan 1, that is row
                                ' 3.
                                sEdaban = SpdComm.GetCellValue_String(spd1_Main, nCurDan - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.HIN_NM1).Dan, m_SpdInfo.Fld(fldId.HIN_NM1).Retu)
                                With txtEditorStr_Nm
                                    .Text = sEdaban
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            Case 43                       '配送先（直前行コピー)
                                e.Handled = True
                                ' Tag 43 copies the previous record's BIKOU cell through the same
                                ' row arithmetic.
                                sEdaban = SpdComm.GetCellValue_String(spd1_Main, nCurDan - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.BIKOU).Dan, m_SpdInfo.Fld(fldId.BIKOU).Retu)
                                With txtEditorStr_Nm
                                    .Text = sEdaban
                                    .Modified = True
                                End With

                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            Case 44         '出荷先
                                e.Handled = True
                                '出荷先データのクリア
                                m_MeisaiInput_Sirsk.Initialize()
                                '前行のデータから、CDとRMを取得
                                With m_MeisaiInput_Sirsk
                                    ' Tag 44 copies both code and name from the previous record
                                    ' into the stored selection, then shows the name.
                                    .SIRSK_CD = SpdComm.GetCellValue_String(spd1_Main, nCurDan - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.SIRSK_CD).Dan, m_SpdInfo.Fld(fldId.SIRSK_CD).Retu)
                                    .SIRSK_RM = SpdComm.GetCellValue_String(spd1_Main, nCurDan - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.SIRSK_RM).Dan, m_SpdInfo.Fld(fldId.SIRSK_RM).Retu)
                                End With
                                '画面にデータをセット
                                With txtEditorStr_Nm
                                    .Text = m_MeisaiInput_Sirsk.SIRSK_RM
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                        End Select
                    End If
            End Select

            ' Any key no branch consumed is passed to FncItiranKeyDown, the handler the grid's own
            ' KeyDown and the numeric editor also use.
            If e.Handled = False Then FncItiranKeyDown(sender, e)

        Catch ex As Exception
            Dim st As New StackTrace
            ' Frame 0 of a fresh StackTrace is this method, so the message names the type and
            ' handler where the error was caught.
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            ' Finally shows both caught errors and the lookup-failure text set earlier in the Try.
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' For tags 15, 27 and 39, the proposed text e.Result must be exactly "P" or "K". Anything else
    ''' is cancelled, including empty text and lowercase letters, so the value cannot be cleared by
    ''' typing.
    ''' </summary>
    Private Sub txtEditorStr_Nm_TextChanging(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.TextChangingEventArgs) _
        Handles txtEditorStr_Nm.TextChanging

        Dim sMsg As String = ""

        Try
            Select Case CInt(txtEditorStr_Nm.Tag)
                Case 15, 27, 39 'タテ区分
                    Select Case e.Result
                        Case "P"
                        Case "K"
                        Case Else
                            e.Cancel = True
                    End Select
            End Select


        Catch ex As Exception
            Dim st As New StackTrace
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub


    ''' --------------------------------------------------------
    ''' <summary>
    '''     数値テキスト用KeyDownイベント処理</summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------
    Private Sub txtEditorNum_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
     Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow

        Dim sMsg As String = ""
        Dim nCurDan As Integer

        Try
            ' Computed the same way as in the string editor, although no branch below reads it.
            nCurDan = (m_curRow \ m_SpdInfo.DanSuu) * m_SpdInfo.DanSuu
            Select Case e.KeyCode
                    ' Delete or BackSpace = 編集されたフィールドをクリア
                Case Keys.Delete, Keys.Back
                    With txtEditorNum
                        ' The sign reset happens only when the whole text is selected; an empty
                        ' text also matches. The key is not marked handled, so it still reaches
                        ' FncItiranKeyDown.
                        If .SelectedText = .Text Then
                            Select Case CInt(txtEditorNum.Tag)
                                Case 7, 8, 9, 10, 11, 16, 17, 20, 21, 22, _
                                    23, 24, 28, 29, 32, 33, 34, 35, 36, 40, 41
                                    ' For the listed numeric fields, sign control is set back to
                                    ' NoControl, and only when it differs.
                                    If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.NoControl Then
                                        .ValueSign = GrapeCity.Win.Editors.ValueSignControl.NoControl
                                    End If
                            End Select
                        End If
                    End With

            End Select

            If e.Handled = False Then FncItiranKeyDown(sender, e)

        Catch ex As Exception
            Dim st As New StackTrace
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Attached only to cboEditor_Tani's KeyPress. A full-width space flips the drop-down, and
    ''' Handled keeps the character out of the text.
    ''' </summary>
    Private Sub cboEditableType_KeyPress(ByVal sender As Object, _
                                         ByVal e As KeyPressEventArgs) _
                Handles cboEditor_Tani.KeyPress

        '全角スペース（12288）の場合はドロップダウンを切り替える
        If e.KeyChar = ChrW(12288) Then
            e.Handled = True
            ' The cast assumes the sender is a Ctl_GcColorCombo.
            With CType(sender, Ctl_GcColorCombo)
                .DroppedDown = Not .DroppedDown
            End With
        End If

    End Sub
#End Region

#Region " スプレッドイベント "
    Private Sub spd1_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) _
     Handles spd1.ButtonClicked
        Dim nFldNo As Integer
        Dim nFld As Integer
        With e
            ' Maps the clicked cell to a field id in nFldNo, which is compared with fldId, and to
            ' nFld, which is passed to SpdInput_On_DelChk.
            SpdComm2.GetSpdFldIdx(m_SpdInfo, .Row, .Column, nFldNo, nFld)
            Select Case nFldNo
                Case fldId.DelChk
                    ' After the delete check is applied, the update button is made usable.
                    SpdInput_On_DelChk(nFld)
                    Call ChangeKosinBtnStateToCanUse()

                Case fldId.CHECK_MK
                    Call ChangeKosinBtnStateToCanUse()

                    Call ChangeKosinBtnStateToCanUse()
            End Select
        End With
    End Sub

    Private Sub spd1_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) _
        Handles spd1.CellClick

        Dim sMsg As String = ""

        Try
            ' The context menu opens only for a right click on a row header while
            ' m_GamenKyoka.EditValue is True.
            If e.RowHeader AndAlso e.Button = MouseButtons.Right AndAlso m_GamenKyoka.EditValue = True Then

                ' A nonzero result cancels the menu. Exit Sub inside Try still runs Finally, so
                ' any text ChangeMenuEnabled put in sMsg is shown.
                If ChangeMenuEnabled(e.Row, sMsg) <> 0 Then
                    Exit Sub
                End If
                ' The menu opens at the click position given by the event, relative to spd1.
                mnuSpd.Show(spd1, e.X, e.Y)

            End If

        Catch ex As Exception
            Dim st As New StackTrace
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    Private Sub spd1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles spd1.EnabledChanged
    End Sub

    Private Sub spd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles spd1.Enter

        'Spread上のマウスのリリースによるフォーカスセット時はエディターにフォーカスを移動する
        'オートフィルした時にエディターにフォーカスがあたるムーブが起こらないようにする
        If m_SpdMouseDownFlg = False Then
            ' When focus reaches the grid other than by a mouse press, it is forwarded to the
            ' current editor, if one exists and is visible and enabled.
            If Not m_curEditor Is Nothing Then
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    m_curEditor.Focus()
                End If
            End If
        End If
        ' The flag is cleared on every Enter, so a mouse press suppresses the forward only once.
        m_SpdMouseDownFlg = False

    End Sub

    Private Sub spd1_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) _
     Handles spd1.EnterCell
        ' The flag is cleared before the editor moves to the entered cell, so a later Enter
        ' forwards focus again.
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column, True, False)
    End Sub

    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
     Handles spd1.KeyDown
        ' Keys pressed on the grid itself go through the same FncItiranKeyDown path as unhandled
        ' editor keys.
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spd1_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) _
     Handles spd1.LeaveCell
        m_SpdMouseDownFlg = False
        ' LeaveCell hides the editor, and EnterCell shows it at the new cell, so the editor always
        ' follows the active cell.
        HideEditor(True)
    End Sub

    Private Sub spd1_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) _
     Handles spd1.LeftChange
        If m_curEditor Is Nothing Then Exit Sub
        ' An editor on a frozen column does not move on horizontal scroll, so it is only resized
        ' beyond FrozenColumnCount.
        If m_curCol < spd1_Main.FrozenColumnCount Then Exit Sub
        ResizeEditor()
    End Sub

    Private Sub spd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
     Handles spd1.MouseDown
        ' Set here and read by spd1_Enter, which runs next when the press gives the grid focus.
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spd1_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) _
     Handles spd1.TopChange
        If m_curEditor Is Nothing Then Exit Sub
        ' Same rule for vertical scroll: an editor on a frozen row is left in place.
        If m_curRow < spd1_Main.FrozenRowCount Then Exit Sub
        ResizeEditor()
    End Sub

    Private Sub pnlBd_Spd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles pnlBd_Spd.Leave
        ' Leaving the grid panel pushes the editor's pending value into the grid, passing the
        ' control that now has focus.
        CellUpdateFromEditor(Me.ActiveControl)
    End Sub
#End Region

#Region " コンテキストメニュー "
    Private Sub mnuRowCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles mnuRowCopy.Click

        Dim sMsg As String = ""

        Try
            Dim nCurDan As Integer = (m_curRow \ m_SpdInfo.DanSuu) * m_SpdInfo.DanSuu
            ' The first record has no previous record to copy from, so nothing happens.
            If nCurDan = 0 Then Exit Sub
            '現在フォーカスのある行の１段目を追加
            SpdAddNewRow(nCurDan)
            '行番号を再設定
            SpdReNumber()
            'スプレットにデータコピー
            Dim model As New FarPoint.Win.Spread.Model.DefaultSheetDataModel
            ' SpdAddNewRow has inserted empty rows at nCurDan, pushing the current record down.
            ' The previous record's DanSuu rows are then copied into them, with -1 columns
            ' spanning all columns. For example, DanSuu 2 and nCurDan 4 copy rows 2–3 into rows
            ' 4–5.
            CType(spd1.ActiveSheet.Models.Data, FarPoint.Win.Spread.Model.DefaultSheetDataModel).Copy(nCurDan - m_SpdInfo.DanSuu, -1, nCurDan, -1, m_SpdInfo.DanSuu, -1)
            '追加行のデータをクリアして初期設定
            With m_SpdInfo.Fld(fldId.MEI_SEQ)
                ' MEI_SEQ in the new record is set to 0 so it does not carry the copied record's
                ' value.
                SpdComm.SetCellValue_Integer(spd1_Main, nCurDan + .Dan, .Retu, 0, False)
            End With
            ' The editor is hidden, then reopened on the new record's HIN_CD cell.
            HideEditor(True)            ' エディタを隠す
            '1列目の開始行にカーソル移動
            With m_SpdInfo.Fld(fldId.HIN_CD)
                ShowEditor(nCurDan + .Dan, .Retu, True, False)
            End With
            '複写元のCELLの状態をﾀｳｯﾁするように設定
            Call SpdSetCellState_OneLine(nCurDan)
            ' Cell states are set for the new record, then the update button is made usable.
            Call ChangeKosinBtnStateToCanUse()               ' 更新ボタン押下可へ 

        Catch ex As Exception
            Dim st As New StackTrace
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub mnuRowIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles mnuRowIns.Click

        Dim sMsg As String = ""

        Try
            ' 行挿入
            Dim nCurDan As Integer = (m_curRow \ m_SpdInfo.DanSuu) * m_SpdInfo.DanSuu
            ' Inserts a new record at the start of the current one and renumbers. Unlike the copy,
            ' insertion is also allowed at the top.
            SpdAddNewRow(nCurDan)
            SpdReNumber()
            '挿入したので「日付」をCell移動する
            HideEditor(True)
            With m_SpdInfo.Fld(fldId.HIN_CD)
                ShowEditor(nCurDan + .Dan, .Retu, True, False)
            End With

            Call ChangeKosinBtnStateToCanUse()               ' 更新ボタン押下可へ

        Catch ex As Exception
            Dim st As New StackTrace
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub mnuRowUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles mnuRowUp.Click
        Dim sMsg As String = ""

        Try
            ' カレントがある行の１段目を引数に行を入れ替える
            Dim nCurDan As Integer = (m_curRow \ m_SpdInfo.DanSuu) * m_SpdInfo.DanSuu
            ' Swaps the current record's DanSuu rows with those of the record above. For example,
            ' DanSuu 2 and nCurDan 4 swap rows 4–5 with rows 2–3.
            spd1_Main.SwapRange(nCurDan, -1, nCurDan - m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)
            SpdReNumber()
            '入れ替えたので元のCellへ移動する
            HideEditor(True)
            ' The editor follows the moved cell, keeping its offset in the record, e.g. m_curRow 5
            ' with DanSuu 2 becomes 3.
            ShowEditor(m_curRow - m_SpdInfo.DanSuu, m_curCol, True, False)
            Call ChangeKosinBtnStateToCanUse()               ' 更新ボタン押下可へ

        Catch ex As Exception
            Dim st As New StackTrace
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub mnuRowDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles mnuRowDown.Click

        Dim sMsg As String = ""

        Try
            ' カレントがある行の１段目を引数に行を入れ替える
            Dim nCurDan As Integer = (m_curRow \ m_SpdInfo.DanSuu) * m_SpdInfo.DanSuu
            ' Swaps the current record's rows with the record below, a mirror of the move up.
            spd1_Main.SwapRange(nCurDan, -1, nCurDan + m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)
            SpdReNumber()
            '入れ替えたので元のCellへ移動する
            HideEditor(True)
            ' The editor moves down by one record, to the same cell the data moved to.
            ShowEditor(m_curRow + m_SpdInfo.DanSuu, m_curCol, True, False)
            Call ChangeKosinBtnStateToCanUse()               ' 更新ボタン押下可へ

        Catch ex As Exception
            Dim st As New StackTrace
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region " 機能ボタン押下処理 "
    ''' <summary>
    ''' The editor is hidden before saving. The mode then picks insert, update or delete, and any
    ''' other mode does nothing.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        HideEditor(True)
        Select Case m_Mode
            Case MyMode.Add_2    ' 明細追加モード
                SubDataInsert()
                Exit Select

            Case MyMode.Edit_2   ' 明細編集モード
                SubDataUpdate()
                Exit Select

            Case MyMode.Delete_2 ' 明細削除モード
                SubDataDelete()
                Exit Select

            Case Else

        End Select
    End Sub

    Protected Overrides Sub SubF6Syori()
        ' F6 returns to the initial mode.
        SubModeInit()
    End Sub

    Protected Overrides Sub SubF7Syori()
        ' F7 starts add mode.
        SubModeAdd_1()
    End Sub

    Protected Overrides Sub SubF8Syori()
        ' F8 and F9 share SubModeEdit_1 and differ only in the mode passed, edit or delete.
        SubModeEdit_1(MyMode.Edit_1)
    End Sub

    Protected Overrides Sub SubF9Syori()
        SubModeEdit_1(MyMode.Delete_1)
    End Sub

    Protected Overrides Sub SubF10Syori()
        ' F10 starts copy-add.
        SubModeCopyAdd_2()
    End Sub

    Protected Overrides Sub SubF11Syori()
        Dim sMsg As String = ""

        Try
            'ヘッダーの表示・非表示
            grpHd.Visible = Not grpHd.Visible

            If grpHd.Visible = True Then
                '明細モードの場合はヘッダーパネルを縮める

                If m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.Delete_2 OrElse m_Mode = MyMode.Edit_2 Then
                    ShrinkHeaderPanel(sMsg)

                End If

                'ヘッダーを表示する場合はフォーカス修正
                spd1_Enter(Nothing, Nothing)
            End If


        Catch ex As Exception
            Dim st As New StackTrace
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region


End Class
