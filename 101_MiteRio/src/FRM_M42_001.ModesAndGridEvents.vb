' Switches the form between a list view (the spdMaster grid in pnl1) and a single-record view
' (pnlKobetu), and sets which function-key buttons are usable in each mode from the permission
' flags. It also drives an overlay editor control that floats over the active grid cell. Grid
' events feed ShowEditor, HideEditor and ResizeEditor, which share m_curRow, m_curCol and
' m_curEditor to track the current cell and the control placed over it. m_SpdMouseDownFlg records
' a mouse press so that the next Enter event does not pull focus into the overlay editor. Each
' method catches exceptions and builds a message from the exception text plus the method's
' reflected type and name, then shows it in a message box or returns it through PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.FpSpread
Imports FarPoint.Win.Spread.SheetView

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

#Region "機能設定"
    ''' <summary>
    ''' 仕入先登録、該当行の鉄筋妻色々、セルロック制御
    ''' </summary>
    ''' <param name="PI_FirstRow">対象行の最初の行インデックス</param>
    ''' <param name="PI_LastRow">対象行の最後の行インデックス</param>
    ''' <param name="PO_ErrMsg">メッセージエラー</param>
    ''' <returns>0：成功　－255：失敗</returns>
    ''' <remarks></remarks>
    Private Function SetSpdCellLock_ByLine_FBTesu(PI_FirstRow As Integer, PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the scan and both state passes finish, in which case it becomes 0.
        Dim myret As Integer = -255
        ' Cells are collected first and their states applied afterwards. Each Point holds the
        ' column in X and the row in Y, and the passes below read them back as row = Y, column =
        ' X.
        Dim UnEditableSkipList As New List(Of Point)
        Dim EditableNoSkipList As New List(Of Point)

        Try
            PO_ErrMsg = ""

            For i As Integer = PI_FirstRow To PI_LastRow

                ' CInt turns an empty cell (Nothing) into 0, which falls into Case Else.
                ' Non-numeric text throws, so the Catch returns -255 with the message.
                Select Case CInt(spdMaster.ActiveSheet.Cells(i, 33).Value)

                    Case 1 'W707:1:鉄筋妻色々

                        ' When column 33 is 1, column 92 decides the state of column 94. For
                        ' example, row 5 holding 1 and 0 adds Point(94, 5) to the UnEditable_Skip
                        ' list, while 1 and 3 would add it to the Editable_NoSkip list.
                        If CInt(spdMaster.ActiveSheet.Cells(i, 92).Value) = 0 Then
                            UnEditableSkipList.Add(New Point(94, i))
                            'W707 入荷単価確定(CY)
                        Else
                            EditableNoSkipList.Add(New Point(94, i))
                        End If

                    Case Else 'その他はCY(入荷単価確定)のセルロックなし←初期状態がロック(編集不可)なので何もしない。

                End Select
            Next

            ' States are applied only after the whole row range has been scanned, so an exception
            ' during the scan leaves every cell in the range unchanged.
            For i As Integer = 0 To UnEditableSkipList.Count - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, UnEditableSkipList.Item(i).Y, UnEditableSkipList.Item(i).X, SpdComm.genmCellState.UnEditable_Skip)
            Next

            For i As Integer = 0 To EditableNoSkipList.Count - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, EditableNoSkipList.Item(i).Y, EditableNoSkipList.Item(i).X, SpdComm.genmCellState.Editable_NoSkip)
            Next

            myret = 0

        Catch ex As Exception

            ' Frame 0 of a fresh StackTrace is this method, so the message ends with this class's
            ' type and this method's name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name

        End Try

        Return myret

    End Function

#End Region

