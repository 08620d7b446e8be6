' Keeps a floating editor control over the active cell of one of three FarPoint spreads
' (spdMeisai_S1, S2, S4), and sets which function buttons the form enables in each mode. When a
' cell is entered, ShowEditor asks SetEditor to pick and configure an editor for that column,
' loads the cell value into it, and places it over the cell's rectangle. When the cell is left,
' HideEditor calls CellUpdateFromEditor to write any changed value back, flag the row in column 0
' and recolour its header. A change to column 2 also re-sorts the rows. Scroll and resize events
' call ResizeEditor so the editor follows the cell, or is hidden when the cell leaves the view.
' All of these share m_curEditor, m_curRow, m_curCol and m_SpdMouseDownFlg, and m_curEditor being
' Nothing means no cell is being edited.
Imports FarPoint.Win.Spread

Partial Public Class FRM_M58_001
    Inherits FRM_COM01_001

#Region "定数"

#End Region

#Region "変数"

    '編集中セル制御用

    'スプレッドマウスダウン制御用（スプレッドのEnterイベントとEnterCellイベント発生順への対処）

    '処理モード

#End Region

#Region "モード管理"

    ''' <summary>
    ''' モードを変更する
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' WW_ErrMSG collects the message for both the invalid-mode path and the exception path,
        ' and the Finally block shows it once; an unknown mode still reaches the m_mode assignment
        ' because Case Else does not exit.
        Dim WW_ErrMSG As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    ' InitErr turns off F5 through F11 with no permission checks, so the form is
                    ' left with only the buttons this method does not manage.
                    pnl1.Visible = False

                    '処理ボタン設定
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    ' In Init only the key group is visible and the code box is editable; F10 is
                    ' the one function button that can be enabled, depending on m_kengenPrn.
                    grpKey.Visible = True
                    grpMeisai.Visible = False

                    '工事コード変更
                    txtKousuCd.ReadOnly = False


                    '確定ボタン制御 2.20.12.17
                    If m_kengenHyj = True Or m_kengenUpd = True Then
                        '表示権限 or 更新権限以上ならば、ボタンは使用可能
                        btnKakutei.Enabled = True
                    Else
                        btnKakutei.Enabled = False
                    End If

                    '明細
                    '処理ボタン設定
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    If m_kengenPrn = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Focus starts in the code box so the key can be typed straight away.
                    Me.ActiveControl = txtKousuCd

                ' Kakutei locks the code box and the confirm button, so the key cannot change
                ' while details are open; F6 is always usable, F5, F9 and F10 follow m_kengenUpd,
                ' m_kengenDel and m_kengenPrn, and F7, F8 and F11 stay off.
                Case MyMode.Kakutei
                    '工事コード変更
                    txtKousuCd.ReadOnly = True

                    '確定ボタン制御 2.20.12.17
                    btnKakutei.Enabled = False

                    '明細
                    '処理ボタン設定
                    If m_kengenUpd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)

                    If m_kengenDel = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    End If

                    If m_kengenPrn = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ' No Exit follows, so m_mode is still overwritten with the unrecognised value
                    ' after this message is built.
                    WW_ErrMSG = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            '処理モード入力
            m_mode = PI_Mode

        Catch ex As Exception
            ' GetFrame(0) of a StackTrace built here is this method's own frame, so the message
            ' names the class and method that caught the exception; the same pattern appears in
            ' each handler below.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            WW_ErrMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If WW_ErrMSG <> "" Then
                MessageBox.Show(WW_ErrMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "イベント"

    'スプレッドボタン押下
    Private Sub spdMeisai_ButtonClicked(ByVal sender As Object, ByVal e As EditorNotifyEventArgs) _
        Handles spdMeisai_S1.ButtonClicked, spdMeisai_S2.ButtonClicked, spdMeisai_S4.ButtonClicked

        ' Any button cell in a row marks that row as changed, then re-applies its lock and colour
        ' state through SetLineBackColor.
        Dim spd As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)
        Call SetLineBackColor(e.Row, spd)

    End Sub
    'スプレッドカラム幅変更時の処理
    Private Sub spdMeisai_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) _
        Handles spdMeisai_S1.ColumnWidthChanged, spdMeisai_S2.ColumnWidthChanged, spdMeisai_S4.ColumnWidthChanged

        Dim spd As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)
        ' A column width change moves the cell rectangle, so the editor is refitted to it.
        Call ResizeEditor(spd)

    End Sub
    '行高さ変更時の処理
    Private Sub spdMeisai_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) _
        Handles spdMeisai_S1.RowHeightChanged, spdMeisai_S2.RowHeightChanged, spdMeisai_S4.RowHeightChanged

        Dim spd As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)
        Call ResizeEditor(spd)

    End Sub
    'スプレッドEnterイベント
    Private Sub spdMeisai_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles spdMeisai_S1.Enter, spdMeisai_S2.Enter, spdMeisai_S4.Enter

        ' MouseDown runs before Enter and sets m_SpdMouseDownFlg, so a false flag here means focus
        ' reached the spread without a click; in that case focus is sent back to the open editor
        ' so editing continues in the same cell.
        Dim spd As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)

        'スプレッドマウスダウン制御フラグ
        If m_SpdMouseDownFlg = False AndAlso Not m_curEditor Is Nothing Then
            '編集前行へ移動

            '明細
            If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                Me.ActiveControl = m_curEditor
            End If
        End If

        '初期化
        m_SpdMouseDownFlg = False

        '説明表示
        Call ShowSetumei(spd, m_curCol)

    End Sub
    'セルEnterイベント
    Private Sub spdMeisai_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) _
        Handles spdMeisai_S1.EnterCell, spdMeisai_S2.EnterCell, spdMeisai_S4.EnterCell

        ' Cell entry has already happened at this point, so the click flag is cleared before the
        ' editor is shown for the new cell.
        Dim spd As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)

        'スプレッドマウスダウン制御フラグ
        m_SpdMouseDownFlg = False

        '編集セル表示処理
        Call ShowEditor(e.Row, e.Column, spd)

    End Sub
    'スプレッドセルクリック時の処理
    Private Sub spdMeisai_S1_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) _
            Handles spdMeisai_S1.CellClick, spdMeisai_S2.CellClick, spdMeisai_S4.CellClick

        ' A click in any of the three spreads moves the active cell of all three to row 0, column
        ' 0.
        spdMeisai_S1.ActiveSheet.SetActiveCell(0, 0)
        spdMeisai_S2.ActiveSheet.SetActiveCell(0, 0)
        spdMeisai_S4.ActiveSheet.SetActiveCell(0, 0)

    End Sub
    'スプレッド上でキー押下時の処理
    Private Sub spdMeisai_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles spdMeisai_S1.KeyDown, spdMeisai_S2.KeyDown, spdMeisai_S4.KeyDown

        '編集中の場合の処理
        Dim spd As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)

        ' The sender and the cast spread are both passed on, so key handling can tell which spread
        ' raised the event.
        Call FncItiranKeyDown(sender, e, spd)

    End Sub
    'セルから離れた時の処理
    Private Sub spdMeisai_LeaveCell(ByVal sender As Object, ByVal e As LeaveCellEventArgs) _
        Handles spdMeisai_S1.LeaveCell, spdMeisai_S2.LeaveCell, spdMeisai_S4.LeaveCell

        Dim spd As FarPoint.Win.Spread.FpSpread
        Dim spdOld As FarPoint.Win.Spread.FpSpread = Nothing

        '明細
        spd = CType(sender, FarPoint.Win.Spread.FpSpread)

        'スプレッドマウスダウン制御フラグ
        m_SpdMouseDownFlg = False

        ' The open editor's name identifies the spread it was opened on: txtItiranNum_1 maps to
        ' S1, txtItiranNum_2 to S2, and any other name to S4. HideEditor can then write the value
        ' back there even when focus is moving to another spread. With no editor, spdOld stays
        ' Nothing and HideEditor returns at once.
        If Not m_curEditor Is Nothing Then
            Select Case m_curEditor.Name
                Case "txtItiranNum_1"
                    spdOld = spdMeisai_S1
                Case "txtItiranNum_2"
                    spdOld = spdMeisai_S2
                Case Else
                    spdOld = spdMeisai_S4
            End Select
        End If

        'エディター非表示処理
        Call HideEditor(spd, spdOld, True)

    End Sub
    'スプレッドH.V.Scroll時の処理
    Private Sub spdMeisai_LeftChange(ByVal sender As Object, ByVal e As LeftChangeEventArgs) _
        Handles spdMeisai_S1.LeftChange, spdMeisai_S2.LeftChange, spdMeisai_S4.LeftChange

        '編集中の場合の処理
        Dim spd As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)

        ' Frozen columns do not scroll, so the editor only needs moving when the current column is
        ' past them; the frozen count is read from spdMeisai_S1 whichever spread raised the event.
        If Not m_curEditor Is Nothing AndAlso m_curCol >= spdMeisai_S1.ActiveSheet.FrozenColumnCount Then
            Call ResizeEditor(spd)
        End If
    End Sub
    ''' <summary>
    ''' Sets the flag that spdMeisai_Enter reads, so a mouse click is not overridden by focus being
    ''' pulled back to the old editor.
    ''' </summary>
    Private Sub spdMeisai_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles spdMeisai_S1.MouseDown, spdMeisai_S2.MouseDown, spdMeisai_S4.MouseDown

        'スプレッドマウスダウン制御フラグ
        m_SpdMouseDownFlg = True

    End Sub
    Private Sub spdMeisai_TopChange(ByVal sender As Object, ByVal e As TopChangeEventArgs) _
        Handles spdMeisai_S1.TopChange, spdMeisai_S2.TopChange, spdMeisai_S4.TopChange

        '編集中の場合の処理
        Dim spd As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)

        ' The vertical version of the same check uses the sender's own frozen row count.
        If Not m_curEditor Is Nothing AndAlso m_curRow >= spd.ActiveSheet.FrozenRowCount Then
            Call ResizeEditor(spd)
        End If
    End Sub

