' Part of form FRM_D31_001 that runs its detail grid (spd1), its row-operation and hint menus, the
' function-key overrides called by the FRM_COM01_001 base, and the one-time setup of header
' controls, the delivery combo and the grid's named cell styles. Cell editing works through a
' separate editor control (m_curEditor) laid over the active cell: EnterCell shows it, LeaveCell
' hides it, scroll events move it, and pnlBd_Spd's Leave commits its value back to the grid.
' m_SpdMouseDownFlg is shared between MouseDown and Enter so that focus only jumps back to the
' editor when the grid was entered without the mouse. Each logical detail line spans
' m_SpdInfo.DanSuu spread rows, so the row operations first round m_curRow down to the first
' spread row of its line. Handlers that can fail catch the exception, build a message with the
' handler's own type and method name, and show it in Finally instead of letting it escape.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "SPREAD系イベント"

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：スプレッドにフォーカスが来た時の処理(SPREAD)
    '
    '　引数：sender,e : スプレッドのイベント引数
    '　備考：フォーカスを受けたセルが編集モードになる処理のうち
    '  　　　マウスを使用したフォーカス受け渡し時の動作を行う
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub spd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.Enter
        '　スプレッドがEnter(フォーカス取得)した場合，エディタを消した直前のセルが編集モードになる。
        '※エディタを消した後に表示フラグをFalseにしているのはこのため。
        If m_SpdMouseDownFlg = False Then
            ' The editor must exist, be visible and be enabled; Focus on a hidden or disabled
            ' control would not move focus.
            If Not m_curEditor Is Nothing AndAlso m_curEditor.Visible = True _
            AndAlso m_curEditor.Enabled = True _
            Then
                m_curEditor.Focus()     'マウスを使用せずにフォーカスを受け渡す時の処理
            End If
        End If
        ' The flag is cleared on every Enter so that a click only affects the Enter that follows
        ' it.
        m_SpdMouseDownFlg = False
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：セル移動時の処理(SPREAD)
    '
    '　引数：sender,e : スプレッドのイベント引数
    '  備考：決められたコントロール内でタッチアルゴリズムによるフォーカス
    '　　　　のローテションを行う。
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub spd1_EnterCell(ByVal sender As Object, ByVal e As EnterCellEventArgs) Handles spd1.EnterCell
        ' Cell moves also clear the flag, so a click that led to a cell change does not block the
        ' next Enter from focusing the editor.
        m_SpdMouseDownFlg = False   'マウスによるカーソル移動を無効に設定

        'EditorをMyGridのセル位置に移動し、表示状態にする
        ShowEditor(e.Row, e.Column, True, False)   'セル移動時にEditorのフォーカスを移動させる
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：キープッシュ時
    '
    '　引数：sender,e : スプレッドのイベント引数
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        ' Key handling goes to the shared list-key routine, which sends function keys on to the
        ' SubF*Syori overrides below.
        FncItiranKeyDown(sender, e)     '一覧でのファンクションキー処理(OnFunctionKeyDownにて処理)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：セルフォーカス解除時の処理(SPREAD)
    '
    '　引数：sender,e : スプレッドのイベント引数
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub spd1_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        ' The flag is cleared before the editor is hidden so that the Enter that follows a
        ' keyboard move puts focus back on the editor.
        m_SpdMouseDownFlg = False   'マウスによるカーソル移動を無効に設定
        ' The True argument is passed on every hide in this file, both here and before each
        ' ShowEditor in the row commands.
        HideEditor(True)            'エディタを非表示にする
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：スプレッドのスクロールに合わせてエディタの表示位置を変える(SPREAD)
    '
    '　引数：sender,e : スプレッドのイベント引数
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub spd1_LeftChange(ByVal sender As Object, ByVal e As LeftChangeEventArgs) Handles spd1.LeftChange
        ' Nothing to move until a cell has been entered and an editor assigned.
        If m_curEditor Is Nothing Then Exit Sub
        ' Frozen columns do not scroll sideways, so an editor over a cell in one of them is
        ' already in place; only cells at or right of FrozenColumnCount need repositioning. With 3
        ' frozen columns, m_curCol 2 returns here and m_curCol 3 is resized.
        If m_curCol < spd1_Main.FrozenColumnCount Then Exit Sub

        'エディタのサイズと位置をセル連動させる
        ResizeEditor()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：マウスダウン時の動作
    '　備考：本処理でスプレッドがマウス使用時にフォーカスを受け取っているのを判別する
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub spd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spd1.MouseDown
        ' Read by spd1_Enter, which follows this event when the click also gives the grid focus.
        m_SpdMouseDownFlg = True    'マウスによるカーソル移動を有効に設定
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：スプレッドのスクロールに合わせてエディタの表示位置を変える(SPREAD)
    '
    '　引数：sender,e : スプレッドのイベント引数
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub spd1_TopChange(ByVal sender As Object, ByVal e As TopChangeEventArgs) Handles spd1.TopChange
        ' Same guard as the horizontal case, for vertical scrolling.
        If m_curEditor Is Nothing Then Exit Sub
        ' Rows below FrozenRowCount stay fixed on screen, so the editor only needs moving when the
        ' current row scrolls.
        If m_curRow < spd1_Main.FrozenRowCount Then Exit Sub

        'エディタのサイズと位置をセル連動させる
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' When focus leaves the panel that holds the grid, the value still in the active control is
    ''' written to the cell, so an edit is not lost if the user goes straight to a header field or a
    ''' function key.
    ''' </summary>
    Private Sub pnlBd_Spd_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlBd_Spd.Leave
        CellUpdateFromEditor(Me.ActiveControl)
    End Sub

#End Region

#Region "行操作　クリックイベント"

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：前行コピー時処理
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub mnuRowCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowCopy.Click
        ' Stays empty unless the Catch fills it; Finally shows a message only when it is not
        ' empty.
        Dim strMyName As String

        strMyName = ""
        Try '******************************************************************************

            ' Rounds down to the first spread row of the logical line. With DanSuu 2 and m_curRow
            ' 5: 5 Mod 2 = 1, so Row = 4, the top of the third line (rows 4 and 5).
            Dim Row As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            ' The first line has nothing above it to copy from, so the command does nothing there.
            If Row = 0 Then Exit Sub

            '-----------------------------
            '行の挿入
            '-----------------------------
            SpdAddNewRow(Row) : SpdReNumber()

            '-----------------------------
            '前行のコピー
            '-----------------------------
            Dim BackCopySetting As New DefaultSheetDataModel
            ' The new blank line has been inserted at Row, so the line that was above the cursor
            ' still sits at Row - DanSuu and is copied into the blank one.
            With CType(spd1.ActiveSheet.Models.Data, DefaultSheetDataModel)
                ' Copies DanSuu whole rows (-1 for the column arguments). With DanSuu 2 and Row 4,
                ' rows 2 and 3 are copied onto rows 4 and 5.
                .Copy(Row - m_SpdInfo.DanSuu, -1, Row, -1, m_SpdInfo.DanSuu, -1)
            End With
            ' After the copy, selected fields are reset: numeric fields to 0 and text fields to
            ' "". Each cell is found by adding the field's Dan offset to the line's top row and
            ' using its Retu column.
            SetCellValue_Integer(Me.spd1_Main, Row + m_SpdInfo.Fld(40).Dan, m_SpdInfo.Fld(40).Retu, 0, False)        '入数必須
            ' Text fields are cleared with SetCellValue_String; the numeric ones use
            ' SetCellValue_Integer with 0.
            SetCellValue_String(Me.spd1_Main, Row + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, "", False)        '品名
            SetCellValue_String(Me.spd1_Main, Row + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, "", False)        '摘要
            ' Quantity, unit price, amount and the cost-price fields are zeroed, so a copied line
            ' keeps the other copied values but none of these figures.
            SetCellValue_Integer(Me.spd1_Main, Row + m_SpdInfo.Fld(72).Dan, m_SpdInfo.Fld(72).Retu, 0, False)        '個数
            SetCellValue_Integer(Me.spd1_Main, Row + m_SpdInfo.Fld(71).Dan, m_SpdInfo.Fld(71).Retu, 0, False)        '単価
            SetCellValue_Integer(Me.spd1_Main, Row + m_SpdInfo.Fld(70).Dan, m_SpdInfo.Fld(70).Retu, 0, False)        '金額
            SetCellValue_Integer(Me.spd1_Main, Row + m_SpdInfo.Fld(73).Dan, m_SpdInfo.Fld(73).Retu, 0, False)        '原単価
            ' This is the last field reset; everything else keeps the value copied from the line
            ' above.
            SetCellValue_Integer(Me.spd1_Main, Row + m_SpdInfo.Fld(74).Dan, m_SpdInfo.Fld(74).Retu, 0, False)        '原価金額

            '-----------------------------
            '電区分別表示制御
            '-----------------------------
            SpdInput_On_Denku(Row, True)

            '-----------------------------
            '品名にカーソルを移動
            '-----------------------------
            HideEditor(True) : ShowEditor(Row + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, True, False)

            '-----------------------------
            '合計行の算出
            '-----------------------------
            RefreshTotal(-1)

            '-----------------------------
            '行のセル属性を設定
            '-----------------------------
            SpdSetCellState_OneLine(Row)

            '-----------------------------
            '明細検索ボタンを使用可能と
            'する
            '-----------------------------
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            ' A StackTrace created inside the Catch has the current method at frame 0, so the
            ' message names this handler rather than the method that threw.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' The message has the exception text, a blank line, the declaring type of the handler
            ' and the handler's name.
            strMyName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' Showing the message in Finally means it appears after the Try block has been left,
            ' for any exception raised in the block.
            If strMyName <> "" Then
                MessageBox.Show(strMyName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：行挿入時処理
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub mnuRowIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowIns.Click
        ' Same error pattern as the copy command: an empty string means success.
        Dim strMyName As String

        strMyName = ""
        Try '******************************************************************************

            ' Rounded to the line's top row in the same way; unlike the copy command there is no
            ' line-0 check, so a line can be inserted above the first one.
            Dim Row As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            '-----------------------------
            '行の挿入
            '-----------------------------
            SpdAddNewRow(Row) : SpdReNumber()

            '-----------------------------
            'カレント行の品名にカーソル
            'を移動
            '-----------------------------
            HideEditor(True) : ShowEditor(Row + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, True, False)

            '-----------------------------
            '合計行の算出
            '-----------------------------
            RefreshTotal(-1)

            '-----------------------------
            '明細検索ボタンを使用可能と
            'する
            '-----------------------------
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            ' Frame 0 of this trace is this handler.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' Built in the same format as the other handlers, so every error dialog on this form
            ' reads the same way.
            strMyName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' The error dialog uses C_GAMEN_NAME as its caption.
            If strMyName <> "" Then
                MessageBox.Show(strMyName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：行を上に移動
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub mnuRowUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowUp.Click
        ' Empty on success; filled only by the Catch.
        Dim strMyName As String

        strMyName = ""
        Try '******************************************************************************

            ' Top row of the current line. With DanSuu 3 and m_curRow 7: 7 Mod 3 = 1, Row = 6.
            Dim Row As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            '-----------------------------
            '一つ上と入れ替え
            '-----------------------------
            Me.spd1_Main.SwapRange(Row, -1, Row - m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)
            ' Renumbering after the swap keeps the line numbers in order from the top, even though
            ' the rows changed places.
            SpdReNumber()

            '-----------------------------
            '自身にカーソルを移動
            '-----------------------------
            HideEditor(True) : ShowEditor(m_curRow - m_SpdInfo.DanSuu, m_curCol, True, False)

            '-----------------------------
            '明細検索ボタンを使用可能と
            'する
            '-----------------------------
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            ' Frame 0 of this trace is this handler.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' Same message layout as the other handlers.
            strMyName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' The message is shown only if the Catch filled it.
            If strMyName <> "" Then
                MessageBox.Show(strMyName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：行を下に移動
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub mnuRowDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowDown.Click
        ' Empty on success; filled only by the Catch.
        Dim strMyName As String

        strMyName = ""
        Try '******************************************************************************

            ' Top row of the current line, as in the move-up command.
            Dim Row As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            '一つ下と入れ替え
            '-----------------------------
            Me.spd1_Main.SwapRange(Row, -1, Row + m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)
            ' Renumbering restores the row numbering after the swap.
            SpdReNumber()

            '-----------------------------
            '自身にカーソルを移動
            '-----------------------------
            HideEditor(True) : ShowEditor(m_curRow + m_SpdInfo.DanSuu, m_curCol, True, False)

            '-----------------------------
            '明細検索ボタンを使用可能と
            'する
            '-----------------------------
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            ' Frame 0 of this trace is this handler.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' Same message layout as the other handlers.
            strMyName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' The message is shown only if the Catch filled it.
            If strMyName <> "" Then
                MessageBox.Show(strMyName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "明細入力ヒントボタン　クリック"

    ''' <summary>
    ''' Shows fixed help text about the detail grid: which columns cannot be typed into and are
    ''' filled by Space/F4 lookups or cleared with Delete, and the Ctrl key shortcuts for the row
    ''' commands. Nothing on the form is read or changed.
    ''' </summary>
    Private Sub mnuHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHint.Click
        MessageBox.Show("【発注No/発注行No】" & vbCrLf & _
                        "  ・伝票機能(仕入)の「発注Noを明細単位で入力する」がONで、且つ" & vbCrLf & _
                        "　　ヘッダの発注Noを入力した場合のみ、この列が表示されます。" & vbCrLf & _
                        "  ・直接手入力はできません。入力したい場合は Space もしくは F4 キーで" & vbCrLf & _
                        "    受注明細検索画面から選択して下さい。" & vbCrLf & _
                        "  ・クリアしたい場合は Delete キーを押して下さい。" & vbCrLf & _
                        vbCrLf & _
                        "【倉庫】" & vbCrLf & _
                        "  ・直接手入力はできません。" & vbCrLf & _
                        "  ・商品入力時に商品マスタで登録している倉庫が自動セットされますので、" & vbCrLf & _
                        "    変更したい場合は Space もしくは F4 キーで倉庫別在庫一覧画面から選択" & vbCrLf & _
                        "    して下さい。" & vbCrLf & _
                        "  ・クリアしたい場合は Delete キーを押して下さい。" & vbCrLf & _
                        vbCrLf & _
                        "【受注No/受注行No】" & vbCrLf & _
                        "  ・直接手入力はできません。" & vbCrLf & _
                        "  ・商品入力時に直前行の受注No/受注行Noが自動セットされますので、" & vbCrLf & _
                        "    変更したい場合は Space もしくは F4 キーで受注明細検索画面から選択して" & vbCrLf & _
                        "    下さい。" & vbCrLf & _
                        "  ・クリアしたい場合は Delete キーを押して下さい。" & vbCrLf & _
                        vbCrLf & _
                        "【前行コピー】" & vbCrLf & _
                        "  ・品名、備考、仕入先のセルで、Ctrl＋F キーを押すと、一つ上の行の内容を" & vbCrLf & _
                        "  　コピー入力できます。" & vbCrLf & _
                        vbCrLf & _
                        "【行の挿入】" & vbCrLf & _
                        "  ・最終行以外のセルで、Ctrl＋I キーを押すか、もしくは、" & vbCrLf & _
                        "  　行ヘッダを右クリック→行の挿入 で、新規入力行を挿入します。" & vbCrLf & _
                        vbCrLf & _
                        "【行を上に移動】" & vbCrLf & _
                        "  ・先頭行以外のセルで、Ctrl＋U キーを押すか、もしくは、" & vbCrLf & _
                        "  　行ヘッダを右クリック→行を上に移動 で、行ごと上に移動できます。" & vbCrLf & _
                        vbCrLf & _
                        "【行を下に移動】" & vbCrLf & _
                        "  ・最終行以外のセルで、Ctrl＋D キーを押すか、もしくは、" & vbCrLf & _
                        "  　行ヘッダを右クリック→行を下に移動 で、行ごと下に移動できます。", _
                        "明細の入力ヒント", _
                        MessageBoxButtons.OK, MessageBoxIcon.None)
    End Sub

