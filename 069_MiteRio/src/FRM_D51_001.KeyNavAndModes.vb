' Handles keyboard movement between the cells of an in-place-edited spread grid, and the mode
' changes of a stock-take entry screen. FncItiranKeyDown handles a key from the floating cell
' editor. It asks SpdComm2.SearchNextCell for a target cell, then hides the editor, moves the
' active cell and reopens the editor there. m_curRow and m_curCol hold the cell being edited.
' SubModeAdd_2 resets state through HensuuClear_On_DataInput, validates the header, reshapes the
' lot columns, fills the grid and enters Add_2, and SubModeInit goes back to Add_1. Most methods
' turn a caught exception into a message with the method name and show it in Finally.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports System.Text

Partial Public Class FRM_D51_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Overrides dialog key handling so that Tab pressed in a control whose name has "Editor" at
    ''' characters 4 to 9 moves focus to the next control after spd1, not along the default tab
    ''' order. Returning True marks the key as consumed. Any other key or control goes to the base
    ''' class.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Mid is 1-based, so the six characters compared start at the fourth. A name shorter than
        ' four characters yields an empty string and does not match.
        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            If keyData = Keys.Tab Then
                Com09.SetFocusToNextControl(Me, spd1, True, True, True)
                Return True
            End If
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Handles Enter and the arrow keys from the cell editor. The result is e.Handled, which this
    ''' method sets True only when the editor has moved to another cell. Otherwise the key is left
    ''' for the editor itself.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean
        Dim nextRow As Integer
        Dim nextCol As Integer
        Dim errMsg As String = ""

        Try
            ' While a dropdown of the editor is open, the keys belong to the list, so none of them
            ' is handled here.
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                Exit Try
            End If

            Select Case e.KeyCode
                Case Keys.Return
                    ' Only a plain key counts. With Ctrl, Alt or Shift held, the key is left to
                    ' the editor.
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' Enter first commits the editor's value through CellUpdateFromEditor, so
                        ' the typed value is written before the search moves on.
                        CellUpdateFromEditor(Nothing)
                        ' NextEditableNoSkip searches forward for the next editable cell. The
                        ' found position comes back through nextRow and nextCol.
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, nextRow, nextCol)
                        ' An unchanged position means there is no target cell, so the key stays
                        ' unhandled and the editor remains where it is.
                        If nextRow = m_curRow AndAlso nextCol = m_curCol Then
                            Exit Try
                        End If
                        ' The order matters: mark the key handled, hide the current editor, move
                        ' the active cell, then open the editor on the new cell. Enter passes True
                        ' as the fourth ShowEditor argument, while the arrow keys pass False.
                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(nextRow, nextCol)
                        ShowEditor(nextRow, nextCol, True, True)
                    End If

                Case Keys.Up
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' Row 0 has nothing above it, so Up is passed on without a search.
                        If m_curRow = 0 Then
                            Exit Try
                        End If
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, nextRow, nextCol)
                        If nextRow = m_curRow AndAlso nextCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(nextRow, nextCol)
                        ShowEditor(nextRow, nextCol, True, False)
                    End If

                Case Keys.Down
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' On the last grid row, Down is passed on without a search.
                        If m_curRow = spd1_Main.RowCount - 1 Then
                            Exit Try
                        End If
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, nextRow, nextCol)
                        If nextRow = m_curRow AndAlso nextCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(nextRow, nextCol)
                        ShowEditor(nextRow, nextCol, True, False)
                    End If

                Case Keys.Left
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' In column 0, Left is passed on without a search.
                        If m_curCol = 0 Then
                            Exit Try
                        End If
                        ' In a writable text box, Left leaves the cell only when the caret is at
                        ' position 0 with nothing selected. For example, with the caret at 3 in
                        ' "ABCDE" the key just moves the caret. A read-only box always lets the
                        ' key leave.
                        If TypeOf sender Is GcTextBox Then
                            With CType(sender, GcTextBox)
                                If Not (.ReadOnly OrElse (.SelectionStart = 0 And .SelectionLength = 0)) Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcNumber Then
                            With CType(sender, GcNumber)
                                ' The number editor follows the same rule. It is written with two
                                ' negations, which by De Morgan's law gives the same result as the
                                ' text box test.
                                If Not .ReadOnly AndAlso Not (.SelectionStart = 0 And .SelectionLength = 0) Then
                                    Exit Try
                                End If
                            End With
                        End If
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, nextRow, nextCol)
                        If nextRow = m_curRow AndAlso nextCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(nextRow, nextCol)
                        ShowEditor(nextRow, nextCol, True, False)
                    End If

                Case Keys.Right
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' The right edge is taken from ColCnt_Dsp, the displayed column count, not
                        ' from the grid's column count.
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then
                            Exit Try
                        End If
                        If TypeOf sender Is GcTextBox Then
                            With CType(sender, GcTextBox)
                                ' Right leaves a writable text box only when the caret is at the
                                ' end with no selection. For example, caret 5 in "ABCDE" passes,
                                ' while caret 4 keeps the key inside the text.
                                If Not (.ReadOnly OrElse (.SelectionStart = .Text.Length And .SelectionLength = 0)) Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcNumber Then
                            With CType(sender, GcNumber)
                                If Not .ReadOnly AndAlso Not (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                    Exit Try
                                End If
                            End With
                        End If
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, nextRow, nextCol)
                        If nextRow = m_curRow AndAlso nextCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(nextRow, nextCol)
                        ShowEditor(nextRow, nextCol, True, False)
                    End If
            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this
            ' handler's type and method.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' errMsg stays empty unless an exception was caught, so a message box appears only
            ' after a failure.
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' When the search found no target or a dropdown was open, e.Handled keeps the value it had
        ' on entry.
        Return e.Handled
    End Function

    ''' <summary>
    ''' Puts a one-line help text for the focused item into lblSetumei. Header controls and function
    ''' buttons are matched by name. Any other name is treated as a grid cell, and its field index
    ''' comes from SpdComm2.GetSpdFldIdx for PI_Row and PI_Col.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional ByVal PI_Row As Integer = -1, Optional ByVal PI_Col As Integer = -1)
        ' Clearing first means that an unmatched name or field index leaves the label blank.
        lblSetumei.Text = ""

        Select Case PI_CtrlName
            Case txtSoukoCd.Name
                lblSetumei.Text = "【倉庫】棚卸対象の倉庫を入力します。必須項目です"
            Case txtDenYmd.Name
                lblSetumei.Text = "【棚卸日】必須項目です"
            Case txtHinCd_Fr.Name, txtHinCd_To.Name
                lblSetumei.Text = "【商品】当該倉庫の一部の商品のみ棚卸を行う場合に商品コードの範囲を指定します"
            Case txtSunpou1_Fr.Name
                lblSetumei.Text = "【寸法１】商品の寸法１_FROMを入力します。"
            Case txtSunpou1_To.Name
                lblSetumei.Text = "【寸法１】商品の寸法１_TOを入力します。"
            Case txtSunpou2_Fr.Name
                lblSetumei.Text = "【寸法２】商品の寸法２_FROMを入力します。"
            Case txtSunpou2_To.Name
                lblSetumei.Text = "【寸法２】商品の寸法２_TOを入力します。"
            Case txtSunpou3_Fr.Name
                lblSetumei.Text = "【寸法３】商品の寸法３_FROMを入力します。"
            Case txtSunpou3_To.Name
                lblSetumei.Text = "【寸法３】商品の寸法３_TOを入力します。"
            Case txtSunpou4_Fr.Name
                lblSetumei.Text = "【長さ】商品の長さ_FROMを入力します。"
            Case txtSunpou4_To.Name
                lblSetumei.Text = "【長さ】商品の長さ_TOを入力します。"
            Case txtDenNo.Name
                lblSetumei.Text = "【入出庫伝票No】自動採番されます"
            Case txtTanCd.Name
                lblSetumei.Text = "【担当者】新規時はログオン担当者が初期設定されます。必須項目です"
            Case txtTekiCd.Name
                lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます"
            Case txtTekiNm1.Name
                lblSetumei.Text = "【摘要１】摘要コード入力時にマスタの内容で自動設定されます"
            Case txtTekiNm2.Name
                lblSetumei.Text = "【摘要２】摘要コード入力時にマスタの内容で自動設定されます"
            Case btnF5.Name
                lblSetumei.Text = "【更新】表示している差異数量分のデータを自動作成し、帳簿在庫を棚卸在庫に一致させます。最終的にこのボタンを押さない限り、システムには反映されません"
            Case btnF6.Name
                lblSetumei.Text = "【取消】入力内容を破棄して倉庫･商品指定に戻ります"
            ' F7 to F11 have no help text, so the label stays empty for them.
            Case btnF7.Name, btnF8.Name, btnF9.Name, btnF10.Name, btnF11.Name
            Case btnF12.Name
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else
                Dim fldIdx As Integer
                SpdComm2.GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, fldIdx, 0)
                ' Select Case matches by value, so field 9 being listed after 13 does not change
                ' which text is shown.
                Select Case fldIdx
                    Case 0
                        lblSetumei.Text = "【商品コード】商品のマスタの内容を表示しています"
                    Case 1
                        lblSetumei.Text = "【品名】商品のマスタの内容を表示しています"
                    Case 2
                        lblSetumei.Text = "【型番・規格】商品のマスタの内容を表示しています"
                    Case 3
                        lblSetumei.Text = "【寸法１】商品のマスタの内容を表示しています"
                    Case 4
                        lblSetumei.Text = "【寸法２】商品のマスタの内容を表示しています"
                    Case 5
                        lblSetumei.Text = "【寸法３】商品のマスタの内容を表示しています"
                    Case 6
                        lblSetumei.Text = "【長さ】商品のマスタの内容を表示しています"
                    Case 7
                        lblSetumei.Text = "【LOTNo】商品のマスタの内容を表示しています"
                    Case 8
                        lblSetumei.Text = "【LOT連番】在庫登録済のLOT連番を自動表示しています"
                    Case 10
                        lblSetumei.Text = "【帳簿在庫員数】棚卸日時点でのシステム上の在庫員数を表示しています"
                    Case 11
                        lblSetumei.Text = "【帳簿在庫重量】棚卸日時点でのシステム上の在庫重量を表示しています"
                    Case 12
                        lblSetumei.Text = "【実地棚卸員数】棚卸作業により確認した員数が帳簿在庫員数と異なる場合に訂正入力します"
                    Case 13
                        lblSetumei.Text = "【実地棚卸重量】実地棚卸員数の入力時、商品マスタの重量計算区分により自動計算されます"
                    Case 9
                        lblSetumei.Text = "【単位重量】商品マスタの単位重量が自動表示されます。"
                    Case 14
                        lblSetumei.Text = "【差異数量】帳簿在庫数量－実地棚卸数量で計算表示されます"
                    Case 15
                        lblSetumei.Text = "【差異重量】帳簿在庫重量－実地棚卸重量で計算表示されます"
                    Case 16
                        lblSetumei.Text = "【棚卸評価法】商品のマスタの内容を表示しています"
                    Case 17
                        lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Moves from header entry to detail entry. It runs only after the header check passes and the
    ''' staff lookup succeeds, and the mode changes last.
    ''' </summary>
    Private Sub SubModeAdd_2()
        Dim errMsg As String = ""
        Dim errCtrl As Control = Nothing

        Try
            ' The form is disabled while the data loads. Finally re-enables it, and it also runs
            ' on each Exit Sub inside the Try.
            Me.Enabled = False

            HensuuClear_On_DataInput()

            ' A nonzero result from ErrCheck_Add_1 ends setup. The control it returns in errCtrl
            ' gets focus in Finally, and any errMsg it sets is shown there.
            If ErrCheck_Add_1(errCtrl, errMsg) <> 0 Then
                Exit Sub
            End If

            Dim i As Integer
            Dim colVisible() As Boolean
            Dim fld As Integer

            ' For normal, non-lot products, fields 7 and 8 are made invalid, hidden and skipped,
            ' and their header captions are blanked. Lot mode restores them with their captions.
            If radLotFl_Normal.Checked Then
                With m_SpdInfo.Fld(7)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                With m_SpdInfo.Fld(8)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            Else
                With m_SpdInfo.Fld(7)
                    .IsYuko = True
                    .IsDisp = True
                    .IsSkip = False
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "LOTNo"
                End With
                With m_SpdInfo.Fld(8)
                    .IsYuko = True
                    .IsDisp = True
                    .IsSkip = False
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "LOT連番"
                End With
            End If

            ' Rebuilds column visibility from fields 0 to 17 after the lot flags above are set. A
            ' displayed column stays visible if any displayed field covers it. For example, a
            ' field at Retu 5 with ColSpan 2 marks columns 5 and 6.
            ReDim colVisible(m_SpdInfo.ColCnt_Dsp - 1)
            For i = 0 To colVisible.Length - 1
                colVisible(i) = False
            Next
            For fld = 0 To 17
                With m_SpdInfo.Fld(fld)
                    If .IsDisp Then
                        For i = .Retu To .Retu + .ColSpan - 1
                            colVisible(i) = True
                        Next
                    End If
                End With
            Next
            For i = 0 To colVisible.Length - 1
                If Not colVisible(i) Then
                    spd1_Main.Columns(i).Visible = False
                Else
                    spd1_Main.Columns(i).Visible = True
                End If
            Next

            With txtDenNo
                ' With manual numbering the slip number starts empty. Otherwise the number held in
                ' m_Saiban is shown.
                If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                    .Text = ""
                Else
                    .Text = CStr(m_Saiban.DEN_NO)
                End If
                ' Modified is reset so that the preset value does not count as a user edit.
                .Modified = False
            End With

            With txtTanCd
                ' When FK01.gunyINP_TAN_KBN is 0 and the warehouse has a staff code, that code is
                ' the default. Otherwise the login value FK01.gstrInpMan is used.
                If FK01.gunyINP_TAN_KBN = 0 AndAlso Trim(m_Souko.EIG_TNT_CD) <> "" Then
                    .Text = Trim(m_Souko.EIG_TNT_CD)
                Else
                    .Text = FK01.gstrInpMan
                End If
                .Modified = False
            End With

            ' A negative lookup result ends setup without a mode change. On success, the record
            ' found in FK02.gusrFK02_Tanto is copied to m_Tanto and its names are shown.
            If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                Exit Sub
            End If
            m_Tanto = FK02.gusrFK02_Tanto
            With m_Tanto
                lblTanRm.Text = .TAN_RM.Trim()
                lblJigyouRm.Text = .JIGYOU_RM
            End With

            With txtTekiCd
                .Text = ""
                .Modified = False
            End With
            txtTekiNm1.Text = ""
            txtTekiNm2.Text = ""

            ' SetSpdFromList writes the m_Meisai rows into the grid. A nonzero result stops before
            ' the mode change.
            If SetSpdFromList(m_Meisai, errMsg) <> 0 Then
                Exit Sub
            End If

            SubChangeMode(MyMode.Add_2)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            Me.Enabled = True
            Try
                ' Focus goes to the control that failed the check if it is enabled, or else to the
                ' next control after the grid panel. The inner Try ignores focus errors so that
                ' the message below can still appear.
                If errCtrl IsNot Nothing AndAlso errCtrl.Enabled Then
                    errCtrl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlBd_Spd, True, True, True)
                End If
                errCtrl = Nothing
            Catch ex2 As Exception
            End Try
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Acts only in Add_2 mode, where it returns to warehouse entry with focus on txtSoukoCd. In
    ''' any other mode it only moves focus to the next control after pnlHd.
    ''' </summary>
    Private Sub SubModeInit()
        Dim errMsg As String = ""
        Dim errCtrl As Control = Nothing

        Try
            Select Case m_Mode
                Case MyMode.Add_2
                    ' Confirmation is asked only while btnF5 is enabled. Answering No exits, and
                    ' Finally then moves focus to the header panel with the mode unchanged.
                    If btnF5.Enabled AndAlso MessageBox.Show("入力内容を破棄し、倉庫指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                        Exit Sub
                    End If
                    SubChangeMode(MyMode.Add_1)
                    errCtrl = txtSoukoCd
            End Select

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            Try
                If errCtrl IsNot Nothing AndAlso errCtrl.Enabled Then
                    errCtrl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                errCtrl = Nothing
            Catch ex2 As Exception
            End Try
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid through Com08.SetExceDirectOut, together with a text block of the current
    ''' search conditions, one condition per line. The export call may report a problem through
    ''' errMsg, which is then shown like an exception.
    ''' </summary>
    Private Sub SubExcel()
        Dim errMsg As String = ""
        Dim sbJoken As New StringBuilder()

        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            With FK13Lot.m_Joken
                ' Length 0 empties the builder before the condition lines are added.
                sbJoken.Length = 0
                sbJoken.AppendLine("倉庫：" & txtSoukoCd.Text & lblSoukoRm.Text)
                ' The stock-take date is formatted by Com06_DayFmt, not written raw.
                sbJoken.AppendLine("棚卸日：" & Com06.Com06_DayFmt(txtDenYmd.Text))
                If radLotFl_Lot.Checked Then
                    sbJoken.AppendLine("LOT区分：LOT")
                Else
                    sbJoken.AppendLine("LOT区分：通常商品")
                End If
                ' Each range is written as code plus name label, then "～", then the upper code
                ' plus name.
                sbJoken.AppendLine("商品コード：" & txtHinCd_Fr.Text & lblHinRm_Fr.Text & "～" & txtHinCd_To.Text & lblHinRm_To.Text)
                sbJoken.AppendLine("寸法１：" & txtSunpou1_Fr.Text & "～" & txtSunpou1_To.Text & " 寸法２：" & txtSunpou2_Fr.Text & "～" & txtSunpou2_To.Text & " 寸法３：" & txtSunpou3_Fr.Text & "～" & txtSunpou3_To.Text & " 長さ：" & txtSunpou4_Fr.Text & "～" & txtSunpou4_To.Text)
            End With

            Com08.SetExceDirectOut(Me, C_GAMEN_NAME, spd1, sbJoken, errMsg)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' The enabled state and the normal cursor are restored in Finally, so a failed export
            ' does not leave the form locked.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen before detail entry. The header panel becomes enabled and unmodified, the
    ''' current cell is cleared, the editor is dropped, the detail list and grid rows are emptied,
    ''' and m_GamenKyoka and m_NskNew are reinitialized.
    ''' </summary>
    Private Sub HensuuClear_On_DataInput()
        Dim errMsg As String = ""

        Try
            SetChildCtrlEnabled(CType(pnlHd, Control), True)
            InitChildCtrlModified(New Control() {pnlHd})

            ' Minus 1 for both row and column marks that no cell is being edited.
            m_curRow = -1
            m_curCol = -1
            ' The editor is hidden before its reference is dropped, so it does not stay on screen
            ' over an empty grid.
            If m_curEditor IsNot Nothing Then
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If

            ' The list and the grid row count are both cleared, so the list and the grid stay in
            ' step at zero rows.
            m_Meisai.Clear()
            spd1_Main.RowCount = 0

            m_GamenKyoka.Initialize()
            m_NskNew.Initialize()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
End Class
