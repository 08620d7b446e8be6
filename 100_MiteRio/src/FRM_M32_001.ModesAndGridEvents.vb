' Runs the customer registration form's two views: a grid list in pnl1 and a single-record panel
' in pnlKobetu. The two Show…Panel functions swap which panel fills the form, and SubChangeMode
' then sets the F5–F11 buttons for the new mode from the m_kengen permission flags. In the list
' view, one input control is laid over the active grid cell, and that control is held in
' m_curEditor. ShowEditor places it on EnterCell and HideEditor removes it on LeaveCell.
' ResizeEditor moves it again after scrolls and size changes, using the shared m_curRow and
' m_curCol. m_SpdMouseDownFlg is set on a mouse press on the grid, and while it is set, a grid
' Enter does not move focus on to the overlay editor.
Partial Public Class FRM_M32_001
    Inherits FRM_COM01_001

#Region "定数宣言"

#End Region

#Region "列挙体"

#End Region

#Region "構造体"

#End Region

#Region "共有変数宣言"

#End Region

#Region "フィールド"
    '    現在地

    ''%sprMstFrm.MouseDown 用

    '%チェックフラグ等

#End Region

#Region "プロパティ"

#End Region

#Region "画面の表示制御"

    ''' <summary>
    ''' 画面の表示制御
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Holds the message for the Finally block; a non-empty value means an unknown mode was
        ' passed or an exception was caught.
        Dim r As String = ""

        Try
            Select Case PI_Mode

                ' Hides both panels and makes every function key from F5 to F11 unusable. The
                ' Show…Panel functions call this first, so the screen stays locked if they fail
                ' partway through.
                Case MyMode.InitErr
                    '初期処理エラー
                    Me.pnlKobetu.Visible = False
                    Me.pnl1.Visible = False

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' List mode: F8 switches to the single-record view. F10 (print) depends on the
                ' print permission and F11 depends on the add permission.
                Case MyMode.ItiranInit
                    '一覧モードの初期処理
                    btnF8.Text = "個別表示"

                    If m_kengenHyj Then
                        btnHyoji.Enabled = True
                    Else
                        btnHyoji.Enabled = False
                    End If

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenPrn Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    If m_kengenAdd Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                ' Sent after an edit in the list. F5 is changed only while it is still disabled,
                ' so repeated edits do nothing once it is on. It turns on if the user may add,
                ' edit or delete.
                Case MyMode.ItiranChanged
                    If btnF5.Enabled = False Then
                        If m_kengenAdd Or m_kengenEdt Or m_kengenDel Then
                            Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        Else
                            Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                        End If
                    End If

                ' Single-record mode before a record is loaded. F8 switches back to the list, and
                ' F10 follows the print permission.
                Case MyMode.KobetuInit
                    '個別モードの初期処理
                    btnF8.Text = "一覧表示"

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenPrn Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Adding a record. F5 needs the add permission, and F9 (delete) and F11 stay
                ' unusable.
                Case MyMode.KobetuAdd
                    '個別モードで追加の初期処理
                    If m_kengenAdd Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If

                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenPrn Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Editing an existing record. F5 starts out unusable, F9 follows the delete
                ' permission and F11 follows the add permission.
                Case MyMode.KobetuEdit
                    '個別モードで変更の初期処理
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    If m_kengenDel Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenPrn Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenAdd Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                ' First change while editing. F5 turns on only with the edit permission, and
                ' without it F5 stays as it was.
                Case MyMode.KobetuEditChanged
                    If btnF5.Enabled = False Then
                        If m_kengenEdt Then
                            Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        End If
                    End If

                Case Else
                    ' An unknown mode gets a warning, but the assignment below still records it in
                    ' m_mode.
                    r = "入力パラメータが不正です。PI_Mode = " & CStr(PI_Mode)
            End Select

            ' Reached after every case, including the unknown-mode warning, so m_mode always holds
            ' the last mode requested.
            m_mode = PI_Mode

        Catch ex As Exception
            ' Builds the warning from the exception text and the type and method name taken from
            ' the stack frame.
            Dim err As StackFrame = New StackTrace().GetFrame(0)
            r = ex.Message & vbCrLf & vbCrLf & _
                err.GetMethod.ReflectedType.ToString & vbCrLf & _
                err.GetMethod.Name

        Finally
            ' One place that shows the message box, for both the bad-parameter path and the
            ' exception path.
            If r <> "" Then
                MessageBox.Show(r, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

#Region "パネル表示制御"
    ''' <summary>
    ''' Item選択パネル一覧表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ShowItiranPanel() As Integer
        ' Returns 0 on success and -255 on any failure, including a failed SpdAddRow.
        Dim r As String = "" '結果フラグ
        Dim t As Integer = -255
        Try
            m_curTaisyo = enmTaisyo.Itiran

            ' Locks the buttons and hides both panels before rebuilding the list. If a later step
            ' fails, the screen stays in this state.
            Call SubChangeMode(MyMode.InitErr)

            spdMaster.ActiveSheetIndex = 0
            radSearchNm.Checked = True
            txtJoken.Text = ""

            lblCurrentName.Text = ""

            '入力部品の表示制御
            txtItiranMstCd.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            cboItiranCombo.Visible = False
            txtItiranDate.Visible = False
            txtItiranKm.Visible = False
            txtItiranNum.Visible = False
            cboItiranKeisyoNm.Visible = False
            cboItiranNyukinGrpKbn.Visible = False
            txtItiranYayoiHjo.Visible = False
            txtItiranBugyoHjo.Visible = False
            txtItiranBugyoTorisk.Visible = False
            txtItiranDaijinHjo.Visible = False

            ' Clears all rows; SpdAddRow then adds the starting row.
            spdMaster.ActiveSheet.RowCount = 0

            ' If adding the row fails, GoTo leaves the Try, which still runs Finally, and returns
            ' -255 with the panels still hidden.
            If SpdAddRow() < 0 Then
                GoTo Ret_L1
            End If

            ' Scrolls the view to the top-left by way of column 4, then moves the active cell to
            ' row 0, column 1 with the nearest scroll.
            spdMaster.ActiveSheet.SetActiveCell(0, 4)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)

            spdMaster.ActiveSheet.SetActiveCell(0, 1)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ' Marks no current row, so the next ShowEditor counts any row as changed and calls
            ' SetCurrentName.
            m_curRow = -1

            ' Docks and shows the list panel before hiding the record panel, so the form is never
            ' left with no panel showing.
            Me.pnl1.Dock = DockStyle.Fill
            Me.pnl1.Visible = True

            Me.pnlKobetu.Visible = False
            Me.pnlKobetu.Dock = DockStyle.None

            Me.ActiveControl = Me.txtJoken

            ' Sets the list-mode buttons only after the panels are in place; on an exception the
            ' Catch locks them with InitErr.
            Call SubChangeMode(MyMode.ItiranInit)

            t = 0

        Catch ex As Exception
            Dim err As StackFrame = New StackTrace().GetFrame(0)
            r = ex.Message & vbCrLf & vbCrLf & _
                err.GetMethod.ReflectedType.ToString & vbCrLf & _
                err.GetMethod.Name
            Call SubChangeMode(MyMode.InitErr)

        Finally
            If r <> "" Then
                MessageBox.Show(r, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
Ret_L1:
        Return t
    End Function

    ''' <summary>
    ''' Item選択パネル個別表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ShowKobetuPanel(ByVal PI_Cd As String) As Integer
        ' Same return rule as ShowItiranPanel: 0 on success and -255 on failure.
        Dim r As String = "" '結果フラグ
        Dim t As Integer = -255
        Try
            ' Trims the code so that a code made only of spaces counts as empty below and loads no
            ' record.
            PI_Cd = Trim(PI_Cd)
            m_curTaisyo = enmTaisyo.Kobetu

            Call Me.KobetuInitControl()

            ' Sends the IME reading of the text typed in txtNm1 into txtKm through the GrapeCity
            ' reading-string output.
            Call ImeComp.SetReadingStringOutput(Me.txtNm1, New GrapeCity.Win.Editors.ReadingStringOutput(Me.txtKm))

            Me.pnl1.Visible = False
            Me.pnl1.Dock = DockStyle.None

            Me.pnlKobetu.Dock = DockStyle.Fill
            Me.pnlKobetu.Visible = True

            Me.ActiveControl = Me.txtCd

            ' Sets the single-record buttons before any code is filled in, so the handlers fired
            ' by the focus move below start in KobetuInit.
            Call SubChangeMode(MyMode.KobetuInit)
            ' With a code given, puts it in txtCd and moves focus forward from it. This lets the
            ' code's leave and validation handling run as if the user had tabbed out.
            If PI_Cd <> "" Then
                Me.txtCd.Text = PI_Cd
                Call SelectNextControl(Me.txtCd, True, True, True, True)
            End If
            t = 0

        Catch ex As Exception
            Dim err As StackFrame = New StackTrace().GetFrame(0)
            r = ex.Message & vbCrLf & vbCrLf & _
                err.GetMethod.ReflectedType.ToString & vbCrLf & _
                err.GetMethod.Name

            Call SubChangeMode(MyMode.InitErr)

        Finally
            If r <> "" Then
                MessageBox.Show(r, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
Ret_L1:
        Return t
    End Function

#End Region


#Region "イベント制御"

    ''' <summary>
    ''' 一覧表示ボタンクリック時、または一覧表示に移る時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHyoji_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHyoji.Click
        ' The display button and changing to the list both go through FncShowItiran.
        Call FncShowItiran()
    End Sub

    ''' <summary>
    ''' Double-clicking the code box in the list does the same as pressing F8.
    ''' </summary>
    Private Sub txtItiranCd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItiranCd.DoubleClick
        Call SubF8Syori()
    End Sub

    Private Sub spdMaster_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMaster.CellDoubleClick
        ' Only a double-click in column 2 opens the F8 action; double-clicks in other columns are
        ' ignored.
        If e.Column = 2 Then
            Call SubF8Syori()
        End If
    End Sub

    Private Sub spdMaster_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        With spdMaster.ActiveSheet
            ' Column 84 marks the active row as changed in the change column and colours the
            ' header of m_curRow. Any other button column recolours the whole line instead.
            If .ActiveColumnIndex = 84 Then
                .Cells(spdMaster.ActiveSheet.ActiveRowIndex, m_chgCol).Value = "1"
                .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow
            Else
                Call SetLineBackColor(e.Row)
            End If
        End With
        ' Any button click in the grid counts as an edit, so F5 may become usable.
        Call SubChangeMode(MyMode.ItiranChanged)
    End Sub

    Private Sub spdMaster_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ' The overlay editor must match the cell's new size, or it would overlap the next cells.
        Call ResizeEditor()
    End Sub

    Private Sub spdMaster_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        Call ResizeEditor()
    End Sub

    ''' <summary>
    ''' spdMasterフォーカス取得（セルEnter)時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spdMaster.Enter
        ' When the grid gets focus from the keyboard, focus goes on to the visible, enabled
        ' overlay editor. After a mouse press the grid keeps focus, so the click can reach its
        ' target cell.
        If (m_SpdMouseDownFlg = False) Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    Me.ActiveControl = m_curEditor
                End If
            End If
        End If

        ' Clears the flag so it applies only to the Enter that follows the mouse press.
        m_SpdMouseDownFlg = False

        Call ShowSetumei(m_curRow, m_curCol)

    End Sub

#Region "EnterCellイベントに対する制御"

    ''' <summary>
    ''' セルフォーカス取得時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMaster.EnterCell
        ' Moving between cells uses this flag up, so a later keyboard Enter on the grid hands
        ' focus to the editor again.
        m_SpdMouseDownFlg = False

        Call ShowEditor(e.Row, e.Column)

        ' ShowEditor already updates m_curRow for cells in range. This check catches the case
        ' where ShowEditor left early and the row did not change.
        If m_curRow <> e.Row Then
            Call SetCurrentName(e.Row)
        End If
    End Sub

#Region "一覧モード処理"

#Region "ボタン処理制御}"
    ''' <summary>
    ''' （一覧）キー押された時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spdMaster.KeyDown
        Call FncItiranKeyDown(sender, e)
    End Sub

#End Region

    ''' <summary>
    ''' セルフォーカス喪失時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMaster.LeaveCell
        ' Takes the overlay editor off the cell being left; HideEditor(True) handles whatever it
        ' does with the value.
        m_SpdMouseDownFlg = False

        Call HideEditor(True)

    End Sub
#End Region

    Private Sub spdMaster_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMaster.LeftChange
        '左列
        '凍結列＜現在の列ならば
        If m_curEditor IsNot Nothing AndAlso m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
            Call ResizeEditor()
        End If
    End Sub

    Private Sub spdMaster_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMaster.MouseDown
        ' Set on every mouse press and cleared by the Enter, EnterCell and LeaveCell handlers.
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spdMaster_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMaster.TopChange
        ' Same rule for vertical scrolling: an editor on a frozen row keeps its place.
        If m_curEditor IsNot Nothing AndAlso
            m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then

            Call ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' スプレッドに表示する入力用部品の制御
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Any exception becomes a warning message. Focus is still moved in Finally, even on an
        ' early Exit Try.
        Dim r As String = ""

        Try
            ' Cells outside the sheet, such as a negative row, are ignored; m_curRow and m_curCol
            ' stay unchanged.
            If PI_Row < 0 Or spdMaster.ActiveSheet.RowCount <= PI_Row Or
                    PI_Col < 0 Or spdMaster.ActiveSheet.ColumnCount <= PI_Col Then
                Exit Try

            End If

            If m_curRow <> PI_Row Then
                Call SetCurrentName(PI_Row)
            End If

            ' The help text is refreshed only when the cell really changed. Entering the same cell
            ' again keeps m_curRow and m_curCol as they are.
            If m_curCol = PI_Col And m_curRow = PI_Row Then
            Else
                m_curCol = PI_Col
                m_curRow = PI_Row

                Call ShowSetumei(PI_Row, PI_Col)
            End If

            ' Clears the editor before the permission checks. An early exit then leaves it
            ' Nothing, and Finally gives focus to the grid.
            m_curEditor = Nothing
            spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ' An empty value in column m_trkCol marks a new row. A new row needs the add
            ' permission, and an existing row needs the edit permission and is never editable in
            ' the code column.
            If spdMaster.ActiveSheet.Cells(PI_Row, m_trkCol).Text = "" Then
                '新規行のとき
                If m_kengenAdd = False Then
                    Exit Try
                End If
            Else
                '既存行のとき

                If m_kengenEdt = False Then
                    Exit Try
                ElseIf PI_Col = m_cdCol Then
                    'コード列なら入力は行わせない
                    Exit Try
                End If
            End If

            ' SetEditor may assign m_curEditor for this cell. If it leaves it Nothing, the cell
            ' has no editor.
            Call SetEditor()

            If m_curEditor Is Nothing Then
                Exit Try
            End If

            '... スプレッドの値をコピー
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
                'cboは取得できない。
            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                ' Numbers are copied from the cell's Value rather than its display text, through
                ' CDec.
                DirectCast(m_curEditor, Ctl_GcColorNum).Value = CDec(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            ElseIf TypeOf m_curEditor Is Ctl_GcColorDate Then
                '日付型
                DirectCast(m_curEditor, Ctl_GcColorDate).Text = Replace(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text, "/", "")
            Else
                '文字列型
                m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If
            ' These two combos get the cell text copied even though the Ctl_GcColorCombo branch
            ' above copies nothing.
            If m_curEditor Is cboItiranKeisyoNm OrElse m_curEditor Is cboItiranNyukinGrpKbn Then
                m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' Insets the editor by 2 pixels on each side of the cell. For example, a cell at Left
            ' 100, Top 20, Width 80, Height 24 gives Left 102, Top 22, Width 76, Height 20.
            With SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, PI_Row, PI_Col)
                m_curEditor.Top = .Top + 2
                m_curEditor.Left = .Left + 2
                m_curEditor.Width = .Width - 4
                m_curEditor.Height = .Height - 4
            End With
            m_curEditor.BringToFront()
            m_curEditor.Show()
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim err As StackFrame = New StackTrace().GetFrame(0)
            r = ex.Message & vbCrLf & vbCrLf & _
                err.GetMethod.ReflectedType.ToString & vbCrLf & _
                err.GetMethod.Name

        Finally
            If r <> "" Then
                MessageBox.Show(r, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Focus always ends on the editor when there is one and on the grid otherwise,
            ' including after an error.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 入力ボックス等大きさ再設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeEditor()

        ' Works only from m_curRow and m_curCol, so those must already point at the active cell.
        With SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)
            ' A Left or Top of zero or less counts as the cell being scrolled out of view, and the
            ' editor is hidden.
            If .Left <= 0 Or .Top <= 0 Then
                Call HideEditor(True)
            Else
                ' If the editor was hidden, for example by scrolling away, ShowEditor runs again
                ' with all its permission and value copying. Otherwise the editor is only moved.
                If m_curEditor Is Nothing Then
                    Call ShowEditor(m_curRow, m_curCol)
                Else
                    ' Uses the same 2-pixel inset as ShowEditor so the editor sits in the same
                    ' place after a resize.
                    m_curEditor.Top = .Top + 2
                    m_curEditor.Left = .Left + 2
                    m_curEditor.Width = .Width - 4
                    m_curEditor.Height = .Height - 4
                End If
            End If
        End With
    End Sub

#End Region

#End Region

End Class