#End Region

#Region "OnFunctionKeyDownに登録したファンクション処理"

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：Ｆ５押下時処理
    '　備考：登録処理実行
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
        ' F5 carries out the pending operation of the current mode. Modes not listed here do
        ' nothing on F5.
        Select Case m_Mode

            ' The three add-type modes, including both Doujii modes, all go to the insert routine.
            Case MyMode.Add_2, MyMode.DoujiSir, MyMode.DoujiHtuSir
                SubDataInsert()

            ' Edit modes are split by the original slip number: when m_SirOld.DEN_NO equals
            ' 999999999 the _IkkatuZei update runs, otherwise the normal update.
            Case MyMode.Edit_2, MyMode.QuickEditWithAutoUnload   '　修正実行時
                '来月に入力された全ての伝票を一括更新

                If m_SirOld.DEN_NO = 999999999 Then
                    SubDataUpdate_IkkatuZei()
                Else
                    SubDataUpdate()
                End If

            ' Delete modes use the same DEN_NO test to choose between the _IkkatuZei delete and
            ' the normal delete.
            Case MyMode.Delete_2, MyMode.QuickDeleteWithAutoUnload   '　削除実行時
                '来月に入力された全ての伝票を一括更新
                If m_SirOld.DEN_NO = 999999999 Then
                    SubDataDelete_IkkatuZei()
                Else
                    SubDataDelete()
                End If

        End Select
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：Ｆ６押下時処理
    '　備考：
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()
        ' F6 starts SubModeInit.
        SubModeInit()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：Ｆ７押下時処理
    '　備考：
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF7Syori()
        ' F7 starts SubModeAdd_1.
        SubModeAdd_1()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：Ｆ８押下時処理
    '　備考：
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()
        ' F8 and F9 share SubModeEdit_1; only the mode passed in tells edit and delete apart.
        SubModeEdit_1(MyMode.Edit_1)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：Ｆ９押下時処理
    '　備考：
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()
        ' The Delete_1 mode makes SubModeEdit_1 start the delete path.
        SubModeEdit_1(MyMode.Delete_1)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：Ｆ１０押下時処理
    '　備考：複写処理
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()
        ' Empty on success; filled only by the Catch.
        Dim strMyName As String
        ' Declared outside the Try so that Finally can dispose the dialog however the block is
        ' left.
        Dim frm As FRM_D31_004 = Nothing

        ' F10 copies the current slip: it fills g_CopySetting, shows the copy-target dialog, and
        ' on OK starts the copy-add mode.
        strMyName = ""
        Try '******************************************************************************

            '複写先選択画面表示のためパラメータ作成
            With g_CopySetting
                ' The Old_ fields come straight from the loaded slip m_SirOld. The New_ fields
                ' come from the current supplier m_Sirsk, and their code and names are trimmed.
                .Old_DATA_NO = m_SirOld.DATA_NO
                .Old_SIRSK_CD = m_SirOld.SIRSK_CD
                .Old_SIRSK_NM1 = m_SirOld.SIRSK_NM1
                .Old_SIRSK_NM2 = m_SirOld.SIRSK_NM2
                .Old_TAX_PROC_FL = m_SirOld.TAX_PROC_FL
                .Old_GENKAKE_FL = m_SirOld.GENKAKE_FL
                .Old_SIHSK_CD = m_SirOld.SIHSK_CD
                .New_SIRSK_CD = m_Sirsk.CD.Trim
                .New_SIRSK_NM1 = m_Sirsk.NM1.Trim
                .New_SIRSK_NM2 = m_Sirsk.NM2.Trim
                .New_TAX_PROC_FL = m_Sirsk.TAX_PROC_FL
                .New_GENKAKE_FL = m_Sirsk.GENKAKE_FL
            End With

            '複写先選択画面
            frm = New FRM_D31_004(m_clsSirsk)
            frm.ShowDialog(Me)
            ' Any result other than OK cancels the copy. Exit Sub still passes through Finally,
            ' which disposes the dialog.
            If frm.DialogResult <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' Setting frm to Nothing after disposing tells Finally not to dispose it again.
            frm.Dispose() : frm = Nothing

            '複写先追加処理へ
            SubModeCopyAdd_2()


        Catch ex As Exception
            ' Frame 0 of this trace is this method.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' Same message layout as the grid handlers.
            strMyName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' Only reached with frm still set if the dialog was cancelled or an exception
            ' happened; any error from Dispose is ignored so the error message below is still
            ' shown.
            If frm IsNot Nothing Then
                Try
                    frm.Dispose() : frm = Nothing
                Catch ex As Exception
                End Try
            End If

            ' The message is shown only if the Catch filled it.
            If strMyName <> "" Then
                MessageBox.Show(strMyName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：Ｆ１１押下時処理
    '　備考：
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()
        ' Empty on success; also passed to ShrinkHeaderPanel, which can fill it, so a message from
        ' that call is shown the same way as a caught exception.
        Dim strMyName As String

        strMyName = ""
        Try '******************************************************************************

            '-------------------------------
            'ヘッダー部の表示/非表示を切り
            'り替える
            '-------------------------------
            Me.grpHd.Visible = Not Me.grpHd.Visible

            ' The rest runs only when this toggle has just made the header visible; hiding needs
            ' no further work.
            If Me.grpHd.Visible Then
                ' In InitErr and the three *_1 modes the header is shown as it is; in every other
                ' mode it is put into the shrunk layout.
                Select Case m_Mode
                    Case MyMode.InitErr, MyMode.Add_1, MyMode.Edit_1, MyMode.Delete_1
                        'ヘッダー部を隠している最中なら表示しない
                    Case Else
                        ShrinkHeaderPanel(strMyName)    'ヘッダーパネルを縮小表示状態にする
                End Select

                'ヘッダー部にフォーカスを移動
                spd1_Enter(Nothing, Nothing)
            End If

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strMyName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            If strMyName <> "" Then
                MessageBox.Show(strMyName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "コントロールプロパティ設定処理 ヘッダー系"

    ''' <summary>
    ''' Sets formats, IME modes, maximum lengths and date ranges on the header text boxes; these
    ''' values apply from then on to what can be typed.
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        '------------------
        ' 原伝票番号
        '------------------
        With Me.txtHtuNo
            ' Slip-number fields use the shared gusrEditerCharSet_DenNo format and IME mode; code
            ' fields use gusrEditerCharSet_MstCd.
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
        End With

        '------------------
        ' 受注番号
        '------------------
        Me.txtJyuNo.MaxLength = 9
        ' MaxLength is set to 9 both before and after the format and IME mode are applied.
        With Me.txtJyuNo
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
        End With
        Me.txtJyuNo.MaxLength = 9

        '------------------
        ' 仕入先コード
        '------------------
        With Me.txtSirskCd
            ' Supplier and direct-delivery codes share the MstCd settings and a 14-character
            ' limit.
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        '------------------
        ' 仕入先名１
        '------------------
        Me.txtSirskNm1.MaxLength = 100

        '------------------
        ' 仕入先名２
        '------------------
        Me.txtSirskNm2.MaxLength = 100

        '------------------
        ' 伝票日付
        '------------------
        With Me.txtDenYmd
            ' All four date boxes (slip date, closing date, delivery date, input date) accept
            ' 1901/01/01 to 2999/12/31.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        '------------------
        ' 締
        '------------------
        With Me.txtSimeYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        '------------------
        ' 配日
        '------------------
        With Me.txtHaitYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        '------------------
        ' 担当者
        '------------------
        Me.txtTanCd.MaxLength = 4

        '------------------
        ' 御担当
        '------------------
        Me.txtGotantou.MaxLength = 20

        '------------------
        ' 直送先コード
        '------------------
        With Me.txtChokusoCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        '------------------
        ' 直送先名１
        '------------------
        Me.txtChokusoNm1.MaxLength = 100

        '------------------
        ' 直送先名２
        '------------------
        Me.txtChokusoNm2.MaxLength = 100

        '------------------
        ' 郵便番号
        '------------------
        Me.txtPostNo.MaxLength = 8

        '------------------
        ' 住所１
        '------------------
        Me.txtAdr1.MaxLength = 100

        '------------------
        ' 住所２
        '------------------
        Me.txtAdr2.MaxLength = 100

        '------------------
        ' 電話番号
        '------------------
        Me.txtTelNo.MaxLength = 15

        '------------------
        ' 地区
        '------------------
        Me.txtTikuCd.MaxLength = 4

        '------------------
        ' 件名
        '------------------
        Me.txtKenmei.MaxLength = 40

        '------------------
        ' 摘要コード
        '------------------
        Me.txtTekiCd.MaxLength = 7

        '------------------
        ' 摘要名１
        '------------------
        Me.txtTekiNm1.MaxLength = 20

        '------------------
        ' 摘要名２
        '------------------
        Me.txtTekiNm2.MaxLength = 20

        '------------------
        ' 税計(外税用)
        '------------------
        With Me.txtZeiSum
            ' The tax total has a wider positive limit (ten digits) than negative limit (nine
            ' digits), like the C_STYLENAME_KIN grid style below.
            .orgMinValue = -999999999
            .orgMaxValue = 9999999999
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
        End With

        'ADD 2013/08/12 BEGIN
        '------------------
        ' 入力日付
        '------------------
        With Me.txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        'ADD 2013/08/12 E N D

        'ドラッグアンドドロップを無効にする
        InitChildCtrlAllowDrop(New Control() {Me.grpKey})
        InitChildCtrlAllowDrop(New Control() {Me.grpHd})
    End Sub

    ''' <summary>
    ''' Fills the delivery combo with two fixed entries. Returns 0 on success and -255 on failure,
    ''' with the message in PO_ErrMsg.
    ''' </summary>
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer
        ' The failure value is set first, so any path out of the Try other than its last line
        ' returns -255.
        SetStaticCombo = -255
        Try

            ' Cleared at the start so a caller checking for an empty message sees no earlier text.
            PO_ErrMsg = ""

            '------------------------
            '納仕区分
            '------------------------
            With Me.cboEditor_Nyuuka
                ' Clearing the items first means repeated calls do not add duplicate entries.
                .Items.Clear()
                ' Each entry pairs display text with a FKDef.genmNyuukaFl value, all first, then
                ' partial.
                .AddList("全数", FKDef.genmNyuukaFl.All)
                .AddList("一部", FKDef.genmNyuukaFl.Itibu)
            End With

            ' Reached only if every step above succeeded.
            SetStaticCombo = 0     'Return値設定

        Catch ex As Exception
            ' Frame 0 of this trace is SetStaticCombo itself.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' The error text goes to the caller through PO_ErrMsg instead of a message box, and
            ' the return value stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：スプレッドの名前付きスタイルを作成する
    '返り値：int - true/false
    '   PO_ErrMsg     - out エラーメッセージ
    '------------------------------------------------------------------------------------------------------------------------
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer
        ' Registers every named style on spd1 that grid cells can use by name. The helpers are
        ' called one after another; the first non-zero return leaves at once with -255, and
        ' PO_ErrMsg is passed ByRef to each helper.
        SpdMakeNamedStyle = -255
        Try

            ' Cleared at the start so a caller checking for an empty message sees no earlier text.
            PO_ErrMsg = ""

            '--------------------------------------------------
            'スプレッドのシステム設定
            '--------------------------------------------------
            Dim iRtn As Integer

            '--------------------------------------------------
            '名前付きスタイルのシステム設定
            '--------------------------------------------------
            '***チェックボックスタイプ***
            iRtn = AddNamedStyle_CheckBox(Me.spd1, C_STYLENAME_CHK, PO_ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            ' Each check stops at the first failing style; the styles after it are not created.
            If iRtn <> 0 Then Exit Function

            '***テキストタイプ***
            iRtn = AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If iRtn <> 0 Then Exit Function

            iRtn = AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If iRtn <> 0 Then Exit Function

            iRtn = AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If iRtn <> 0 Then Exit Function

            '***日付タイプ***
            iRtn = AddNamedStyle_DateTime(Me.spd1, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If iRtn <> 0 Then Exit Function

            '***金額タイプ***
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_KIN, 0, -999999999, 9999999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            '***数量タイプ***
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            ' Same range as C_STYLENAME_INTEGER; it differs only in the flag after PO_ErrMsg
            ' (False instead of True) and in LeadingZero.No.
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999, 999999999, False, PO_ErrMsg, False, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No)
            If iRtn <> 0 Then Exit Function

            '***数量タイプ***
            '符号あり数量用(売上数量などは網掛けにすることで表現)
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            '***画面内の数量用***
            '符号なし数量用(マイナスとして取り扱う入力必須項目)
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            '*** 単位あたり数量用 ***
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            '*** 比重用 ***
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_HIJYU, 6, 0, 9999.999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            '*** 目付用 ***
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_METUKE, 3, 0, 9.999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            '*** 寸法 ***
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            '*** 長さ用 ***
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            '*** 巾用 ***
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_KOUSA, 3, 0, 9.999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            '*** ADD START 2014/03/07 ***
            Dim MaxKeta As Integer = gKetaSUR_SYOSU_DISP                    '単位数量桁数
            ' If the two are equal, the SUR value set on the line above is kept.
            If gKetaJUR_SYOSU_DISP > gKetaSUR_SYOSU_DISP Then MaxKeta = gKetaJUR_SYOSU_DISP '重量桁数の方が大きい時は重量桁数と同じ
            ' The range is kept at ±9999999, the same as the SUR and JUR styles, so only the
            ' decimals change.
            Dim WMin As Decimal = -9999999
            Dim WMax As Decimal = 9999999
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_SIR_SUR, MaxKeta, WMin, WMax, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function
            '*** ADD E N D   2014/03/07 ***

            '*** 単価 ***
            iRtn = AddNamedStyle_Currency(Me.spd1, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If iRtn <> 0 Then Exit Function

            ' Reached only when every style was created without error.
            SpdMakeNamedStyle = 0     'Return値設定

        Catch ex As Exception
            ' Frame 0 of this trace is SpdMakeNamedStyle itself.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' An exception from any helper ends up here, and the message overwrites whatever the
            ' helper had put in PO_ErrMsg.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

    End Function

#End Region

End Class
