' Drives the list grid spdMaster on this form. It sets each row's lock state and colors, appends
' new rows with default values, and shows help text in lblSetumei for the focused column or
' button. It also moves the cell editor between cells on keyboard input and runs the register and
' cancel buttons. The methods share the form state m_curRow, m_curCol and m_curTaisyo and the
' permission flags m_kengenEdt and m_kengenAdd; each keyboard move calls HideEditor(True) before
' ShowEditor opens the target cell. Registering validates the grid for the current target, then
' hands the save to bgWorkerKousin while the form stays disabled.
Partial Public Class FRM_M21_001
    Inherits MiteRio.FRM_COM01_001

    'リスト背景取得用のStyle（FpSpreadStyleSetterのStyleNameの頭部分を格納）

    ''' <summary>
    ''' 一覧の行の背景色を変える
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLineBackColor()
        ' Picks the row's edit state from three cases, tested in order. A delete-checked row
        ' (column 1) gets columns 2 to the last locked and painted spdDeathRowBackColor. A row
        ' whose column 11 is empty is new: it is editable except columns 11 to 14. Any other row
        ' is editable except the code (column 2) and columns 11 to 14 when m_kengenEdt is set, and
        ' is fully locked otherwise.
        Dim strErrMsg As String = ""
        Dim lngRow As Integer
        Try
            With Me.spdMaster.ActiveSheet
                ' The row comes from the sheet's active row index, so the sheet's active cell must
                ' already be on the row to restyle.
                lngRow = .ActiveRowIndex
                '削除チェック
                If CBool(.Cells(lngRow, 1).Value) Then
                    ' Only columns 2 onward are locked, so column 1, the delete check box, keeps
                    ' its state and the user can still uncheck it.
                    SpdComm.SetCellState(Me.spdMaster.ActiveSheet, lngRow, 2, lngRow, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(lngRow, 2, lngRow, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                    .RowHeader.Rows(Me.m_curRow).BackColor = gcolorChangeRow
                ' An empty registration-date column marks a row not yet saved; SpdAddRow leaves
                ' column 11 blank, so rows it appends land in this branch.
                ElseIf .Cells(lngRow, 11).Text = "" Then
                    '新規追加行
                    SpdComm.SetCellState(Me.spdMaster.ActiveSheet, lngRow, 2, lngRow, .ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)
                    ' Runs after the whole-row call so that columns 11 to 14 (registration date,
                    ' update date, registrant, update count) override it and stay locked; swapping
                    ' the two calls would leave them editable.
                    SpdComm.SetCellState(Me.spdMaster.ActiveSheet, lngRow, 11, lngRow, 14, SpdComm.genmCellState.UnEditable_Skip)
                Else
                    If m_kengenEdt Then
                        '権限あり
                        'コード以外編集可
                        SpdComm.SetCellState(Me.spdMaster.ActiveSheet, lngRow, 2, lngRow, .ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)
                        ' The narrow locks again follow the whole-row unlock; reversing the order
                        ' would leave the code column and columns 11 to 14 editable on saved rows.
                        SpdComm.SetCellState(Me.spdMaster.ActiveSheet, lngRow, 2, lngRow, 2, SpdComm.genmCellState.UnEditable_Skip)
                        'ユーザー情報のみ編集不可
                        SpdComm.SetCellState(Me.spdMaster.ActiveSheet, lngRow, 11, lngRow, 14, SpdComm.genmCellState.UnEditable_Skip)
                    Else
                        '権限なし
                        SpdComm.SetCellState(Me.spdMaster.ActiveSheet, lngRow, 2, lngRow, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    End If
                End If
            End With
        Catch ex As Exception
            ' The StackTrace is created inside the Catch, so frame 0 is this method and the dialog
            ' names this class and method rather than the place deeper down where the exception
            ' was thrown.
            Dim msg As New System.Diagnostics.StackTrace
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        msg.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        msg.GetFrame(0).GetMethod().Name
        Finally
            ' strErrMsg is non-empty only after the Catch ran, so the dialog appears once per
            ' failure and never on success.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 新規行追加
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SpdAddRow() As Integer
        ' Returns 0 on success and also when m_kengenAdd is not set, in which case no row is
        ' added. The value stays -255 when SetSpdCellLock returns a negative value or an exception
        ' occurs, so callers must test for a negative result, not for a new row.
        Dim strErrMsg As String = ""
        Dim intRet As Integer = -255
        Try
            If Not m_kengenAdd Then
                intRet = 0
                Exit Try
            End If

            With Me.spdMaster.ActiveSheet
                ' Inserting at index RowCount appends at the end: with 5 rows the new row gets
                ' index 5, which is RowCount - 1 after the call.
                .AddRows(Me.spdMaster.ActiveSheet.RowCount, 1)
                '追加した行にはコード編集可の背景色付けの為StyleNameを設定
                Dim lngRow As Integer = .RowCount - 1
                ' Column 1 gets the delete-check style and columns 2 to the last the text style.
                ' Columns 5, 6 and 14 are restyled below, so this broad assignment must come first
                ' or it would overwrite their numeric styles.
                .Cells(lngRow, 1).StyleName = C_STYLENAME_DELCHK
                .Cells(lngRow, 2, lngRow, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                '初期表示項目名
                Dim strCode As String = CStr(0)
                ' Column 9 holds the code "0" for the initial display item and column 10 its name,
                ' looked up in m_listDefSet with the same code so the pair stays consistent.
                .SetValue(lngRow, 9, strCode)
                '初期表示項目名Text()
                .SetValue(lngRow, 10, MstDef.GetValListNm(m_listDefSet, strCode))
                '重量計算区分名
                strCode = CStr(0)
                ' The same code-and-name pairing for the weight-calculation type: code "0" in
                ' column 7 and its name from m_listJurKeiFl in column 8.
                .SetValue(lngRow, 7, strCode)
                ' 重量計算区分名Text()
                .SetValue(lngRow, 8, MstDef.GetValListNm(m_listJurKeiFl, strCode))
                '比重
                .Cells(lngRow, 6).StyleName = C_STYLENAME_HIJYU
                ' Column 6 (比重) and column 5 (目付) start at 0 under their own numeric styles.
                .SetValue(lngRow, 6, 0)
                '目付
                .Cells(lngRow, 5).StyleName = C_STYLENAME_METUKE
                .SetValue(lngRow, 5, 0)
                '更新回数
                .Cells(lngRow, 14).StyleName = C_STYLENAME_INTEGER
                ' The update count starts as the text "0" while column 11 stays empty; that empty
                ' column is what SetLineBackColor uses to recognize the row as new.
                .Cells(lngRow, 14).Text = "0"

                ' Locks are applied to the new row only. strErrMsg is passed in, so any message it
                ' holds when Finally runs is shown; a negative result leaves intRet at -255.
                If SetSpdCellLock(lngRow, lngRow, strErrMsg) < 0 Then Exit Try
            End With
            intRet = 0
        Catch ex As Exception
            Dim msg As New System.Diagnostics.StackTrace
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        msg.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        msg.GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRet
    End Function

    ''' <summary>
    ''' 説明ラベルに説明をセット
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Maps a sheet column to its help text: 1 delete, 2 code, 3 name, 4 name 2, 5 目付, 6 比重, 8
        ' weight-calculation name, 10 initial display item name, and 11 to 14 the audit columns.
        ' Columns 7 and 9, and any other number, fall to Case Else and clear the label.
        Select Case PI_Col
            Case 1
                Me.lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case 2
                ' The length limit comes from the editor control's MaxLength, so changing that
                ' property also changes the message.
                Me.lblSetumei.Text = "【ｺｰﾄﾞ】新規登録時のみ半角英数字" & Me.txtItiranCd.MaxLength & "文字まで指定できます。登録後の変更はできません"
            Case 3
                ' The full-width limit is half of MaxLength: with MaxLength 40 the text reads
                ' 全角20文字、半角40文字.
                Me.lblSetumei.Text = "【名称】全角" & Me.txtItiranNm.MaxLength / 2 & "文字、半角" & Me.txtItiranNm.MaxLength & "文字まで指定できます"
            Case 5
                Me.lblSetumei.Text = "【目付】形状マスタの重量計算区分名が板の場合に目付を加算して重量計算を行います"
            Case 6
                Me.lblSetumei.Text = "【比重】重量計算で使用する比重を入力します"
            Case 8
                Me.lblSetumei.Text = "【重量計算区分名】重量計算で使用する計算式を選択します。コイルの計算式はLOT管理する商品のみ自動計算を行います"
            Case 4
                ' Column 4 has text only for the Tekiyou target; for any other target no branch
                ' assigns, so the label keeps whatever it showed before.
                Select Case m_curTaisyo
                    Case enmTaisyo.Tekiyou
                        Me.lblSetumei.Text = "【名称２】全角" & Me.txtItiranNm2.MaxLength / 2 & "文字、半角" & Me.txtItiranNm2.MaxLength & "文字まで指定できます"
                End Select
            Case 10
                Me.lblSetumei.Text = "【初期表示項目名】見積入力時の「支払条件」「納入期限」「有効期限」の初期値を選択します"
            Case 11
                Me.lblSetumei.Text = "【登録日時】登録日時です"
            Case 12
                Me.lblSetumei.Text = "【更新日時】最終更新日時です"
            Case 13
                Me.lblSetumei.Text = "【登録担当者】このデータを登録した担当者のコードです"
            Case 14
                Me.lblSetumei.Text = "【更新回数】更新された回数です"
            Case Else
                Me.lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' テキスト入力時に説明ラベルに説明をセット
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtItiranCd_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtItiranCd.Enter, cboItiranCombo.Enter, txtItiranNm.Enter, txtItiranNm2.Enter, _
                txtItiranHijyu.Enter, txtItiranMetuke.Enter
        ' Every list editor control routes here. The text is chosen from m_curCol, the cell being
        ' edited, rather than from the sender, so the message follows the grid column the editor
        ' covers.
        Call ShowSetumei(m_curRow, m_curCol)
    End Sub


    ''' <summary>
    ''' フッダボタンにマウスを合わせた時にラベルに説明を表示する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnF5_Enter(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter, radHnBnr1.Enter, _
                radSkBnr.Enter, radTkBnr.Enter, radTiku.Enter, radTani.Enter, _
                radKeisyo.Enter, radSoBnr.Enter, _
                radHnBnr2.Enter, radHnBnr3.Enter, _
                radMitTeki.Enter, _
                radTekiyou.Enter
        ' The message is chosen by the control's Name string, so a renamed control no longer
        ' matches its Case, falls to Case Else and clears the label.
        Select Case CType(sender, Control).Name
            Case "btnF5"
                Me.lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                Me.lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"
            Case "btnF7"
                ' F7, F9 and F11 clear the label; SubF7Syori below has an empty body.
                Me.lblSetumei.Text = ""
            Case "btnF8"
                Me.lblSetumei.Text = "【対象変更】表示対象を変更します"
            Case "btnF9"
                Me.lblSetumei.Text = ""
            Case "btnF10"
                Me.lblSetumei.Text = "【エクセル】画面上のデータをエクセルに出力します"
            Case "btnF11"
                Me.lblSetumei.Text = ""
            Case "btnF12"
                Me.lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case "radTkBnr", "radSkBnr", "radHnBnr1", "radHnBnr2", "radHnBnr3", _
                 "radSoBnr", "radTiku", "radTani", "radKeisyo", "radMitTeki", _
                 "radTekiyou"
                ' The radio branch builds the text from the button's own caption: a caption of 単位
                ' gives 【単位】単位を編集します. The cast holds because only radio button names reach this
                ' branch.
                Dim objWork As RadioButton = CType(sender, RadioButton)
                Me.lblSetumei.Text = "【" & objWork.Text & "】" & objWork.Text & "を編集します"
            Case "btnKakutei"
                Me.lblSetumei.Text = "【確定】分類リストを表示します"
            Case "txtHinBnrCd1"
                Me.lblSetumei.Text = "【" & gstrHIN_BNR1 & "】" & gstrHIN_BNR1 & "を入力します"
            Case Else
                Me.lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' 一覧に対するキー操作処理
    ''' </summary>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Only controls whose names start with txtItiran or cboItiran, checked on the first nine
        ' characters, are intercepted. A plain Tab moves focus to the next tab stop after
        ' spdMaster (forward, nested, wrapping) and returns True so the base does not move focus
        ' again. Shift+Tab has a different keyData, so it goes to the base.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or _
           Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            '一覧入力中の場合
            If keyData = Keys.Tab Then
                Call Me.SelectNextControl(Me.spdMaster, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    ''' <summary>
    ''' 一覧におけるキー操作処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <returns>セルの移動があった場合True</returns>
    ''' <remarks></remarks>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        ' Returns e.Handled, which this method sets True only when it moves the editor. Each key
        ' acts only without Ctrl, Alt or Shift. While the sender's dropdown is open nothing is
        ' done, so the keys stay with the open list. Boundary guards exit before setting Handled,
        ' so the key keeps its normal effect inside the editor.
        Dim strErrMsg As String = ""
        Dim lngCol As Integer
        Dim lngRow As Integer
        Dim lngWkCol As Integer
        Try
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        e.Handled = True
                        Call HideEditor(True)
                        With Me.spdMaster
                            ' SubSearchNextCell works out the next cell from the current position
                            ' and writes it into lngRow and lngCol.
                            SpdComm.SubSearchNextCell(.ActiveSheet, Me.m_curRow, Me.m_curCol, lngRow, lngCol)
                        End With
                        Call ShowEditor(lngRow, lngCol)
                    End If
                Case Keys.Up
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' Up does nothing on row 0 and Down does nothing on the last row.
                        ' Otherwise the column is kept: with the editor on row 3, column 5, Down
                        ' opens row 4, column 5.
                        If Me.m_curRow = 0 Then Exit Try
                        e.Handled = True
                        Call HideEditor(True)
                        lngRow = Me.m_curRow - 1
                        lngCol = Me.m_curCol
                        Call ShowEditor(lngRow, lngCol)
                    End If
                Case Keys.Down
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If Me.m_curRow = Me.spdMaster.ActiveSheet.RowCount - 1 Then Exit Try
                        e.Handled = True
                        Call HideEditor(True)
                        lngRow = Me.m_curRow + 1
                        lngCol = Me.m_curCol
                        Call ShowEditor(lngRow, lngCol)
                    End If
                Case Keys.Left
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If Me.m_curCol = 0 Then Exit Try
                        ' For text and numeric editors, Left leaves the cell only when the caret
                        ' is at position 0 with nothing selected, so inside text it still moves
                        ' the caret. Other editor types, such as the combo, leave the cell at
                        ' once.
                        If TypeOf sender Is Ctl_GcColorText Then
                            With CType(sender, Ctl_GcColorText)
                                If Not (.SelectionStart = 0 And .SelectionLength = 0) Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With CType(sender, Ctl_GcColorNum)
                                If Not (.SelectionStart = 0 And .SelectionLength = 0) Then
                                    Exit Try
                                End If
                            End With
                        End If
                        e.Handled = True
                        Call HideEditor(True)
                        lngRow = Me.m_curRow
                        lngCol = Me.m_curCol
                        ' Scans left for the nearest visible column: with the editor at column 5,
                        ' column 4 hidden and column 3 visible, it lands on 3. If no visible
                        ' column is found, lngCol keeps m_curCol, the same cell is reopened and
                        ' the key still counts as handled.
                        For lngWkCol = Me.m_curCol - 1 To 0 Step -1
                            If Me.spdMaster.ActiveSheet.Columns(lngWkCol).Visible Then
                                lngCol = lngWkCol
                                Exit For
                            End If
                        Next
                        Call ShowEditor(lngRow, lngCol)
                    End If
                Case Keys.Right
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If Me.m_curCol = Me.spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf sender Is Ctl_GcColorText Then
                            With CType(sender, Ctl_GcColorText)
                                ' Mirror of the Left test: the caret must sit at the end of the
                                ' text, SelectionStart equal to Text.Length, with no selection.
                                If Not (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With CType(sender, Ctl_GcColorNum)
                                If Not (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                    Exit Try
                                End If
                            End With
                        End If
                        e.Handled = True
                        Call HideEditor(True)
                        lngRow = Me.m_curRow
                        lngCol = Me.m_curCol
                        ' Scans right for the nearest visible column in the same way; when only
                        ' hidden columns follow, the editor reopens on the current cell.
                        For lngWkCol = Me.m_curCol + 1 To Me.spdMaster.ActiveSheet.Columns.Count - 1
                            If Me.spdMaster.ActiveSheet.Columns(lngWkCol).Visible Then
                                lngCol = lngWkCol
                                Exit For
                            End If
                        Next
                        Call ShowEditor(lngRow, lngCol)
                    End If
                Case Keys.Home
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If Me.m_curCol = 0 Then Exit Try
                        ' Home uses the same caret test as Left: the empty Then branch lets the
                        ' move go ahead when the caret is at the start with nothing selected.
                        If TypeOf sender Is Ctl_GcColorText Then
                            With CType(sender, Ctl_GcColorText)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With CType(sender, Ctl_GcColorNum)
                                If Not (.SelectionStart = 0 And .SelectionLength = 0) Then
                                    Exit Try
                                End If
                            End With
                        End If
                        e.Handled = True
                        Call HideEditor(True)
                        lngRow = Me.m_curRow
                        ' Home jumps to column 1, the delete check box, not column 0, without
                        ' checking visibility; the guard above only stops it at column 0.
                        lngCol = 1
                        Call ShowEditor(lngRow, lngCol)
                    End If
                Case Keys.End
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If Me.m_curCol = Me.spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf sender Is Ctl_GcColorText Then
                            With CType(sender, Ctl_GcColorText)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With CType(sender, Ctl_GcColorNum)
                                If Not (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                    Exit Try
                                End If
                            End With
                        End If
                        e.Handled = True
                        Call HideEditor(True)
                        lngRow = Me.m_curRow
                        ' End jumps straight to column 14, the update count, whatever the sheet's
                        ' width, without checking visibility.
                        lngCol = 14
                        Call ShowEditor(lngRow, lngCol)
                    End If
            End Select

        Catch ex As Exception
            Dim msg As New System.Diagnostics.StackTrace
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        msg.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        msg.GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' Handled stays False on early exits and after an exception, so the caller sees no move.
        Return e.Handled
    End Function

    ''' <summary>
    '''[登録]クリック時処理
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        ' bolBgWorker records whether the save was handed to the worker; Finally restores the
        ' form, cursor and progress display only while it is False.
        Dim strErrMsg As String = ""
        Dim bolBgWorker As Boolean = False
        Try
            Call HideEditor(True)

            '開始時にメッセージはクリア
            lblSetumei.Text = ""

            '処理中はフォームを操作できないように
            Me.Enabled = False
            ' The form is disabled, the wait cursor set and the progress animation started before
            ' validation, so every failing check must pass through Finally to undo them.
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            '対象ごとのエラーチェック呼出
            Select Case m_curTaisyo
                ' Each target has its own check; product classifications 1 to 6 share
                ' FncErrCheckHinBnr, which receives the level as a string. A negative result
                ' exits, and Finally restores the form because bolBgWorker is still False. A
                ' target with no Case here goes to the worker without a check.
                Case enmTaisyo.TkBnr
                    If FncErrCheckTokskBnr() < 0 Then Exit Sub
                Case enmTaisyo.SkBnr
                    If FncErrCheckSirskBnr() < 0 Then Exit Sub
                Case enmTaisyo.HnBnr1
                    If FncErrCheckHinBnr("1") < 0 Then Exit Sub
                Case enmTaisyo.HnBnr2
                    If FncErrCheckHinBnr("2") < 0 Then Exit Sub
                Case enmTaisyo.HnBnr3
                    If FncErrCheckHinBnr("3") < 0 Then Exit Sub
                Case enmTaisyo.HnBnr4
                    If FncErrCheckHinBnr("4") < 0 Then Exit Sub
                Case enmTaisyo.HnBnr5
                    If FncErrCheckHinBnr("5") < 0 Then Exit Sub
                Case enmTaisyo.HnBnr6
                    If FncErrCheckHinBnr("6") < 0 Then Exit Sub
                Case enmTaisyo.SoBnr
                    If FncErrCheckSoukoBnr() < 0 Then Exit Sub
                Case enmTaisyo.Tiku
                    If FncErrCheckTiku() < 0 Then Exit Sub
                Case enmTaisyo.Tani
                    If FncErrCheckTani() < 0 Then Exit Sub
                Case enmTaisyo.Keisyo
                    If FncErrCheckKeisyo() < 0 Then Exit Sub
                Case enmTaisyo.MitTeki
                    If FncErrCheckMitTeki() < 0 Then Exit Sub
                Case enmTaisyo.Tekiyou
                    If FncErrCheckTekiyou() < 0 Then Exit Sub
                Case enmTaisyo.Kousyu
                    If FncErrCheckKousyu() < 0 Then Exit Sub
                Case enmTaisyo.Keijou
                    If FncErrCheckKeijou() < 0 Then Exit Sub
                Case enmTaisyo.TokskRank
                    If FncErrCheckTokskRank() < 0 Then Exit Sub
                Case enmTaisyo.Hyoumen
                    If FncErrCheckHyoumen() < 0 Then Exit Sub
                Case enmTaisyo.KakouSyu
                    If FncErrCheckKakouSyu() < 0 Then Exit Sub
            End Select

            ' The flag is set before RunWorkerAsync so that Finally, which still runs after Exit
            ' Sub, leaves the form disabled and the progress display running while the worker
            ' saves.
            bolBgWorker = True
            bgWorkerKousin.RunWorkerAsync()
            Exit Sub

        Catch ex As Exception
            Dim msg As New System.Diagnostics.StackTrace
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        msg.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        msg.GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not bolBgWorker Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try
    End Sub

    ''' <summary>
    '''[取消]クリック時処理
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

        ' Reloads the list for the current target. It asks first only while btnF5 is enabled; when
        ' btnF5 is disabled the reload happens without a prompt.
        Dim strErrMsg As String = ""
        Try
            Call HideEditor(True)

            ' Answering No keeps the edits and skips the reload. The editor closed above is
            ' reopened at the previous cell, or at row 0, column 2 (the code) when m_curRow is
            ' negative. Yes is the default button.
            If Me.btnF5.Enabled AndAlso MessageBox.Show("入力内容を破棄し、再読み込みを行います。よろしいですか？", "補助分類登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                If m_curRow < 0 Then
                    Call ShowEditor(0, 2)
                Else
                    Call ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If

            ' FncShowItiran redraws the list for m_curTaisyo, discarding unsaved changes in the
            ' grid.
            FncShowItiran(m_curTaisyo)

        Catch ex As Exception
            Dim msg As New System.Diagnostics.StackTrace
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        msg.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        msg.GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    '''[F7]クリック時処理
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

    End Sub

End Class
