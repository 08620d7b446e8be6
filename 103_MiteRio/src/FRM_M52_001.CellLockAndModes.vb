' Controls which cells of the spdMaster grid accept input and which function keys are usable, and
' switches the form between its list view (pnl1) and its single-record view (pnlKobetu).
' SetSpdCellLock decides editability for a block of rows from the permission flags and from
' whether column 141 of the first row is blank, then hands per-row refinements to
' SetSpdCellLock_ByVal. SubChangeMode maps each MyMode value to function-key states and records it
' in m_mode. ShowItiranPanel and ShowKobetuPanel pass through InitErr while rebuilding a view and
' finish with that view's initial mode. Failures surface as a -255 result, as text in PO_ErrMsg,
' or as a message box.
Option Explicit On
Imports FarPoint.Win

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Returns 0 on success and -255 on any failure, leaving the exception text, class and method
    ''' name in PO_ErrMsg. Every decision is taken from row PI_FirstRow alone, so a blank column 141
    ''' there applies the new-row rules to the whole range. Example: for rows 5 to 5 with edit
    ''' permission and column 141 filled, columns 4 onward open, then column 4 and the fixed column
    ''' list close again, and the per-row pass runs.
    ''' </summary>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As _
         Integer
        Dim l_intCol As Integer
        Dim l_intCol_End As Integer

        ' Stays -255 unless the end of the Try block is reached, so both an exception and an early
        ' exit report failure.
        SetSpdCellLock = -255 'Return値初期化

        Try
            PO_ErrMsg = ""

            ' Column 3 opens when delete permission is held or column 141 is blank. The Locked
            ' flag is set alongside the cell state so both agree.
            If m_kengenDel Or spdMaster.ActiveSheet.Cells(PI_FirstRow, 141).Text = "" Then
                '登録データ以外は削除不可
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 3, PI_LastRow, 3, SpdComm.genmCellState.Editable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 3, PI_LastRow, 3).Locked = False
            Else
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 3, PI_LastRow, 3, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 3, PI_LastRow, 3).Locked = True
            End If

            ' Add permission governs rows with a blank column 141 and edit permission governs the
            ' others. If neither applies, the Else branch closes every column from 3 onward,
            ' overriding the column 3 state chosen above.
            If (m_kengenAdd = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 141).Text = "") Or _
                (m_kengenEdt = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 141).Text <> "") Then
                '登録データのみ入力可　権限に応じて登録、編集
                'まず全セル入力可
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 4, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)

                ' The blanket open state is applied first and then narrowed. A closing call moved
                ' before it would be undone, because the blanket call would reopen that column.
                If (spdMaster.ActiveSheet.Cells(PI_FirstRow, 141).Text <> "") Then
                    '登録データには商品コードは入力不可
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 4, PI_LastRow, 4, SpdComm.genmCellState.UnEditable_Skip)
                End If

                ' These columns stay closed even on rows the user may edit. Each single column
                ' passes the same index as start and end of the range, and 133 to 144 is closed as
                ' one range that includes column 141 itself.
                l_intCol = 20
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 22
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 24
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 25
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 89
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 91
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 133
                l_intCol_End = 144
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol_End, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 35
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 37
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 39
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 41
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 43
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                l_intCol = 45
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_intCol, PI_LastRow, l_intCol, SpdComm.genmCellState.UnEditable_Skip)

                ' This must stay last: its per-row locks override the blanket and column states
                ' set above. It resets PO_ErrMsg and fills it only on failure, and a failure
                ' ends this function with -255.
                If SetSpdCellLock_ByVal(PI_FirstRow, PI_LastRow, PO_ErrMsg) < 0 Then
                    Exit Function
                End If

            Else
                '全セル入力不可
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 3, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            End If

            ' Reached only when the per-row pass succeeded or was not needed.
            SetSpdCellLock = 0 '正常終了
        Catch ex As Exception
            ' GetFrame(0) is the frame of the running method, so the message names this function
            ' and its class rather than the caller.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Applies per-row rules on top of the blanket states SetSpdCellLock has just set, reading each
    ''' row's own values. It only ever closes columns 26 and 93, so these stay open from the blanket
    ''' state when their conditions fail. Returns 0, or -255 with PO_ErrMsg filled; when PI_FirstRow
    ''' exceeds PI_LastRow the loop does not run and 0 is returned.
    ''' </summary>
    Private Function SetSpdCellLock_ByVal(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As _
         Integer
        Dim l_intRow As Integer 'Loop用

        SetSpdCellLock_ByVal = -255 'Return値初期化

        Try
            PO_ErrMsg = ""

            For l_intRow = PI_FirstRow To PI_LastRow
                ' CInt turns an empty cell (Nothing) into 0, so a blank column 2 leaves column 26
                ' open. A value that cannot convert raises an exception and yields -255. Example:
                ' column 2 holding 3 closes column 26 for that row.
                If CInt(spdMaster.ActiveSheet.Cells(l_intRow, 2).Value) > 0 Then
                    'データがある場合は締め日不可
                    SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 26, SpdComm.genmCellState.UnEditable_Skip)
                    spdMaster.ActiveSheet.Cells(l_intRow, 26).Locked = True
                End If

                ' Columns 93 to 100 are adjusted only when the global option is Ari; otherwise
                ' they keep the state the caller's blanket call gave them.
                If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                    '未払有の場合
                    If CInt(spdMaster.ActiveSheet.Cells(l_intRow, 1).Value) > 0 Then
                        'データがある場合は未払加算開始フラグ不可
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 93, SpdComm.genmCellState.UnEditable_Skip)
                        spdMaster.ActiveSheet.Cells(l_intRow, 93).Locked = True
                    End If

                    ' Reads the stored value of column 93, not its lock. A row whose column 93 was
                    ' just locked above still opens or closes 94 to 97 from its current check.
                    If CBool(spdMaster.ActiveSheet.Cells(l_intRow, 93).Value) Then
                        '未払加算開始フラグONならば券面額、率、割増1先頭フラグ入力可
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 94, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 95, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 96, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 97, SpdComm.genmCellState.Editable_NoSkip)
                        spdMaster.ActiveSheet.Cells(l_intRow, 97).Locked = False
                    Else
                        '未払加算開始フラグOFFならば券面額、率、割増1入力不可
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 94, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 95, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 96, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 97, SpdComm.genmCellState.UnEditable_Skip)
                        spdMaster.ActiveSheet.Cells(l_intRow, 97).Locked = True
                    End If

                    ' Column 97's value is read even when 93 is off and 97 was just closed, so a
                    ' row still holding a checked 97 gets 98 to 100 opened. Only the cell state of
                    ' 98 to 100 is changed here; their Locked flag is left untouched.
                    If CBool(spdMaster.ActiveSheet.Cells(l_intRow, 97).Value) Then
                        '割増1先頭フラグONならば割増2、3、、先頭フラグ入力可
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 98, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 99, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 100, SpdComm.genmCellState.Editable_NoSkip)
                    Else
                        '割増1先頭フラグOFFならば割増2、3、入力不可
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 98, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 99, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, l_intRow, 100, SpdComm.genmCellState.UnEditable_Skip)
                    End If
                End If
            Next

            SetSpdCellLock_ByVal = 0 '正常終了
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Sets function-key and button availability for the mode, then stores the mode in m_mode.
    ''' Nothing propagates to the caller: an unknown mode or an exception only shows a message box.
    ''' An unknown mode still reaches the m_mode assignment, while an exception skips it.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode, Optional ByVal PI_BnrNotClear As Boolean = False)
        Dim l_strMsg As String

        l_strMsg = ""

        Try
            Select Case PI_Mode
                ' Error state: both panels are hidden and F5 to F11 are disabled. btnHyoji and the
                ' F8 caption are left as they were.
                Case MyMode.InitErr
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
                    ' F8 toggles between the two views, so its caption names the view it will
                    ' switch to.
                    btnF8.Text = "個別表示"

                    If m_kengenHyj = True Then
                        btnHyoji.Enabled = True
                    Else
                        btnHyoji.Enabled = False
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    If m_kengenPrn = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    If m_kengenAdd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                Case MyMode.ItiranChanged
                    ' Acts only while F5 is disabled, so repeated change notifications leave an
                    ' already enabled F5 alone. F5 opens when any of the add, edit or delete
                    ' permissions is held.
                    If btnF5.Enabled = False Then
                        If m_kengenAdd = True Or m_kengenEdt = True Or m_kengenDel = True Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                        End If
                    End If

                Case MyMode.KobetuInit
                    btnF8.Text = "一覧表示"

                    ' Single-record view before a code is loaded: only F8 is usable, plus F10 when
                    ' print permission is held.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    If m_kengenPrn = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.KobetuAdd
                    ' New record: F5 follows add permission, and F9 stays off because there is
                    ' nothing to delete yet.
                    If m_kengenAdd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    If m_kengenPrn = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.KobetuEdit
                    ' Existing record loaded: F5 starts disabled until KobetuEditChanged enables
                    ' it, F9 follows delete permission, and F11 follows add permission.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)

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

                    If m_kengenAdd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                Case MyMode.KobetuEditChanged
                    ' Unlike ItiranChanged there is no Else branch, so without edit permission F5
                    ' is left unchanged.
                    If btnF5.Enabled = False Then
                        If m_kengenEdt = True Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        End If
                    End If

                Case Else
                    l_strMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"

            End Select

            m_mode = PI_Mode
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            l_strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If l_strMsg <> "" Then
                MessageBox.Show(l_strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list view from scratch and returns 0, or -255 when the row add fails or an
    ''' exception occurs. InitErr is applied first so no function key works while the grid is reset,
    ''' and ItiranInit only at the end, so an early exit leaves the form in the error state.
    ''' </summary>
    Private Function ShowItiranPanel() As Integer
        Dim l_strMsg As String

        l_strMsg = ""

        ShowItiranPanel = -255

        Try
            m_curTaisyo = enmTaisyo.Itiran

            SubChangeMode(MyMode.InitErr)

            ' Sheet 0 is made active first, so every later ActiveSheet use in this method works on
            ' that sheet.
            spdMaster.ActiveSheetIndex = 0
            ReadSetteiFile()
            SetColumnHyoji_Itiran()

            radSearchNm.Checked = True
            txtJoken.Text = ""
            lblCurrentName.Text = ""

            ' The inline list editors start hidden.
            txtItiranMstCd.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            cboItiranCombo.Visible = False
            cboItiranSurTaniNm.Visible = False
            cboItiranTankaKbnNm.Visible = False
            cboItiranGTankaKbnNm.Visible = False

            ' Clearing to zero rows and then adding one leaves a single blank row. If SpdAddRow
            ' fails, the function exits with -255 and shows no message here, since l_strMsg is
            ' still empty.
            spdMaster.ActiveSheet.RowCount = 0

            If SpdAddRow() < 0 Then
                Exit Function
            End If

            ' Activating column 6 with top-left positioning scrolls the grid back to its first row
            ' and leftmost position. Moving to column 3 with Nearest then focuses that cell
            ' without scrolling away again.
            spdMaster.ActiveSheet.SetActiveCell(0, 6)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)

            spdMaster.ActiveSheet.SetActiveCell(0, 3)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ' -1 marks that no list row is current.
            m_curRow = -1

            ' Docking is set before a panel is shown and cleared after it is hidden, so only the
            ' visible panel fills the form.
            pnl1.Dock = DockStyle.Fill
            pnl1.Visible = True
            pnlKobetu.Visible = False
            pnlKobetu.Dock = DockStyle.None

            Me.ActiveControl = txtJoken

            SubChangeMode(MyMode.ItiranInit)

            ShowItiranPanel = 0 '正常終了
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            l_strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            ' Switching to InitErr in the catch keeps a half-built view from being used.
            SubChangeMode(MyMode.InitErr)
        Finally
            If l_strMsg <> "" Then
                MessageBox.Show(l_strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Shows the single-record view, optionally with PI_Cd already entered, and returns 0 or -255.
    ''' A code made only of spaces is empty after Trim and just opens the empty view.
    ''' </summary>
    Private Function ShowKobetuPanel(ByVal PI_Cd As String) As Integer
        Dim l_strMsg As String

        l_strMsg = ""

        ShowKobetuPanel = -255

        Try
            PI_Cd = Trim(PI_Cd)

            m_curTaisyo = enmTaisyo.Kobetu

            KobetuInitControl()
            ' The IME reading of text typed into txtNm1 is written to txtKm on every input,
            ' through the GrapeCity editor component.
            ImeComp.SetReadingStringOutput(Me.txtNm1, New GrapeCity.Win.Editors.ReadingStringOutput(txtKm,
                                                                            GrapeCity.Win.Editors.ReadingStringOutputMode.EveryTime))
            pnl1.Visible = False
            pnl1.Dock = DockStyle.None
            pnlKobetu.Dock = DockStyle.Fill
            pnlKobetu.Visible = True

            Me.ActiveControl = txtCd

            ' KobetuInit is applied before any code is entered, so a mode set while that code is
            ' processed is not overwritten by it.
            SubChangeMode(MyMode.KobetuInit)

            If PI_Cd <> "" Then
                txtCd.Text = PI_Cd
                ' Moving focus forward off txtCd raises its leave and validation events as tabbing
                ' out would, so a passed-in code is handled the same way as a typed one.
                Me.SelectNextControl(Me.txtCd, True, True, True, True)
            End If

            ShowKobetuPanel = 0 '正常終了
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            l_strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            SubChangeMode(MyMode.InitErr)
        Finally
            If l_strMsg <> "" Then
                MessageBox.Show(l_strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        FncShowItiran()
    End Sub

    ''' <summary>
    ''' Double-clicking the code box does the same as pressing F8.
    ''' </summary>
    Private Sub txtItiranCd_DoubleClick(sender As Object, e As EventArgs) Handles txtItiranCd.DoubleClick
        Me.SubF8Syori()
    End Sub

    Private Sub spdMaster_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMaster.CellDoubleClick
        ' Only column 4, the product code column, reacts; double-clicks on other cells do nothing
        ' here.
        If e.Column = 4 Then
            Me.SubF8Syori()
        End If
    End Sub
End Class
