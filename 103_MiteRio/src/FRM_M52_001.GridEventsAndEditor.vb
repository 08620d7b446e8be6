' Implements in-grid editing for the spdMaster sheet. A single floating input control, held in
' m_curEditor, is chosen for each column, laid over the active cell and filled from it; when the
' cell is left, the control is written back to the cell and hidden. EnterCell drives ShowEditor,
' which calls SetEditor to pick the control. LeaveCell drives HideEditor, and the scroll, width
' and height events drive ResizeEditor to keep the overlay aligned with the cell. These handlers
' share the fields m_curRow, m_curCol, m_curEditor and m_SpdMouseDownFlg. Checkbox and button
' cells get no overlay: ButtonClicked edits them directly, marks the row changed and clears
' dependent account cells.
Option Explicit On '厳密な型チェック
Option Strict On 'データ型の変換をチェック

Imports GrapeCity.Win.Editors
Imports System.Data.SqlClient
Imports MiteRio.SpdComm
Imports MiteRio.FK01
Imports MiteRio.Fj01
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001


    '-----------------------------------------------------------------------------------
    '  一覧関連イベント
    '-----------------------------------------------------------------------------------
    '** スプレッドのボタンがクリックされた場合 **
    Private Sub spdMaster_ButtonClicked(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        ' This stays empty and is only passed to SetSpdCellLock_ByVal below.
        Dim strOrderBy As String = ""

        ' e.Column is the clicked button-type cell. Any column not listed here is ignored, so
        ' clicking it changes neither the row's change marker nor the form mode.
        Select Case e.Column
            Case Me.spdMaster_kbnItiranshokiti
                '** 初期値区分が表示変更された場合 **
                Call SetLineBackColor(e.Row)
                Call SubChangeMode(MyMode.ItiranChanged, False)
            Case Me.spdMaster_datalmtchk
                '** データ制限フラグが変更された場合 **
                Me.spdMaster.ActiveSheet.RowHeader.Rows(e.Row).BackColor = gcolorChangeRow
                Me.spdMaster.ActiveSheet.Cells(e.Row, m_chgCol).Value = "1"
                Call SubChangeMode(MyMode.ItiranChanged, False)

            Case Me.spdMaster_type, Me.spdMaster_tkurkbn1

                Me.spdMaster.ActiveSheet.RowHeader.Rows(e.Row).BackColor = gcolorChangeRow
                Me.spdMaster.ActiveSheet.Cells(e.Row, m_chgCol).Value = "1"
                Call SubChangeMode(MyMode.ItiranChanged, False)


            ' The two checkboxes form a chain. swkari governs the three kmk cells and swksyuzeiu,
            ' and swksyuzeiu governs the three hjo cells.
            Case Me.spdMaster_swkari, Me.spdMaster_swksyuzeiu

                ' Trace: unchecking swkari clears the kmk cells and forces swksyuzeiu to False, so
                ' the next check also sees False and clears the hjo cells. Unchecking only
                ' swksyuzeiu clears the hjo cells and leaves the kmk cells as they were.
                If CBool(Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_swkari).Value) = False Then
                    Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_kari_kmk).Text = ""
                    Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_yayoi_kmk).Text = ""
                    Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_dainin_kmk).Text = ""
                    Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_swksyuzeiu).Value = False
                End If

                If CBool(Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_swksyuzeiu).Value) = False Then
                    Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_kari_hjo).Text = ""
                    Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_yayoi_hjo).Text = ""
                    Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_dainin_hjo).Text = ""
                End If
                ' Re-evaluates cell locks for this row only (start and end are both e.Row), so the
                ' just-cleared cells follow the new checkbox state.
                SetSpdCellLock_ByVal(e.Row, e.Row, strOrderBy)

                Me.spdMaster.ActiveSheet.RowHeader.Rows(e.Row).BackColor = gcolorChangeRow
                Me.spdMaster.ActiveSheet.Cells(e.Row, Me.m_chgCol).Value = "1"
                Call SubChangeMode(MyMode.ItiranChanged, False)

                ' Runs after the lock refresh and the change marking, and clears the same
                ' dependent cells again for the column that was actually clicked.
                Select Case e.Column
                    Case Me.spdMaster_swkari
                        '直接計上仮払のチェックボックスに変化があった場合
                        If CBool(Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_swkari).Value) = False Then

                            '直接仮払チェックボックスがOFFだったら、関連の入力停止入力項目をクリア
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_kari_kmk).Text = ""
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_dainin_kmk).Text = ""
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_yayoi_kmk).Text = ""
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_swksyuzeiu).Value = 0
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_kari_hjo).Text = ""
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_dainin_hjo).Text = ""
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_yayoi_hjo).Text = ""
                        End If

                    Case Me.spdMaster_swksyuzeiu
                        '消費税内税のチェックボックスに変化があった場合
                        If CBool(Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_swksyuzeiu).Value) = False Then

                            '消費税内税チェックボックスがOFFだったら、関連の入力停止入力項目をクリア
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_kari_hjo).Text = ""
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_dainin_hjo).Text = ""
                            Me.spdMaster.ActiveSheet.Cells(e.Row, Me.spdMaster_yayoi_hjo).Text = ""
                        End If

                End Select


        End Select


    End Sub

    '** スプレッドの列幅が変更された場合 **
    Private Sub spdMaster_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ' A width change moves the cell rectangle, so the overlay is re-laid. If no editor is
        ' open, ResizeEditor may open one for the current cell.
        ResizeEditor()
    End Sub

    '** スプレッドの行幅が変更された場合 **
    Private Sub spdMaster_RowHeightChanged(sender As Object, e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        ' Same as for column width: a new row height changes the rectangle the overlay must fit.
        ResizeEditor()
    End Sub

    '** スプレッドがフォーカスを受信した場合 **
    Private Sub spdMaster_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spdMaster.Enter

        ' The flag is set by MouseDown on the grid. Focus is handed to the existing editor only
        ' when no mouse press was recorded and the editor is both visible and enabled.
        If m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing Then
                If CType(m_curEditor, Control).Visible = True Then
                    If CType(m_curEditor, Control).Enabled = True Then
                        Me.ActiveControl = m_curEditor
                    End If
                End If
            End If
        End If
        ' Reset here so a later Enter is not taken as mouse-driven.
        m_SpdMouseDownFlg = False
        ' Refreshes the explanation text for the remembered cell every time the grid gains focus.
        Call ShowSetumei(m_curRow, m_curCol)
    End Sub

    '** スプレッドのセルがフォーカスされた(現在のセルが変更された)場合 **
    Private Sub spdMaster_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMaster.EnterCell

        ' Clears the mouse flag, as LeaveCell also does, so the flag only survives from MouseDown
        ' until the next cell or focus event.
        m_SpdMouseDownFlg = False
        Call ShowEditor(e.Row, e.Column)
        ' ShowEditor normally sets m_curRow to e.Row, so this check only fires when ShowEditor
        ' returned before updating it, for example for an out-of-range cell.
        If m_curRow <> e.Row Then
            Call SetCurrentName(e.Row)
        End If

    End Sub

    '●Key Down Event
    Private Sub spdMaster_KeyDown(sender As Object, _
                       e As System.Windows.Forms.KeyEventArgs) Handles spdMaster.KeyDown
        '一覧・キーダウンイベント
        FncItiranKeyDown(sender, e)
    End Sub

    '** スプレッドのセルがフォーカスを外れた(現在のセルが変更されようとしている)場合 **
    Private Sub spdMaster_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMaster.LeaveCell
        m_SpdMouseDownFlg = False
        ' Writes the editor's content back to the cell and hides it, then returns focus to the
        ' grid.
        Call HideEditor(True)
    End Sub

    '** スプレッドの表示位置が変更された場合 **
    Private Sub spdMaster_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMaster.LeftChange
        If m_curEditor IsNot Nothing Then
            ' Frozen columns do not scroll horizontally, so an editor over a frozen column stays
            ' where it is and is not moved.
            If m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub
    '** スプレッドでマウスが押された場合 **
    Private Sub spdMaster_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles spdMaster.MouseDown

        ' Read by spdMaster_Enter to tell a mouse entry from a keyboard or code entry. Enter,
        ' EnterCell and LeaveCell clear it again.
        m_SpdMouseDownFlg = True

    End Sub
    '** スプレッドの表示位置が変更された場合 **
    Private Sub spdMaster_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMaster.TopChange
        If m_curEditor IsNot Nothing Then
            ' Frozen rows do not scroll vertically, so only an editor below them needs realigning.
            If m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Moves the current position to the given cell and, when allowed, opens the matching overlay
    ''' editor filled with the cell's value. Errors are reported in a message box, and focus always
    ''' ends on the editor or on the grid.
    ''' </summary>
    Private Sub ShowEditor(PI_Row As Integer, PI_Col As Integer)
        Dim strMsg As String = ""

        Try
            ' Negative or too-large indices return at once, leaving m_curRow, m_curCol and
            ' m_curEditor unchanged.
            If PI_Row < 0 Or spdMaster.ActiveSheet.RowCount <= PI_Row Or
                            PI_Col < 0 Or spdMaster.ActiveSheet.ColumnCount <= PI_Col Then
                Exit Sub
            End If

            If m_curRow <> PI_Row Then
                Call SetCurrentName(PI_Row)

            End If


            ' The explanation is refreshed only when the cell really changes. m_curRow and
            ' m_curCol must be set here because SetEditor reads them instead of taking parameters.
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                m_curCol = PI_Col
                m_curRow = PI_Row
                Call ShowSetumei(PI_Row, PI_Col)
            End If

            ' Cleared before the permission checks, so an early Exit Sub leaves no editor open.
            ' Finally then gives focus to the grid.
            m_curEditor = Nothing

            ' The cell is activated and scrolled to the nearest visible position before its
            ' rectangle is measured for the overlay.
            Call spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col) '選択セル変更
            Call spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest) '選択セルまでスクロール

            ' Rows whose m_trkCol text is empty need m_kengenAdd. Other rows need m_kengenEdt, and
            ' on those rows the code column m_cdCol never gets an editor.
            If Me.spdMaster.ActiveSheet.Cells(PI_Row, m_trkCol).Text = "" Then
                If m_kengenAdd = False Then
                    Exit Sub
                End If
            Else
                If m_kengenEdt = False Then
                    Exit Sub
                Else
                    If PI_Col = m_cdCol Then    'キー項目(コード)はコラムに係わらずendtキーで項目移動するため
                        Exit Sub
                    End If
                End If
            End If


            Call Me.SetEditor()
            ' SetEditor leaves this Nothing for non-editable cells, checkbox columns and unlisted
            ' columns.
            If m_curEditor Is Nothing Then Exit Sub

            ' The numeric editor gets a Decimal through CDec, and an empty cell converts to 0. A
            ' Ctl_GcColorCombo gets nothing here, and every other editor gets the cell's Text.
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                CType(m_curEditor, Ctl_GcColorNum).Value = CDec(Me.spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            Else
                m_curEditor.Text = Me.spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' These three named editors receive the cell text whatever their type, so they show
            ' the current text even when the branch above skipped them.
            If m_curEditor.Name = "cboItiranSurTaniNm" Then
                m_curEditor.Text = Me.spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            If m_curEditor.Name = "cboItiranTankaKbnNm" Then
                m_curEditor.Text = Me.spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            If m_curEditor.Name = "cboItiranGTankaKbnNm" Then
                m_curEditor.Text = Me.spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' The overlay is inset 2 pixels on each side. For example, a cell at Left 100, Top 40,
            ' Width 80, Height 20 gives an editor at (102, 42) sized 76 by 16.
            With GetCellRectangle(Me.spdMaster, Me.spdMaster.ActiveSheet, PI_Row, PI_Col)
                m_curEditor.Top = .Top + 2
                m_curEditor.Left = .Left + 2
                m_curEditor.Width = .Width - 4
                m_curEditor.Height = .Height - 4
            End With


            ' Kept above the grid so the overlay is not drawn behind the spreadsheet.
            Call m_curEditor.BringToFront()
            Call m_curEditor.Show()
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message carries its class and
            ' method name after the exception text.
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                strMsg = ex.Message & vbCrLf & vbCrLf &
                            .GetMethod().ReflectedType.ToString & vbCrLf &
                            .GetMethod().Name
            End With

        Finally
            ' Shown from Finally, so the error is reported before focus is placed.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Realigns the overlay with the current cell after scrolling or resizing, hiding it when the
    ''' cell is off-screen and reopening it when none is shown.
    ''' </summary>
    Private Sub ResizeEditor()


        With GetCellRectangle(Me.spdMaster, Me.spdMaster.ActiveSheet, m_curRow, m_curCol)
            ' A rectangle with Left or Top at or below 0 is treated as off-screen. In that case
            ' the editor is written back and hidden.
            If .Left <= 0 Or .Top <= 0 Then
                Call HideEditor(True)
            Else
                If m_curEditor Is Nothing Then
                    ' With no open editor this tries to open one for m_curRow and m_curCol.
                    ' ShowEditor's permission checks may still leave none, and it also reactivates
                    ' and scrolls to that cell.
                    Call ShowEditor(m_curRow, m_curCol)
                Else
                    ' Uses the same 2-pixel inset as ShowEditor.
                    m_curEditor.Top = .Top + 2
                    m_curEditor.Left = .Left + 2
                    m_curEditor.Width = .Width - 4
                    m_curEditor.Height = .Height - 4
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Picks the overlay control for m_curRow and m_curCol. Several columns share one control, so
    ''' each case first copies input limits from the matching detail-area control or refreshes the
    ''' shared combo list.
    ''' </summary>
    Private Sub SetEditor()
        ' Cells that GetCellState_Editable reports as locked get no editor at all.
        If GetCellState_Editable(Me.spdMaster.ActiveSheet, m_curRow, m_curCol) = False Then
            Me.m_curEditor = Nothing
            Exit Sub
        End If


        Select Case m_curCol
            Case Me.spdMaster_cd
                ' The code column is editable only while the row's logicdelekbn cell text is
                ' empty.
                If Me.spdMaster.ActiveSheet.Cells(m_curRow, Me.spdMaster_logicdelekbn).Text = "" Then
                    Me.m_curEditor = Me.txtItiranCd
                Else
                    Me.m_curEditor = Nothing
                End If

            Case Me.spdMaster_nm1
                ' txtItiranStr is shared by many text columns. Copying MaxLength, ImeMode and
                ' Format each time makes in-grid input follow the same rules as the corresponding
                ' detail field.
                With Me.txtNm1
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr
                ' Only nm1 routes the IME reading into txtItiranKm as katakana. txtItiranKm is
                ' emptied first so the reading starts blank.
                Me.txtItiranKm.Text = ""
                Me.ImeComp.SetReadingStringOutput(Me.txtItiranStr, New ReadingStringOutput(Me.txtItiranKm, ReadingStringOutputMode.Katakana))


            Case Me.spdMaster_nm2
                With Me.txtNm2
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_km
                With Me.txtKm
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_rnk
                With Me.txtRm
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_sirtani
                ' This combo is used without calling SetItiranCboList, unlike the shared
                ' cboItiranCombo.
                Me.m_curEditor = Me.cboItiranSurTaniNm


            Case Me.spdMaster_bikokbn

                ' SetItiranCboList fills the shared combo for this row and column; without it the
                ' combo would still hold the last column's items.
                Me.SetItiranCboList(m_curRow, m_curCol)
                Me.m_curEditor = Me.cboItiranCombo

            Case Me.spdMaster_kousyukbn
                ' txtItiranMstCd is a single code box whose orgTargetMaster selects the master it
                ' looks codes up in. Each code column resets it before use.
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kousyu
                Me.m_curEditor = Me.txtItiranMstCd

            Case Me.spdMaster_keijoukbn
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Keijou
                Me.m_curEditor = Me.txtItiranMstCd

            Case Me.spdMaster_hyoumenkbn
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hyoumen
                Me.m_curEditor = Me.txtItiranMstCd

            Case Me.spdMaster_daibnrkbn1, Me.spdMaster_daibnrkbn3
                Me.SetItiranCboList(m_curRow, m_curCol)
                Me.m_curEditor = Me.cboItiranCombo
            Case Me.spdMaster_shonhn1
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
                Me.m_curEditor = Me.txtItiranMstCd
            Case Me.spdMaster_shonhn2
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
                Me.m_curEditor = Me.txtItiranMstCd
            Case Me.spdMaster_shonhn3
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
                Me.m_curEditor = Me.txtItiranMstCd
            Case Me.spdMaster_shonhn4
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
                Me.m_curEditor = Me.txtItiranMstCd
            Case Me.spdMaster_shonhn5
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
                Me.m_curEditor = Me.txtItiranMstCd
            Case Me.spdMaster_shonhn6
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
                Me.m_curEditor = Me.txtItiranMstCd

            Case Me.spdMaster_shohinkbn1, Me.spdMaster_shohinkbn2, Me.spdMaster_shohinkbn3, _
                    Me.spdMaster_shohinkbn4, Me.spdMaster_shohinkbn5, Me.spdMaster_shohinkbn6
                Me.SetItiranCboList(m_curRow, m_curCol)
                Me.m_curEditor = Me.cboItiranCombo

            Case Me.spdMaster_hinkbn1, Me.spdMaster_hinkbn2, Me.spdMaster_hinkbn3, _
                 Me.spdMaster_hinkbn4, Me.spdMaster_hinkbn5
                ' All five hinkbn columns take their limits from txtHinKbn1.
                With Me.txtHinKbn1
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_taniju
                With Me.txtTaniJur
                    ' Configures the shared numeric editor with integer and decimal digit counts,
                    ' then copies the maximum and minimum from the detail field.
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                Me.m_curEditor = Me.txtItiranNum

            Case Me.spdMaster_suryoku1, Me.spdMaster_suryoku2, Me.spdMaster_suryoku3, Me.spdMaster_suryoku4
                ' All four suryoku columns share the limits of txtSunpou1.
                With Me.txtSunpou1
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                Me.m_curEditor = Me.txtItiranNum

            Case Me.spdMaster_tnkkbn
                Me.SetItiranCboList(m_curRow, m_curCol)
                ' The unit-price division columns use their own combos, but the list is still
                ' refreshed through SetItiranCboList.
                Me.m_curEditor = Me.cboItiranTankaKbnNm


            Case Me.spdMaster_gentnkkbn
                Me.SetItiranCboList(m_curRow, m_curCol)
                Me.m_curEditor = Me.cboItiranGTankaKbnNm

            Case Me.spdMaster_kari_kmk
                With Me.txtBugyoKariKmk
                    Me.txtItiranBugyoKmk.MaxLength = .MaxLength
                    Me.txtItiranBugyoKmk.ImeMode = .ImeMode
                    Me.txtItiranBugyoKmk.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranBugyoKmk

            Case Me.spdMaster_dainin_kmk
                With Me.txtDaijinKariKmk
                    Me.txtItiranDaijinKmk.MaxLength = .MaxLength
                    Me.txtItiranDaijinKmk.ImeMode = .ImeMode
                    Me.txtItiranDaijinKmk.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranDaijinKmk

            Case Me.spdMaster_yayoi_kmk
                ' yayoi_kmk and yayoi_hjo both use txtItiranYayoiHjo. Each case reconfigures it
                ' from its own detail control, txtYayoiKariKmk here and txtYayoiKariHjo below.
                With Me.txtYayoiKariKmk
                    Me.txtItiranYayoiHjo.MaxLength = .MaxLength
                    Me.txtItiranYayoiHjo.ImeMode = .ImeMode
                    Me.txtItiranYayoiHjo.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranYayoiHjo

            Case Me.spdMaster_kari_hjo
                With Me.txtBugyoKariHjo
                    Me.txtItiranBugyoHjo.MaxLength = .MaxLength
                    Me.txtItiranBugyoHjo.ImeMode = .ImeMode
                    Me.txtItiranBugyoHjo.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranBugyoHjo

            Case Me.spdMaster_dainin_hjo
                With Me.txtDaijinKariHjo
                    Me.txtItiranDaijinHjo.MaxLength = .MaxLength
                    Me.txtItiranDaijinHjo.ImeMode = .ImeMode
                    Me.txtItiranDaijinHjo.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranDaijinHjo

            Case Me.spdMaster_yayoi_hjo
                With Me.txtYayoiKariHjo
                    Me.txtItiranYayoiHjo.MaxLength = .MaxLength
                    Me.txtItiranYayoiHjo.ImeMode = .ImeMode
                    Me.txtItiranYayoiHjo.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranYayoiHjo
            Case Me.spdMaster_leadtime
                With Me.txtLeadTime
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                Me.m_curEditor = Me.txtItiranNum

            Case Me.spdMaster_onkdo, Me.spdMaster_enkdo,
                Me.spdMaster_tanahosaku, Me.spdMaster_nousaku,
                Me.spdMaster_hyoenkansan1, Me.spdMaster_hyoenkansan2,
                Me.spdMaster_hyoenkansan3, Me.spdMaster_hyoenkansan4,
                Me.spdMaster_hyoenkansan5, Me.spdMaster_hyoenkansan6

                Me.SetItiranCboList(m_curRow, m_curCol) 'COMボックスを共用で使用しているため設定が必要
                Me.m_curEditor = Me.cboItiranCombo

            Case Me.spdMaster_yoteisur
                With Me.txtYoteiSur
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                Me.m_curEditor = Me.txtItiranNum

            Case Me.spdMaster_staresaki
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                Me.m_curEditor = Me.txtItiranMstCd

            Case Me.spdMaster_sirsaki
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                Me.m_curEditor = Me.txtItiranMstCd


            Case Me.spdMaster_tourokubi
                Me.m_curEditor = Me.txtItiranDate

            Case Me.spdMaster_SNohanbaitka, Me.spdMaster_SNsiirehmntni, Me.spdMaster_SZhenkinbolsi, _
                    Me.spdMaster_SZyutsukobls, Me.spdMaster_SZuriagecost, Me.spdMaster_SLhanbaikin, _
                    Me.spdMaster_SLushiri, Me.spdMaster_SLjitsushr, Me.spdMaster_RNhanbaitka, _
                    Me.spdMaster_RNsiirehmntni, Me.spdMaster_RZhenkinbolsi, Me.spdMaster_RZyutsukobls, _
                    Me.spdMaster_RZuriagecost, Me.spdMaster_RLhanbaikin, Me.spdMaster_RLushiri, _
                    Me.spdMaster_RLjitsushr, Me.spdMaster_NNhanbaitka, Me.spdMaster_NNsiirehmntni, _
                    Me.spdMaster_NZhenkinbolsi, Me.spdMaster_NZyutsukobls, Me.spdMaster_NZuriagecost, _
                    Me.spdMaster_NLhanbaikin, Me.spdMaster_NLushiri, Me.spdMaster_NLjitsushr, _
                    Me.spdMaster_kakaku1, Me.spdMaster_kakaku2

                ' Every price and amount column listed here shares the digit counts and range of
                ' txtSurHgenTnkNuki.
                With Me.txtSurHgenTnkNuki
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                Me.m_curEditor = Me.txtItiranNum

            Case Me.spdMaster_bikou
                With Me.txtBikou
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_bikou2
                With Me.txtBikou2
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_bikou3
                With Me.txtBikou3
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_tani1
                With Me.txtSunpou_1_Tani
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_tani2
                With Me.txtSunpou_2_Tani
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_tani3
                With Me.txtSunpou_3_Tani
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_tani4
                With Me.txtSunpou_4_Tani
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                Me.m_curEditor = Me.txtItiranStr

            Case Me.spdMaster_zyaiko
                Me.SetItiranCboList(m_curRow, m_curCol) 'COMボックスを共用で使用しているため設定が必要
                Me.m_curEditor = Me.cboItiranCombo
            ' Checkbox columns leave m_curEditor as it is. ShowEditor cleared it before calling
            ' here, so no overlay opens, and these cells are toggled through ButtonClicked.
            Case Me.spdMaster_datalmtchk, Me.spdMaster_type, Me.spdMaster_swkari, Me.spdMaster_swksyuzeiu, Me.spdMaster_tkurkbn1
                'チェックボックスは必要
            Case Else
                ' Any column without a case gets no overlay and stays read-only in the grid.
                Me.m_curEditor = Nothing
        End Select


    End Sub

    ''' <summary>
    ''' Writes the open editor back to its cell, hides it and forgets it. Errors are shown in a
    ''' message box instead of being rethrown.
    ''' </summary>
    Private Sub HideEditor(Optional PI_SpdFocus As Boolean = True)
        Dim strMsg As String = ""

        Try

            ' Without an open editor this does nothing, so repeated LeaveCell or ResizeEditor
            ' calls have no effect.
            If m_curEditor Is Nothing Then Exit Sub

            ' The write-back runs while m_curEditor still references the control, before it is
            ' hidden and cleared.
            Call CellUpdateFromEditor()
            ' Focus moves to the grid before Hide, so hiding the focused editor does not push
            ' focus to another control on the form.
            Me.ActiveControl = spdMaster
            Call m_curEditor.Hide()
            If PI_SpdFocus Then
                Me.ActiveControl = spdMaster
            End If

            ' Cleared only after the steps above succeed. If one of them throws, m_curEditor keeps
            ' its reference and the error message is shown.
            m_curEditor = Nothing

        Catch ex As Exception
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                strMsg = ex.Message & vbCrLf & vbCrLf &
                            .GetMethod().ReflectedType.ToString & vbCrLf &
                            .GetMethod().Name
            End With

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub


End Class