#End Region

#Region "スプレッド制御（共通）"

    ''' <summary>
    ''' カレントセルに対するエディタ表示処理（共通）
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <param name="PI_spd"></param>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_spd As FarPoint.Win.Spread.FpSpread)
        ' Shows the editor for the given cell and records it as current; the other routines read
        ' m_curRow and m_curCol later, so those two must only change here and in the sort step.
        Dim WW_ErrMSG As String = ""
        Dim WW_CellsRect As Rectangle

        Try
            ' Out-of-range indexes, such as a negative row, leave all state untouched; the Finally
            ' block still runs and focuses either the existing editor or the spread.
            If PI_Row < 0 Or PI_spd.ActiveSheet.RowCount <= PI_Row Or
               PI_Col < 0 Or PI_spd.ActiveSheet.ColumnCount <= PI_Col Then
                '範囲外は抜ける
                Exit Sub
            End If

            ' The description is refreshed only when the cell actually changes, so showing the
            ' same cell again skips it.
            If PI_Col <> m_curCol Or PI_Row <> m_curRow Then
                '現行のカレント情報と異なる場合

                '【状態表示】
                m_curCol = PI_Col
                m_curRow = PI_Row

                '説明表示
                Call ShowSetumei(PI_spd, PI_Col)
            End If

            ' m_curEditor is cleared before SetEditor, so an early exit for lack of m_kengenUpd
            ' leaves no editor and the Finally block focuses the spread.
            m_curEditor = Nothing
            PI_spd.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            ' Scrolling the cell into view first makes the rectangle measured below match what is
            ' on screen.
            PI_spd.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            '更新権限を確認
            If m_kengenUpd = False Then
                Exit Sub
            End If

            Call SetEditor(PI_spd)
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            ' Combo editors have no value loaded here; numeric editors get Nothing for blank text,
            ' so they show empty rather than 0, and the Decimal of the cell Value otherwise; any
            ' other editor copies the displayed text.
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                If PI_spd.ActiveSheet.Cells(PI_Row, PI_Col).Text = "" Then
                    CType(m_curEditor, Ctl_GcColorNum).Value = Nothing
                Else
                    CType(m_curEditor, Ctl_GcColorNum).Value = CDec(PI_spd.ActiveSheet.Cells(PI_Row, PI_Col).Value)
                End If
            Else
                m_curEditor.Text = PI_spd.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            '表示位置へ移動
            WW_CellsRect = SpdComm.GetCellRectangle(PI_spd, PI_spd.ActiveSheet, PI_Row, PI_Col)

            ' The editor is inset by 4 px; for example, a cell at (100, 50) sized 80×20 gives an
            ' editor at (104, 54) sized 76×16.
            m_curEditor.Top = WW_CellsRect.Top + 4
            m_curEditor.Left = WW_CellsRect.Left + 4
            m_curEditor.Width = WW_CellsRect.Width - 4
            m_curEditor.Height = WW_CellsRect.Height - 4

            m_curEditor.BringToFront()
            m_curEditor.Show()
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            WW_ErrMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If WW_ErrMSG <> "" Then
                MessageBox.Show(WW_ErrMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'フォーカスをセット
            If Not m_curEditor Is Nothing Then
                ' Focus is set in Finally, so it lands on the editor or the spread even after an
                ' exception.
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_spd
            End If
        End Try

    End Sub
    ''' <summary>
    ''' スクロールバー操作時のエディタサイズ取得処理（共通）
    ''' </summary>
    ''' <param name="PI_spd"></param>
    Private Sub ResizeEditor(ByVal PI_spd As FarPoint.Win.Spread.FpSpread)
        Dim WW_CellsRect As Rectangle

        ' A rectangle with left or top at 0 or below is treated as scrolled out of view, and the
        ' editor is hidden, which also writes its value back. If the cell is visible but no editor
        ' exists, for example after an earlier hide, ShowEditor rebuilds it; otherwise the editor
        ' is moved with a 2 px inset.
        WW_CellsRect = SpdComm.GetCellRectangle(PI_spd, PI_spd.ActiveSheet, m_curRow, m_curCol)

        If WW_CellsRect.Left <= 0 Or WW_CellsRect.Top <= 0 Then
            Call HideEditor(PI_spd, Nothing, True)
        Else
            If m_curEditor Is Nothing Then
                Call ShowEditor(m_curRow, m_curCol, PI_spd)
            Else
                m_curEditor.Top = WW_CellsRect.Top + 2
                m_curEditor.Left = WW_CellsRect.Left + 2
                m_curEditor.Width = WW_CellsRect.Width - 4
                m_curEditor.Height = WW_CellsRect.Height - 4
            End If
        End If

    End Sub
    ''' <summary>
    ''' Column毎のEditor設定
    ''' </summary>
    ''' <param name="PI_spd"></param>
    Private Sub SetEditor(ByVal PI_spd As FarPoint.Win.Spread.FpSpread)
        ' Non-editable cells get no editor, which tells ShowEditor to stop after selecting the
        ' cell.
        If Not SpdComm.GetCellState_Editable(PI_spd.ActiveSheet, m_curRow, m_curCol) Then
            m_curEditor = Nothing
            Exit Sub
        End If

        ' All three numeric editors get the same settings whichever spread is active; the spread's
        ' Name then chooses one, and any name other than S1 or S2 gets txtItiranNum_4. Column 2
        ' accepts 1 to 999999.99.
        Select Case m_curCol
            Case 2
                '一覧数量
                With txtItiranNum_1
                    .orgMaxValue = 999999.99D
                    .orgMinValue = 1
                    Call .SetInputFields(6, 2, "")
                End With
                With txtItiranNum_2
                    .orgMaxValue = 999999.99D
                    .orgMinValue = 1
                    Call .SetInputFields(6, 2, "")
                End With
                With txtItiranNum_4
                    .orgMaxValue = 999999.99D
                    .orgMinValue = 1
                    Call .SetInputFields(6, 2, "")
                End With

                If PI_spd.Name = "spdMeisai_S1" Then
                    m_curEditor = txtItiranNum_1
                ElseIf PI_spd.Name = "spdMeisai_S2" Then
                    m_curEditor = txtItiranNum_2
                Else
                    m_curEditor = txtItiranNum_4
                End If

            ' Columns 3 and 4 accept 0 to 9999999, with the number of decimal places taken from
            ' FK01.gKetaTANKA_SYOSU_DISP.
            Case 3, 4
                '単価
                With txtItiranNum_1
                    .orgMaxValue = 9999999
                    .orgMinValue = 0
                    Call .SetInputFields(7, FK01.gKetaTANKA_SYOSU_DISP, "")
                End With
                With txtItiranNum_2
                    .orgMaxValue = 9999999
                    .orgMinValue = 0
                    Call .SetInputFields(7, FK01.gKetaTANKA_SYOSU_DISP, "")
                End With
                With txtItiranNum_4
                    .orgMaxValue = 9999999
                    .orgMinValue = 0
                    Call .SetInputFields(7, FK01.gKetaTANKA_SYOSU_DISP, "")
                End With

                If PI_spd.Name = "spdMeisai_S1" Then
                    m_curEditor = txtItiranNum_1
                ElseIf PI_spd.Name = "spdMeisai_S2" Then
                    m_curEditor = txtItiranNum_2
                Else
                    m_curEditor = txtItiranNum_4
                End If

            ' Any other column gets no editor, even when the cell is editable.
            Case Else
                m_curEditor = Nothing
        End Select

    End Sub
    ''' <summary>
    ''' エディタ非表示処理（共通）
    ''' </summary>
    ''' <param name="PI_Newspd"></param>
    ''' <param name="PI_Oldspd"></param>
    ''' <remarks></remarks>
    Private Sub HideEditor(ByVal PI_Newspd As FarPoint.Win.Spread.FpSpread, _
                            ByVal PI_Oldspd As FarPoint.Win.Spread.FpSpread, _
                            Optional ByVal PI_SpdFocus As Boolean = True)
        Dim WW_ErrMSG As String = ""

        Try
            ' With no open editor there is nothing to write back, and focus is left unchanged.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'エディタ更新情報をスプレッドに反映
            Call CellUpdateFromEditor(PI_Newspd, PI_Oldspd)
            Me.ActiveControl = PI_Newspd

            m_curEditor.Hide()

            'フォーカス設定
            If PI_SpdFocus = True Then
                Me.ActiveControl = PI_Newspd
            End If

            'Nothing へセット
            m_curEditor = Nothing

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            WW_ErrMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If WW_ErrMSG <> "" Then
                MessageBox.Show(WW_ErrMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' エディタ更新情報をスプレッドに反映（共通）
    ''' </summary>
    ''' <param name="PI_Newspd"></param>
    ''' <param name="PI_Oldspd"></param>
    Private Sub CellUpdateFromEditor(ByVal PI_Newspd As FarPoint.Win.Spread.FpSpread, ByVal PI_Oldspd As FarPoint.Win.Spread.FpSpread)
        Dim WW_ErrMSG As String = ""
        Dim WW_Mod As Boolean = False
        Dim WW_spdTmp As FarPoint.Win.Spread.FpSpread = Nothing

        Try
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            ' Focus moves to the spread's txtDummy control and back to m_curEditor before its Text
            ' is read, so the editor's focus-change handling runs first.
            If PI_Newspd.Name = "spdMeisai_S1" Then
                ActiveControl = txtDummy_1
            ElseIf PI_Newspd.Name = "spdMeisai_S2" Then
                ActiveControl = txtDummy_2
            Else
                ActiveControl = txtDummy_4
            End If
            ActiveControl = m_curEditor

            ' The value goes to the old spread only when one is given and its name differs; for
            ' example, leaving an S1 editor for a cell in S2 writes to S1.
            If PI_Oldspd Is Nothing Then
                'Oldなし
                WW_spdTmp = PI_Newspd
            Else
                If PI_Newspd.Name = PI_Oldspd.Name Then
                    WW_spdTmp = PI_Newspd
                Else
                    WW_spdTmp = PI_Oldspd
                End If
            End If

            With WW_spdTmp.ActiveSheet
                If TypeOf m_curEditor Is Ctl_GcColorCombo Then
                    Dim combo As Ctl_GcColorCombo = CType(m_curEditor, Ctl_GcColorCombo)

                    ' The combo's key in the column to the left is compared with SelectedItem.Tag,
                    ' so only a key change counts as a modification, and then both key and text
                    ' are written.
                    If .Cells(m_curRow, m_curCol - 1).Text <> CStr(combo.SelectedItem.Tag) Then
                        WW_Mod = True

                        'Text → UpdateText への書換え（Column =3）
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        'KeyValue → UpdateKeyValue への書換え（Column =2）
                        .Cells(m_curRow, m_curCol - 1).Text = CStr(combo.SelectedItem.Tag)

                    End If

                ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                    ' Commas are removed from the cell text before comparing, so a cell showing
                    ' "1,200" and an editor holding "1200" count as unchanged.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        WW_Mod = True

                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                Else
                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                        WW_Mod = True

                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                End If

                ' A change sets column 0 to 1; that flag later decides the header colour after a
                ' sort.
                If WW_Mod = True Then
                    .Cells(m_curRow, 0).Value = 1               '更新ビット
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                    Select Case m_curCol
                        Case 2          '数量変更時は項目順にソート
                            ' The edited quantity is captured before sorting so the row can be
                            ' found again afterwards.
                            Dim dSuryo As Decimal = CDec(.Cells(m_curRow, 2).Value)

                            'ソート
                            Dim WW_SortInfo(0) As SortInfo

                            WW_SortInfo(0) = New SortInfo(2, True)
                            Dim wIx As Integer
                            ' Editing the last row first appends a blank row through SpdAddRow.
                            If m_curRow = .RowCount - 1 Then
                                '最終行の場合、空行を1行追加
                                Call SpdAddRow(False, WW_spdTmp)
                            End If
                            ' The rows are sorted ascending on column 2, with a rowCount of
                            ' RowCount − 1, so the final row stays out of the sort and remains at
                            ' the bottom. For example, editing row 4 of 5 rows adds row 5, sorts
                            ' rows 0–4, and leaves row 5 last.
                            .SortRange(0, 0, .RowCount - 1, .ColumnCount, True, WW_SortInfo)
                            For wIx = 0 To .RowCount - 1
                                ' The first row whose column 2 equals the captured quantity
                                ' becomes m_curRow, so with duplicate quantities the earliest
                                ' matching row is chosen.
                                If dSuryo = CDec(.Cells(wIx, 2).Value) Then
                                    m_curRow = wIx
                                    Exit For
                                End If
                            Next

                            '表示色設定
                            For wIx = 0 To .RowCount - 1
                                If CInt(.Cells(wIx, 0).Value) = 1 Then
                                    .RowHeader.Rows(wIx).BackColor = FK01.gcolorChangeRow
                                Else
                                    .RowHeader.Rows(wIx).BackColor = FK01.gcolorLabelBack
                                End If
                            Next
                    End Select

                End If
            End With

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            WW_ErrMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If WW_ErrMSG <> "" Then
                MessageBox.Show(WW_ErrMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' スプレッド1行選択時の背景色変更
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_spd"></param>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer, ByVal PI_spd As FarPoint.Win.Spread.FpSpread)
        Dim WW_ErrMSG As String = ""

        Try
            With PI_spd.ActiveSheet
                ' The row is marked changed whatever column 1 holds; the string "1" still passes
                ' the CInt test used after sorting.
                .RowHeader.Rows(PI_Row).BackColor = FK01.gcolorChangeRow
                .Cells(PI_Row, 0).Value = "1"

                ' A true value in column 1 makes columns 2 to the last uneditable and skipped, and
                ' paints them SpdComm.spdDeathRowBackColor; otherwise SetSpdCellLock re-applies
                ' the normal lock state.
                If CBool(.Cells(PI_Row, 1).Value) = True Then
                    SpdComm.SetCellState(PI_spd.ActiveSheet, PI_Row, 2, PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(PI_Row, 2, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                Else
                    '表示設定（PKセルロック）
                    If SetSpdCellLock(PI_Row, PI_Row, WW_ErrMSG, PI_spd) < 0 Then
                        ' On a negative result the method returns early, and the Finally block
                        ' shows WW_ErrMSG if it is not empty.
                        Exit Sub
                    End If
                End If
            End With

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            WW_ErrMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If WW_ErrMSG <> "" Then
                MessageBox.Show(WW_ErrMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "スプレッド制御（明細）"

    ''' <summary>
    ''' スプレッドの行追加
    ''' </summary>
    ''' <returns></returns>
    Private Function SpdAddRow(PI_IsJogen As Boolean, ByVal PI_spd As FarPoint.Win.Spread.FpSpread) As Integer
        Dim WW_ErrMSG As String = ""
        Dim WW_Line As Integer

        ' -255 stays as the result when SetSpdCellLock fails or an exception occurs; 0 means a row
        ' was added, or that none was added because m_kengenUpd is False.
        SpdAddRow = -255

        Try
            If m_kengenUpd = False Then
                Return 0
            End If

            With PI_spd.ActiveSheet
                '行追加
                .AddRows(.RowCount, 1)
                WW_Line = .RowCount - 1

                '行スタイル設定
                .Cells(WW_Line, 1).StyleName = C_STYLENAME_DELCHK
                .Cells(WW_Line, 2, WW_Line, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(WW_Line, 2).StyleName = C_STYLENAME_SUNPOU
                .Cells(WW_Line, 3, WW_Line, 3).StyleName = C_STYLENAME_TANKA
                .Cells(WW_Line, 4, WW_Line, 4).StyleName = C_STYLENAME_TANKA

                '初期表示
                If PI_IsJogen = True Then
                    ' An upper-bound row starts at 999999.99, the largest quantity SetEditor
                    ' allows, with its column 1 cell locked; other rows start at 0.
                    .Cells(WW_Line, 2).Value = 999999.99D
                    .Cells(WW_Line, 1).Locked = True
                Else
                    .Cells(WW_Line, 2).Value = 0
                End If

                .Cells(WW_Line, 3, WW_Line, 3).Value = 0
                .Cells(WW_Line, 4, WW_Line, 4).Value = 0

                .Cells(WW_Line, 5).Value = -1

                '表示設定（PKセルロック）
                If SetSpdCellLock(WW_Line, WW_Line, WW_ErrMSG, PI_spd) < 0 Then
                    Exit Function
                End If
            End With

            Return 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            WW_ErrMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If WW_ErrMSG <> "" Then
                MessageBox.Show(WW_ErrMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
#End Region

End Class
