' Handles the slip-detail grid spd1 and the form's function keys. Cell entry, cell exit, scrolling
' and focus events keep a single floating editor control (m_curEditor) positioned over the current
' cell through ShowEditor, HideEditor and ResizeEditor, and its value is written back to the sheet
' when the grid panel loses focus. The row-header context menu inserts, copies and moves blocks of
' DanSuu sheet rows that together form one detail line. It renumbers the lines after each change
' and enables the update button. The F5 to F11 overrides route to insert, update, delete, mode
' changes, a copy dialog and hiding the header.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "《イベント》"

    ''' <summary>
    ''' Checks the shipment combo choice against the line's quantities and asks for confirmation
    ''' when the choice contradicts them; if the user does not answer Yes, the combo is set back to
    ''' the other option.
    ''' </summary>
    Private Sub cboEditor_Syukka_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEditor_Syukka.SelectedIndexChanged

        Dim msg As String = ""

        Dim dan As Integer
        Dim shohinCd As String

        Dim sur As Decimal
        Dim kanSur As Decimal
        Dim yotei_sur As Decimal
        Dim yotei_kansur As Decimal
        Dim jutyu_sur As Decimal
        Dim jutyu_Kansur As Decimal

        Dim km_sur As FKDef.genmSurKanriKbn = FKDef.genmSurKanriKbn.KanriSur
        Dim zaiko_kbn As Integer

        Try

            '   表示ダン取得
            dan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            '   商品コードチェック
            With m_SpdInfo
                shohinCd = GetCellValue_String(spd1_Main, dan + .Fld(46).Dan, .Fld(46).Retu)

                sur = GetCellValue_Decimal(spd1_Main, dan + .Fld(25).Dan, .Fld(25).Retu)
                kanSur = GetCellValue_Decimal(spd1_Main, dan + .Fld(26).Dan, .Fld(26).Retu)

                yotei_sur = GetCellValue_Decimal(spd1_Main, dan + .Fld(58).Dan, .Fld(58).Retu)
                yotei_kansur = GetCellValue_Decimal(spd1_Main, dan + .Fld(59).Dan, .Fld(59).Retu)

                jutyu_sur = GetCellValue_Decimal(spd1_Main, dan + .Fld(62).Dan, .Fld(62).Retu)
                jutyu_Kansur = GetCellValue_Decimal(spd1_Main, dan + .Fld(63).Dan, .Fld(63).Retu)

                ' The quantity management kind decides whether the comparisons below use the
                ' kanSur-side values or the sur-side values.
                km_sur = CType(GetCellValue_Integer(spd1_Main, dan + .Fld(69).Dan, .Fld(69).Retu), FKDef.genmSurKanriKbn)
                zaiko_kbn = GetCellValue_Integer(spd1_Main, dan + .Fld(70).Dan, .Fld(70).Retu)

            End With

            ' For product code "590" the handler returns without any check, so either choice is
            ' accepted as is.
            If shohinCd = "590" Then
                Exit Sub
            End If

            ' SelectedIndex 0 is 全数 and 1 is 一部, in the order SetStaticCombo adds them, so Case 1
            ' is 全数 and Case 2 is 一部.
            Select Case cboEditor_Syukka.SelectedIndex + 1

                Case 1

                    ' Choosing 全数 while shipped plus scheduled is still below the ordered amount,
                    ' e.g. 3 + 2 < 10, asks for confirmation; an ordered amount of 0 never
                    ' prompts.
                    If km_sur = FKDef.genmSurKanriKbn.KanriJur Then

                        If kanSur + yotei_kansur < jutyu_Kansur AndAlso jutyu_Kansur <> 0 AndAlso MessageBox.Show("この行は全数出荷していません。" & vbNewLine & "全数出荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                            ' The Case 2 condition is the exact opposite of this one, so if the
                            ' handler runs again after this reset it does not ask a second time.
                            cboEditor_Syukka.SelectedIndex = 1
                        End If

                    Else

                        If sur + yotei_sur < jutyu_sur AndAlso jutyu_sur <> 0 AndAlso MessageBox.Show("この行は全数出荷していません。" & vbNewLine & "全数出荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                            cboEditor_Syukka.SelectedIndex = 1
                        End If

                    End If

                Case 2

                    ' Choosing 一部 when shipped plus scheduled already reaches the ordered amount,
                    ' or nothing was ordered, asks whether to keep it as partial; without Yes the
                    ' combo goes back to 全数.
                    If km_sur = FKDef.genmSurKanriKbn.KanriJur Then

                        If (kanSur + yotei_kansur >= jutyu_Kansur OrElse jutyu_Kansur = 0) AndAlso MessageBox.Show("この行は全数出荷しています。" & vbNewLine & "一部出荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                            cboEditor_Syukka.SelectedIndex = 0
                        End If

                    Else

                        If (sur + yotei_sur >= jutyu_sur OrElse jutyu_sur = 0) AndAlso MessageBox.Show("この行は全数出荷しています。" & vbNewLine & "一部出荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                            cboEditor_Syukka.SelectedIndex = 0
                        End If

                    End If

            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message shows the exception text,
            ' this class and this method name; Finally then displays it once.
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' A full-width space typed into the unit combo toggles its drop-down and is consumed, so the
    ''' space is never typed into the control as text.
    ''' </summary>
    Private Sub cboEditableType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboEditor_Tani.KeyPress
        Dim ctl As Ctl_GcColorCombo
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True
            ctl = DirectCast(sender, Ctl_GcColorCombo)
            ctl.DroppedDown = Not ctl.DroppedDown
        End If
    End Sub

    Private Sub spd1_ButtonClicked(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spd1.ButtonClicked

        Dim ene_Row As Integer
        Dim enm_Retu As Integer

        ' Converts the clicked sheet cell into field coordinates; the first output chooses which
        ' button field was clicked.
        Call GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, ene_Row, enm_Retu)

        Select Case ene_Row

            Case 0
                ' The button field with index 0 also applies the delete-check state to the line
                ' before enabling the update button.
                SpdInput_On_DelChk(enm_Retu)
                ChangeKosinBtnStateToCanUse()
            Case 39
                ChangeKosinBtnStateToCanUse()
            Case 30
                ' Button field 30 applies the direct-delivery check to the line before enabling
                ' the update button.
                SpdInput_On_ChokusoChk(enm_Retu)
                ChangeKosinBtnStateToCanUse()
        End Select

    End Sub

    Private Sub spd1_CellClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellClick
        Dim msg As String = ""

        Try
            ' The row-header menu opens only on a right click and only when the screen allows
            ' editing.
            If e.RowHeader Then
                '   行ヘッダクリック
                If e.Button = Windows.Forms.MouseButtons.Right AndAlso m_GamenKyoka.EditValue = True Then    '   右クリックメニュー表示

                    ' A non-zero result leaves without showing the menu; any text put into msg is
                    ' still shown by Finally, because Exit Sub inside Try runs it.
                    If ChangeMenuEnabled(e.Row, msg) <> 0 Then Exit Sub
                    Me.mnuSpd.Show(Me.spd1, e.X, e.Y)
                End If
            End If

        Catch ex As Exception
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

    Private Sub spd1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.EnabledChanged

    End Sub

    ''' <summary>
    ''' When the grid gets focus by keyboard, focus moves straight on to the visible, enabled
    ''' editor; after a mouse press the click itself decides the cell, so no focus is forced.
    ''' </summary>
    Private Sub spd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.Enter

        If Not m_SpdMouseDownFlg Then

            '   Spreadに入った瞬間にエディターを表示
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible AndAlso m_curEditor.Enabled Then
                    m_curEditor.Focus()
                End If
            End If
        End If
        ' The flag is cleared in every case so that it only covers the focus change caused by one
        ' mouse press.
        m_SpdMouseDownFlg = False

    End Sub

    Private Sub spd1_EnterCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell
        m_SpdMouseDownFlg = False
        ' Every cell entry rebuilds the floating editor for the new cell; LeaveCell hides it
        ' first, so only one editor is shown at a time.
        ShowEditor(e.Row, e.Column, True, False)
    End Sub

    Private Sub spd1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        ' Key handling is passed to the shared FncItiranKeyDown handler.
        Call FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spd1_LeaveCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        m_SpdMouseDownFlg = False
        HideEditor(True)
    End Sub

    Private Sub spd1_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd1.LeftChange

        ' Frozen columns do not scroll, so the editor only needs to be moved again when the
        ' current cell is in a scrolling column.
        If m_curEditor IsNot Nothing AndAlso m_curCol >= spd1_Main.FrozenColumnCount Then
            '   エディタ表示中の横スクロールの場合はかならず非表示する
            ResizeEditor()
        End If

    End Sub

    Private Sub spd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spd1.MouseDown
        ' Recorded here so that spd1_Enter can tell a mouse entry from a keyboard entry.
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spd1_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spd1.TopChange
        ' As with horizontal scrolling, an editor on a frozen row stays in place, so only editors
        ' on scrolling rows are moved again.
        If m_curEditor IsNot Nothing AndAlso m_curRow >= spd1_Main.FrozenRowCount Then
            '   エディタ表示中の縦スクロールの場合はかならず非表示する
            ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the grid panel is when the active editor's value is written into the sheet; without
    ''' this, a value typed just before clicking elsewhere would stay only in the editor.
    ''' </summary>
    Private Sub pnlBd_Spd_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlBd_Spd.Leave

        '   エディタの値をスプレッドに書き戻し

        CellUpdateFromEditor(Me.ActiveControl)

    End Sub

    Private Sub mnuRowCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowCopy.Click

        Dim msg As String = ""

        Dim curDan As Integer

        Try

            ' Base row of the current detail block; the first block (base 0) has no line above it,
            ' so copying is not done there.
            curDan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            If curDan = 0 Then
                Exit Sub
            End If

            ' A blank block is inserted at curDan and the lines are renumbered before the data is
            ' copied into it.
            SpdAddNewRow(curDan)            '   新規行挿入
            SpdReNumber()                   '   行をリナンバーする

            '****************************
            '   アクティブシートに行のコピーが使えないのでデータモデルから行コピー
            '****************************
            Dim data As New DefaultSheetDataModel
            data = spd1.ActiveSheet.Models.Data
            ' Copies DanSuu whole rows, starting one block above curDan, onto the block at curDan
            ' through the sheet data model.
            data.Copy(curDan - m_SpdInfo.DanSuu, -1, curDan, -1, m_SpdInfo.DanSuu, -1)

            '   ひかれ数は0
            With m_SpdInfo
                SetCellValue_Integer(spd1_Main, curDan + .Fld(42).Dan, .Fld(42).Retu, 0, False)
                SetCellValue_Integer(spd1_Main, curDan + .Fld(56).Dan, .Fld(56).Retu, 0, False)
                SetCellValue_Integer(spd1_Main, curDan + .Fld(42).Dan, .Fld(42).Retu, 0, False)
            End With

            ' Runs the slip-category handling for the new line, as is done for direct input.
            SpdInput_On_Denku(curDan, True)

            '   品名へ
            HideEditor(True)
            With m_SpdInfo
                ' Focus goes to field 7 of the new line, and the totals are recalculated over all
                ' lines.
                ShowEditor(curDan + .Fld(7).Dan, .Fld(7).Retu, True, False)

            End With

            RefreshTotal(-1)
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

    Private Sub mnuRowIns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowIns.Click

        Dim msg As String = ""

        Dim curDan As Integer

        Try

            ' Inserts an empty line at the current block; the lines below move down and are
            ' renumbered.
            curDan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            SpdAddNewRow(curDan)
            SpdReNumber()

            '   品名へ
            HideEditor(True)
            With m_SpdInfo
                ShowEditor(curDan + .Fld(7).Dan, .Fld(7).Retu, True, False)

            End With

            RefreshTotal(-1)
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

    Private Sub mnuRowUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowUp.Click

        Dim msg As String = ""

        Dim curDan As Integer

        Try

            ' With DanSuu 2 and m_curRow 5 the base is 4, so rows 4 and 5 swap with rows 2 and 3.
            curDan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            spd1_Main.SwapRange(curDan, -1, curDan - m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)
            SpdReNumber()

            HideEditor(True)
            ' The editor moves up one block in the same column, so the cursor stays on the line
            ' that moved.
            ShowEditor(m_curRow - m_SpdInfo.DanSuu, m_curCol, True, False)

            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

    Private Sub mnuRowDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowDown.Click

        Dim msg As String = ""

        Dim curDan As Integer

        Try

            curDan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            ' Same as moving up, but the swap is with the following block and the editor moves
            ' down by DanSuu rows.
            spd1_Main.SwapRange(curDan, -1, curDan + m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)
            SpdReNumber()

            HideEditor(True)
            ShowEditor(m_curRow + m_SpdInfo.DanSuu, m_curCol, True, False)

            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

    Private Sub mnuHint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHint.Click

        MessageBox.Show("【受注No/受注行No】" & vbNewLine & _
                        "  ・伝票機能(売上)の「受注Noを明細単位で入力する」がONで、且つ" & vbNewLine & _
                        "　　ヘッダの受注Noを入力した場合のみ、この列が表示されます。" & vbNewLine & _
                        "  ・直接手入力はできません。入力したい場合は Space もしくは F4 キーで" & vbNewLine & _
                        "    受注明細検索画面から選択して下さい。" & vbNewLine & _
                        "  ・クリアしたい場合は Delete キーを押して下さい。" & vbNewLine & _
                        vbNewLine & _
                        "【倉庫】" & vbNewLine & _
                        "  ・直接手入力はできません。" & vbNewLine & _
                        "  ・商品入力時に商品マスタで登録している倉庫が自動セットされますので、" & vbNewLine & _
                        "    変更したい場合は Space もしくは F4 キーで倉庫別在庫一覧画面から選択" & vbNewLine & _
                        "    して下さい。" & vbNewLine & _
                        "  ・クリアしたい場合は Delete キーを押して下さい。" & vbNewLine & _
                        vbNewLine & _
                        "【仕入先】" & vbNewLine & _
                        "  ・直接手入力はできません。" & vbNewLine & _
                        "  ・商品入力時に商品マスタで登録している仕入先が自動セットされますので、" & vbNewLine & _
                        "  　変更したい場合は Space もしくは F4 キーで仕入先参照画面から選択して" & vbNewLine & _
                        "    下さい。" & vbNewLine & _
                        "  ・クリアしたい場合は Delete キーを押して下さい。" & vbNewLine & _
                        vbNewLine & _
                        "【前行コピー】" & vbNewLine & _
                        "  ・品名、備考、仕入先のセルで、Ctrl＋F キーを押すと、一つ上の行の内容を" & vbNewLine & _
                        "  　コピー入力できます。" & vbNewLine & _
                        vbNewLine & _
                        "【行の挿入】" & vbNewLine & _
                        "  ・最終行以外のセルで、Ctrl＋I キーを押すか、もしくは、" & vbNewLine & _
                        "  　行ヘッダを右クリック→行の挿入 で、新規入力行を挿入します。" & vbNewLine & _
                        vbNewLine & _
                        "【行を上に移動】" & vbNewLine & _
                        "  ・先頭行以外のセルで、Ctrl＋U キーを押すか、もしくは、" & vbNewLine & _
                        "  　行ヘッダを右クリック→行を上に移動 で、行ごと上に移動できます。" & vbNewLine & _
                        vbNewLine & _
                        "【行を下に移動】" & vbNewLine & _
                        "  ・最終行以外のセルで、Ctrl＋D キーを押すか、もしくは、" & vbNewLine & _
                        "  　行ヘッダを右クリック→行を下に移動 で、行ごと下に移動できます。", _
                         "明細の入力ヒント", MessageBoxButtons.OK, MessageBoxIcon.None)

    End Sub

#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' [機能]   F5処理
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()

        ' F5 only does something in the three *_2 modes; an old slip number of 999999999 sends
        ' update and delete to the _IkkatuZei routines instead of the normal ones.
        Select Case m_Mode
            Case MyMode.Add_2
                SubDataInsert()
            Case MyMode.Edit_2
                If m_UriOld.DEN_NO = 999999999 Then
                    SubDataUpdate_IkkatuZei()
                Else
                    SubDataUpdate()
                End If
            Case MyMode.Delete_2
                If m_UriOld.DEN_NO = 999999999 Then
                    SubDataDelete_IkkatuZei()
                Else
                    SubDataDelete()
                End If
        End Select

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' [機能]   F6処理
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()

        ' F6 returns the screen to its initial mode.
        SubModeInit()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' [機能]   F7処理
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub SubF7Syori()

        ' F7 starts add mode.
        SubModeAdd_1()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' [機能]   F8処理
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()

        ' F8 and F9 share one entry routine and differ only in the mode passed, edit or delete.
        SubModeEdit_1(MyMode.Edit_1)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' [機能]   F9処理
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()

        SubModeEdit_1(MyMode.Delete_1)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' [機能]   F10処理
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()

        ' Copies the loaded slip into a new one: the old slip's values and the current customer's
        ' values go into the shared g_CopySetting, which FRM_D11_004 uses.
        Dim msg As String = ""
        Dim frmD11_004 As FRM_D11_004 = Nothing

        Try
            '-------------------------
            '   画面間情報設定
            '-------------------------

            '   コピー対象の旧情報を設定する
            With g_CopySetting
                .Old_DATA_NO = m_UriOld.DATA_NO
                .Old_TOKSK_CD = m_UriOld.TOKSK_CD
                .Old_TOKSK_NM1 = m_UriOld.TOKSK_NM1
                .Old_TOKSK_NM2 = m_UriOld.TOKSK_NM2
                .Old_TAX_PROC_FL = m_UriOld.TAX_PROC_FL
                .Old_GENKAKE_FL = m_UriOld.GENKAKE_FL
                .Old_SEQSK_CD = m_UriOld.SEQSK_CD

                .New_TOKSK_CD = m_Toksk.CD.Trim
                .New_TOKSK_NM1 = m_Toksk.NM1.Trim
                .New_TOKSK_NM2 = m_Toksk.NM2.Trim
                .New_TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                .New_GENKAKE_FL = m_Toksk.GENKAKE_FL
            End With

            '   子画面へ遷移
            frmD11_004 = New FRM_D11_004(m_clsToksk)
            frmD11_004.ShowDialog(Me)
            ' The copy only continues when the dialog returns OK; on any other result, Exit Sub
            ' still runs Finally, which disposes the dialog.
            If frmD11_004.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub

            frmD11_004.Dispose()
            ' Cleared after disposal so that Finally does not dispose the dialog a second time.
            frmD11_004 = Nothing

            '   コピー後の追加フォーカス制御
            SubModeCopyAdd_2()

        Catch ex As Exception
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If frmD11_004 IsNot Nothing Then
                Try
                    frmD11_004.Dispose()
                    frmD11_004 = Nothing
                Catch ex As Exception
                End Try
            End If
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' [機能]   F11処理(ヘッダ部分を隠す)
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()

        Dim msg As String = ""

        Try

            ' Toggles the header group; when it becomes visible during an active add, edit or
            ' delete, the header panel is shrunk again.
            grpHd.Visible = Not grpHd.Visible
            If grpHd.Visible = True Then
                If m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.Delete_2 OrElse m_Mode = MyMode.Edit_2 Then
                    ShrinkHeaderPanel(msg)
                End If

                ' Calls the grid's Enter handler directly so that focus returns to the current
                ' cell editor; this also clears m_SpdMouseDownFlg.
                spd1_Enter(Nothing, Nothing)
            End If
        Catch ex As Exception
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' [機能]   コントロールのプロパティ値をセットする
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub SetNrmCtlProperty()

        ' The slip-number box uses the shared format and IME mode, with at most 9 characters.
        With Me.txtJyuNo
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
        End With
        txtJyuNo.MaxLength = 9

        With Me.txtTokskCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        txtTokskNm1.MaxLength = 100
        txtTokskNm2.MaxLength = 100

        With Me.txtDenYmd
            ' Each date box accepts only dates from 1901/01/01 to 2999/12/31.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtSimeYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtHaitYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        txtTanCd.MaxLength = 4
        txtGotantou.MaxLength = 20

        With Me.txtNounyuCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        txtNounyuNm1.MaxLength = 100
        txtNounyuNm2.MaxLength = 100
        txtPostNo.MaxLength = 8
        txtAdr1.MaxLength = 100
        txtAdr2.MaxLength = 100
        txtTelNo.MaxLength = 15
        txtTikuCd.MaxLength = 4
        txtTokskTno.MaxLength = 20
        txtKenmei.MaxLength = 40
        txtTekiCd.MaxLength = 7
        txtTekiNm1.MaxLength = 20
        txtTekiNm2.MaxLength = 20

        With Me.txtZeiSum
            ' The tax total accepts 10 integer digits and no decimals, and is displayed with comma
            ' grouping.
            .orgMinValue = -999999999
            .orgMaxValue = 9999999999
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
        End With

        With Me.txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        '   ドラッグ＆ドロップ
        InitChildCtrlAllowDrop(New Control() {grpKey})
        InitChildCtrlAllowDrop(New Control() {grpHd})
    End Sub

    ''' <summary>
    ''' スタティックコンボ作成
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>0=正常 0以外=エラー</returns>
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every step succeeds, so any exception returns a non-zero result with
        ' the message in PO_ErrMsg.
        Dim RET As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim L_cboitemsource As Ctl_GcColorCombo

            '   出荷数　全数／一部
            L_cboitemsource = Me.cboEditor_Syukka
            With L_cboitemsource
                ' Items are added in this order on purpose: index 0 is 全数 and index 1 is 一部, and
                ' cboEditor_Syukka_SelectedIndexChanged relies on these indices.
                .Items.Clear()
                .AddList("全数", FKDef.genmSyukkaFl.All)
                .AddList("一部", FKDef.genmSyukkaFl.Itibu)
            End With


            RET = 0

        Catch ex As Exception
            Dim trace As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        End Try

        Return RET

    End Function

End Class