#Region "内部処理"
    ''' <summary>
    ''' Applies the button layout for the requested mode and records the mode in m_mode. The
    ''' InitErr, Init, Add and Edit cases set every button from F5 to F11 explicitly. The two
    ''' Changed cases touch only F5, so the rest of the layout from the previous mode stays as it
    ''' was.
    ''' </summary>
    Private Sub SubChangeMode(PI_Mode As MyMode)

        Dim errMessage As String = ""
        Try

            Select Case PI_Mode
                Case MyMode.InitErr

                    ' Hides both panels, so no list or record input stays on screen after an
                    ' initialisation failure.
                    pnlKobetu.Visible = False
                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.ItiranInit

                    ' btnF8's caption toggles between the list and record modes; KobetuInit sets
                    ' the other text.
                    btnF8.Text = "個別表示"
                    If m_kengenHyj Then
                        btnHyoji.Enabled = True
                    Else
                        btnHyoji.Enabled = False
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenPrn Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenAdd Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                Case MyMode.ItiranChanged

                    ' F5 is changed only while it is disabled, so repeated change notifications do
                    ' nothing once it is enabled. Any one of the add, edit or delete flags is
                    ' enough to enable it.
                    If btnF5.Enabled = False Then
                        If m_kengenAdd Or m_kengenEdt Or m_kengenDel Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                        End If
                    End If

                Case MyMode.KobetuInit

                    btnF8.Text = "一覧表示"

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenPrn Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.KobetuAdd

                    If m_kengenAdd Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenPrn Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.KobetuEdit

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    If m_kengenDel Then
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenPrn Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenAdd Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                Case MyMode.KobetuEditChanged

                    ' Unlike the list case, only the edit flag counts here. Without it, F5 is left
                    ' as it is rather than explicitly disabled.
                    If btnF5.Enabled = False Then
                        If m_kengenEdt Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        End If
                    End If

                Case Else

                    ' An unknown mode value only produces a message, which the Finally block
                    ' shows. No button is changed.
                    errMessage = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"

            End Select

            ' Runs after the layout is applied. An exception in the layout code skips this, so
            ' m_mode keeps its previous value.
            m_mode = PI_Mode

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)

            errMessage = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name

        Finally

            ' Shows the message in one place, whether it came from an unknown mode or from an
            ' exception.
            If errMessage <> "" Then
                Call MessageBox.Show(errMessage, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the list view with a single fresh grid row. Returns 0 on success, and -255 if
    ''' SpdAddRow returns a negative value or an exception occurs.
    ''' </summary>
    Private Function ShowItiranPanel() As Integer

        Dim errMessage As String = ""
        Dim myret As Integer = -255

        Try

            m_curTaisyo = enmTaisyo.Itiran

            ' Buttons are disabled first and enabled by ItiranInit only at the end. If SpdAddRow
            ' fails, Exit Try reaches Finally with an empty message, so the form stays in the
            ' InitErr layout with both panels hidden and no dialog.
            SubChangeMode(MyMode.InitErr)

            spdMaster.ActiveSheetIndex = 0

            radSearchNm.Checked = True

            txtJoken.Text = ""
            lblCurrentName.Text = ""

            ' Hides every overlay editor control, so none is left floating over the rebuilt grid.
            txtItiranMstCd.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            cboItiranCombo.Visible = False
            txtItiranDate.Visible = False
            txtItiranKm.Visible = False
            txtItiranNum.Visible = False

            Me.cboItiranKeisyoNm.Visible = False
            Me.txtItiranYayoiHjo.Visible = False
            Me.txtItiranBugyoHjo.Visible = False

            Me.txtItiranDaijinHjo.Visible = False
            Me.txtItiranBugyoTorisk.Visible = False

            'grid情報クリア
            spdMaster.ActiveSheet.RowCount = 0

            If SpdAddRow() < 0 Then
                Exit Try
            End If

            ' Activating column 4 with a Top/Left scroll brings the grid to its top-left corner
            ' first. The move to column 1 with Nearest then needs no further scrolling.
            spdMaster.ActiveSheet.SetActiveCell(0, 4)
            spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

            spdMaster.ActiveSheet.SetActiveCell(0, 1)
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            ' -1 means no current row, so the next ShowEditor on any row sees a row change and
            ' calls SetCurrentName.
            m_curRow = -1

            ' The two panels swap visibility and Fill docking, so only one of them occupies the
            ' client area at a time.
            pnl1.Visible = True
            pnl1.Dock = DockStyle.Fill

            pnlKobetu.Visible = False
            pnlKobetu.Dock = DockStyle.None

            Me.ActiveControl = txtJoken

            SubChangeMode(MyMode.ItiranInit)

            myret = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)

            errMessage = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name

            ' Any exception returns the buttons to the disabled InitErr layout before the message
            ' is shown.
            SubChangeMode(MyMode.InitErr)

        Finally

            If errMessage <> "" Then
                Call MessageBox.Show(errMessage, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myret

    End Function

    ''' <summary>
    ''' Switches to the single-record panel. A non-blank code is placed in txtCd, and focus is then
    ''' moved to the next control in tab order, as a user would after typing the code.
    ''' </summary>
    Private Function ShowKobetuPanel(ByVal PI_Cd As String) As Integer

        Dim errMessage As String = ""
        Dim myret As Integer = -255

        Try

            PI_Cd = Trim(PI_Cd)

            m_curTaisyo = enmTaisyo.Kobetu

            KobetuInitControl()

            '漢字設定
            ImeComp.SetReadingStringOutput(txtNm1, New GrapeCity.Win.Editors.ReadingStringOutput(txtKm, CType(0, GrapeCity.Win.Editors.ReadingStringOutputMode)))

            pnl1.Visible = False
            pnl1.Dock = DockStyle.None

            pnlKobetu.Visible = True
            pnlKobetu.Dock = DockStyle.Fill

            SubChangeMode(MyMode.KobetuInit)

            ' txtCd must be the active control before the code is filled in, so that
            ' SelectNextControl moves forward from txtCd.
            Me.ActiveControl = txtCd
            SubChangeMode(MyMode.KobetuInit)

            If PI_Cd <> "" Then
                txtCd.Text = PI_Cd
                Me.SelectNextControl(txtCd, True, True, True, True)
            End If

            myret = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)

            errMessage = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name

            SubChangeMode(MyMode.InitErr)

        Finally

            If errMessage <> "" Then
                Call MessageBox.Show(errMessage, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myret

    End Function
#End Region

#Region "イベントコード"

    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        FncShowItiran()
    End Sub

    ''' <summary>
    ''' Double-clicking the list's code editor runs the same SubF8Syori as a double-click on grid
    ''' column 2.
    ''' </summary>
    Private Sub txtItiranCd_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles txtItiranCd.DoubleClick
        SubF8Syori()
    End Sub

    Private Sub spdMaster_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdMaster.CellDoubleClick
        ' Double-clicks on any other column are ignored.
        If e.Column = 2 Then
            SubF8Syori()
        End If
    End Sub

    ''' <summary>
    ''' A button cell click recolours its row and reports a list change, which may enable F5.
    ''' </summary>
    Private Sub spdMaster_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        SetLineBackColor(e.Row)
        SubChangeMode(MyMode.ItiranChanged)
    End Sub

    ''' <summary>
    ''' Column width and row height changes move the overlay editor so it stays over its cell.
    ''' </summary>
    Private Sub spdMaster_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ResizeEditor()

    End Sub

    Private Sub spdMaster_RowHeightChanged(sender As Object, e As RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        ResizeEditor()

    End Sub

    Private Sub spdMaster_Enter(sender As Object, e As EventArgs) Handles spdMaster.Enter
        ' Focus goes to the overlay editor only when the grid was entered by keyboard or code.
        ' After a mouse press the click target keeps focus. The flag is cleared below, so it
        ' affects only this one Enter.
        If m_SpdMouseDownFlg = False AndAlso m_curEditor IsNot Nothing AndAlso m_curEditor.Visible AndAlso m_curEditor.Enabled Then
            Me.ActiveControl = m_curEditor
        End If

        m_SpdMouseDownFlg = False

        ShowSetumei(m_curRow, m_curCol)

    End Sub

    Private Sub spdMaster_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdMaster.EnterCell
        ' Entering a cell consumes any pending mouse-press flag, so a later keyboard Enter event
        ' is treated normally.
        m_SpdMouseDownFlg = False

        ShowEditor(e.Row, e.Column)

        ' ShowEditor already updates m_curRow for an in-range cell, so this branch runs only when
        ' ShowEditor returned at its range check or failed before that update.
        If m_curRow <> e.Row Then
            SetCurrentName(e.Row)
        End If

    End Sub

    Private Sub spdMaster_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles spdMaster.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spdMaster_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spdMaster.LeaveCell
        HideEditor(True)
    End Sub

    Private Sub spdMaster_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spdMaster.LeftChange
        ' Only editors in scrolling columns move on a horizontal scroll. Frozen columns keep their
        ' screen position.
        If m_curEditor IsNot Nothing AndAlso m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
            ResizeEditor()
        End If
    End Sub

    Private Sub spdMaster_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles spdMaster.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spdMaster_TopChange(sender As Object, e As TopChangeEventArgs) Handles spdMaster.TopChange
        ' Same rule for vertical scrolling: editors in frozen rows are not repositioned.
        If m_curEditor IsNot Nothing AndAlso m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
            ResizeEditor()
        End If
    End Sub

    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Dim errMessage As String = ""

        Try

            ' Out-of-range coordinates return early. Exit Sub inside Try still runs Finally, which
            ' moves focus to the current editor or to the grid.
            If PI_Row < 0 Or spdMaster.ActiveSheet.RowCount <= PI_Row Or PI_Col < 0 Or spdMaster.ActiveSheet.ColumnCount <= PI_Col Then
                Exit Sub
            End If


            If m_curRow <> PI_Row Then
                SetCurrentName(PI_Row)
            End If

            ' Updates the current cell and calls ShowSetumei only when the row or column actually
            ' changes.
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                m_curCol = PI_Col
                m_curRow = PI_Row
                ShowSetumei(PI_Row, PI_Col)
            End If

            ' Cleared before the permission checks, so every early exit below leaves Finally
            ' focusing the grid instead of an old editor.
            m_curEditor = Nothing

            spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            ' A row with empty text in the m_trkCol cell needs m_kengenAdd. Any other row needs
            ' m_kengenEdt, and its m_cdCol cell never gets an editor.
            If spdMaster.ActiveSheet.Cells(PI_Row, m_trkCol).Text = "" Then
                If m_kengenAdd = False Then Exit Sub
            Else
                If m_kengenEdt = False Then Exit Sub
                If PI_Col = m_cdCol Then        'コードは編集を行わない
                    Exit Sub
                End If
            End If

            SetEditor()

            ' SetEditor is relied on to assign m_curEditor. If it stays Nothing, the cell has no
            ' overlay editor.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            ' Colour combos receive no value here. Numeric editors get CDec of the cell value, so
            ' an empty cell gives 0. Every other editor gets the cell's display text.
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                CType(m_curEditor, Ctl_GcColorNum).Value = CDec(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            Else
                m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' This named editor receives the cell text whichever branch above ran.
            If m_curEditor.Name = "cboItiranKeisyoNm" Then
                m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' The editor is inset 2 pixels on each side. For a cell rectangle at Left 100, Top 40,
            ' size 80x20, the editor goes to Left 102, Top 42 with size 76x16.
            Dim myCollapsed As Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, PI_Row, PI_Col)

            m_curEditor.Top = myCollapsed.Top + 2
            m_curEditor.Left = myCollapsed.Left + 2
            m_curEditor.Width = myCollapsed.Width - 4
            m_curEditor.Height = myCollapsed.Height - 4
            m_curEditor.BringToFront()
            m_curEditor.Show()

            Me.ActiveControl = m_curEditor

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)

            errMessage = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name

        Finally

            If errMessage <> "" Then
                Call MessageBox.Show(errMessage, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Focus always ends on the editor if one was set, and on the grid otherwise, including
            ' after an error or an early exit.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the overlay editor aligned with the cell at m_curRow/m_curCol after scrolling or
    ''' resizing.
    ''' </summary>
    Private Sub ResizeEditor()

        Dim myCollapsed As Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)

        ' A rectangle with a non-positive Left or Top is treated as not displayed, so the editor
        ' is hidden rather than placed off the grid.
        If myCollapsed.Left <= 0 Or myCollapsed.Top <= 0 Then
            HideEditor(True)
            Exit Sub
        End If

        ' With no editor, ShowEditor rebuilds one for the stored cell, running the permission
        ' checks again. Otherwise only its bounds change, using the same 2-pixel inset as
        ' ShowEditor.
        If m_curEditor Is Nothing Then
            ShowEditor(m_curRow, m_curCol)
        Else
            m_curEditor.Top = myCollapsed.Top + 2
            m_curEditor.Left = myCollapsed.Left + 2
            m_curEditor.Width = myCollapsed.Width - 4
            m_curEditor.Height = myCollapsed.Height - 4
        End If

    End Sub

#End Region

End Class
