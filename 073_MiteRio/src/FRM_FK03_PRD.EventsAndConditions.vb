' Handles the search-and-select form's keyboard shortcuts, button and grid events, its close and
' dispose lifecycle, and the setup, reset, collapse and validation of its search-condition area.
' Every shortcut key runs the same routine as its button, and only while that button is enabled,
' so enabling a button also governs its key. An ordinary close is turned into a hide, which keeps
' the instance and its grid alive until LetFormClose allows a real close. On disposal the form
' writes column widths and window geometry to an INI section, which RestoreColWidth reads back.
' The helper functions return 0 on success and -255 on any failure, and pass their message back
' through a ByRef parameter.
Option Strict On

Imports GrapeCity.Win.Editors
Imports MiteRio.FKDef

Partial Public Class FRM_FK03_PRD

#Region "フォームイベント"

    ''' <summary>
    ''' フォームのKeyDown処理
    ''' </summary>
    Private Sub FRM_FK03_PRD_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Each branch exits without setting Handled when its button is disabled, so the key then
        ' goes on to the focused control as normal. Otherwise it moves focus to the button before
        ' calling the same routine as that button's Click handler.
        Select Case e.KeyCode
            Case Keys.F1 'F1 検索
                If Not btnSearch.Enabled Then Exit Sub

                e.Handled = True
                btnSearch.Focus()
                SearchData(False)

            Case Keys.F8 'F8 詳細
                If Not btnSyousai.Enabled Then Exit Sub
                e.Handled = True
                btnSyousai.Focus()
                ' Passes the negation of the current state, and DispJoken2 stores the new state,
                ' so pressing F8 repeatedly switches between expanded and collapsed.
                DispJoken2(Not m_IsDispJoken2)

            Case Keys.F10 '伝票、帳票
                If Not btnDenpyo.Enabled Then Exit Sub
                e.Handled = True
                btnDenpyo.Focus()
                DenpyoHyouji()

            Case Keys.A '全選択
                ' Both operands are Boolean, so the non-short-circuit And still gives the right
                ' result; a plain A or C typed without Alt is not handled and reaches the focused
                ' control.
                If Not (e.Alt And btnAll.Enabled) Then Exit Sub
                e.Handled = True
                btnAll.Focus()
                SelectRowsAllOrNone(True)

            Case Keys.C '全解除
                If Not (e.Alt And btnNone.Enabled) Then Exit Sub
                e.Handled = True
                btnNone.Focus()
                SelectRowsAllOrNone(False)

            Case Keys.F5  '決定
                If Not btnSelect.Enabled Then Exit Sub
                e.Handled = True
                btnSelect.Focus()
                SelectData()

            Case Keys.Escape  '戻る
                If Not btnCancel.Enabled Then Exit Sub
                e.Handled = True
                btnCancel.Focus()
                ' Goes through Close, so FormClosing may turn this into a hide rather than a real
                ' close.
                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' フォームのFormClosing処理
    ''' </summary>
    Private Sub FRM_FK03_PRD_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Shutdown, MDI parent closing, Task Manager and owner closing let the close go ahead
        ' untouched. Every other reason, including the window's close box and Me.Close from the
        ' Return button, is handled as Return.
        Select Case e.CloseReason
            Case CloseReason.WindowsShutDown,
                 CloseReason.MdiFormClosing,
                 CloseReason.TaskManagerClosing,
                 CloseReason.FormOwnerClosing
                '処理なし
            Case Else
                '明示的にクローズなら[戻る]処理として終了
                If Not FK03PRD.m_SansyoInfo.LetFormClose Then
                    '開かれた時の選択行を記録
                    With spd1_Main
                        ' With multi-select, the row recorded is the row of the first selection
                        ' range; otherwise it is the active row. In both cases -1 means no row.
                        If m_InitialCond.CanMultiSelect Then
                            If .SelectionCount > 0 Then
                                m_nSelectRowIdx = .GetSelection(0).Row
                            Else
                                m_nSelectRowIdx = -1
                            End If
                        Else
                            If .ActiveRowIndex >= 0 Then
                                m_nSelectRowIdx = .ActiveRowIndex
                            Else
                                m_nSelectRowIdx = -1
                            End If
                        End If
                    End With

                    'クローズ出来ない場合
                    e.Cancel = True
                    ' Cancelling the close and hiding keeps the form object, its dataset and the
                    ' grid contents alive for later use; only the LetFormClose path lets the form
                    ' close and be disposed.
                    Me.Hide()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' フォームのDisposed処理
    ''' </summary>
    Private Sub FRM_FK03_PRD_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Any exception is swallowed, so a failed INI write silently keeps whatever values were
        ' saved before.
        Try

            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            ' An empty section name skips every INI write, but the dataset above has already been
            ' released.
            If m_sIniSectionNm = "" Then
                Exit Sub
            End If

            '列幅を記録
            SaveColWidth()

            ' WindowState is stored as its numeric enum value through CStr, and position and size
            ' are stored as integer pixels, taken as they are at disposal time.
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", CStr(Me.WindowState))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", CStr(Me.Left))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", CStr(Me.Top))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", CStr(Me.Width))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", CStr(Me.Height))

        Catch ex As Exception
            '処理なし
        End Try
    End Sub

#End Region

#Region "コントロールイベント"

    ''' <summary>
    ''' 日付制御のテキストボックスGotFocus処理
    ''' </summary>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles _
        txtDenYmd_Fr.GotFocus, txtDenYmd_To.GotFocus
        ' TypeName matches only the exact runtime type name, so a subclass of the date control
        ' would be skipped.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim objCtl As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)
            ' Selects two characters from offset 4 only when the control holds a value; an empty
            ' date keeps the default caret.
            If Not IsNothing(objCtl.Value) Then
                objCtl.SelectionStart = 4
                objCtl.SelectionLength = 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' 先頭空白コンボボックスのKeyDown処理
    ''' </summary>
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles cboJigyou.KeyDown
        ' While the drop-down list is open, the keys are left to the list.
        If GetCustomControlIsDroppedDown(sender) Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete
                ' Handled is set before the Enabled, ReadOnly and index checks, so Back and Delete
                ' never reach default processing, even when nothing changes.
                e.Handled = True
                With DirectCast(sender, Ctl_GcColorCombo)
                    If Not .Enabled OrElse .ReadOnly OrElse .SelectedIndex = 0 Then Exit Sub
                    .SelectedIndex = 0
                    ' Setting index 0 from code does not count as a user edit by itself, so
                    ' Modified is raised by hand.
                    .Modified = True
                End With
        End Select

    End Sub

    ''' <summary>
    ''' 検索ボタンのClick処理
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SearchData(False)
    End Sub

    ''' <summary>
    ''' 詳細ボタンのClick処理
    ''' </summary>
    Private Sub btnSyousai_Click(sender As Object, e As EventArgs) Handles btnSyousai.Click
        DispJoken2(Not m_IsDispJoken2)
    End Sub

    ''' <summary>
    ''' 条件初期化ボタンのClick処理
    ''' </summary>
    Private Sub btnJokenInit_Click(sender As Object, e As EventArgs) Handles btnJokenInit.Click
        InitJoken()
    End Sub

    ''' <summary>
    ''' ラジオボタンのKeyDown処理
    ''' </summary>
    Private Sub radCheckMk_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles radCheckMk_On.KeyDown, radCheckMk_Off.KeyDown, radCheckMk_Any.KeyDown

        ' An open drop-down keeps Enter for its own list.
        If GetCustomControlIsDroppedDown(sender) Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' Shift+Enter walks backward through tab stops, including nested ones, and wraps
                ' around (forward False, tabStopOnly, nested and wrap True). Plain Enter skips the
                ' other radio buttons and goes straight to the search button.
                If e.Shift Then
                    SelectNextControl(DirectCast(sender, System.Windows.Forms.Control), False, True, True, True)
                Else
                    btnSearch.Focus()
                End If
        End Select

    End Sub

#Region "スプレッドイベント"

    ''' <summary>
    ''' スプレッドのCellDoubleClick処理
    ''' </summary>
    Private Sub spd1_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        '行ダブルクリックは選択
        If btnSelect.Enabled Then
            ' Double-clicking confirms the choice exactly as F5 or the Select button does, and
            ' only while that button is enabled.
            SelectData()
        End If
    End Sub

    ''' <summary>
    ''' スプレッドのColumnWidthChanged処理
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        ' Any visible column that is resized below 5 pixels is put back to 5, which is also the
        ' smallest width RestoreColWidth accepts. For example, a drag down to 2 becomes 5. Hidden
        ' columns are left alone, so they can stay at width 0.
        With spd1_Main
            '列幅が０以下にならないように制御
            For Each OneCol As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList()
                ' e.ColumnList gives ranges, so every column from FirstColumn to LastColumn of
                ' each range is checked.
                For ColNo As Integer = OneCol.FirstColumn To OneCol.LastColumn
                    With .Columns(ColNo)
                        If .Visible Then
                            If .Width < 5 Then
                                .Width = 5
                            End If
                        End If
                    End With
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' スプレッドのKeyDown処理
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        ' Enter in the grid confirms the selection instead of moving to the next row; while the
        ' button is disabled, the grid's normal Enter behaviour is kept.
        If e.KeyCode = Keys.Enter AndAlso btnSelect.Enabled Then
            e.Handled = True
            SelectData()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' 伝票帳票ボタンのClick処理
    ''' </summary>
    Private Sub btnDenpyo_Click(sender As Object, e As EventArgs) Handles btnDenpyo.Click
        DenpyoHyouji()
    End Sub

    ''' <summary>
    ''' 全選択ボタンのClick処理
    ''' </summary>
    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        SelectRowsAllOrNone(True)
    End Sub

    ''' <summary>
    ''' 全解除ボタンのClick処理
    ''' </summary>
    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        SelectRowsAllOrNone(False)
    End Sub

    ''' <summary>
    ''' 決定ボタンのClick処理
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        SelectData()
    End Sub

    ''' <summary>
    ''' 戻るボタンのClick処理
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' 通常制御コントロール 属性設定処理
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        '日付
        With Me.txtDenYmd_Fr
            ' The bounds are given as text, in the same layout for both ends of the range.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With Me.txtDenYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        '受注NO
        With Me.txtJyuNo_Fr
            ' Both ends of the order-number range share one global editor format and IME mode.
            ' MaxLength 9 matches the PadLeft(9) comparison in ErrCheck_Joken.
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With
        With Me.txtJyuNo_To
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        '伝票金額
        With Me.txtDenpyoKin_Fr
            ' The amount accepts -999999999 to 9999999999 with no decimals and comma grouping.
            ' AllowDeleteToNull lets Delete empty the field, so it can be left with no bound.
            .orgMinValue = -999999999
            .orgMaxValue = 9999999999D
            .SetDisplayFields(0, ",")
            .AllowDeleteToNull = True
            .SetInputFields(10, 0, "")
        End With
        With Me.txtDenpyoKin_To
            .orgMinValue = -999999999
            .orgMaxValue = 9999999999D
            .SetDisplayFields(0, ",")
            .AllowDeleteToNull = True
            .SetInputFields(10, 0, "")
        End With

        'サイズ1
        With Me.txtSunpou1_Fr
            ' All four size pairs share the same setup: 0 to 999999.99, two decimals shown with
            ' commas, and input fields of 6 and 2, which matches the largest value.
            .orgMinValue = 0
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With Me.txtSunpou1_To
            .orgMinValue = 0
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

        'サイズ2
        With Me.txtSunpou2_Fr
            .orgMinValue = 0
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With Me.txtSunpou2_To
            .orgMinValue = 0
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

        'サイズ3
        With Me.txtSunpou3_Fr
            .orgMinValue = 0
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With Me.txtSunpou3_To
            .orgMinValue = 0
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

        '長さ
        With Me.txtSunpou4_Fr
            .orgMinValue = 0
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With Me.txtSunpou4_To
            .orgMinValue = 0
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

    End Sub

    ''' <summary>
    ''' ショートカット設定処理
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' The result starts at -255, so any exception leaves the failure code; it becomes 0 only
        ' after every registration succeeds.
        SetShortcutsAll = -255

        Dim lstCtl As New List(Of String)

        Try
            PO_ErrMsg = ""

            ' The three radio buttons are first registered one by one with Nothing and False.
            ' Their names are then passed as an array to the form-wide SetShortcuts call, which
            ' runs after them.
            lstCtl.Clear()
            lstCtl.Add(radCheckMk_Any.Name)
            lstCtl.Add(radCheckMk_On.Name)
            lstCtl.Add(radCheckMk_Off.Name)

            SetShortcuts_Control(CType(radCheckMk_Any, Control), GcShortcut1, Nothing, False)
            SetShortcuts_Control(CType(radCheckMk_On, Control), GcShortcut1, Nothing, False)
            SetShortcuts_Control(CType(radCheckMk_Off, Control), GcShortcut1, Nothing, False)

            SetShortcuts(Me, GcShortcut1, lstCtl.ToArray, True)

            SetShortcutsAll = 0
        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message reads:
            ' exception text, a blank line, the declaring type, then the method name. Each catch
            ' in this class builds it the same way.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 列幅の復元処理
    ''' </summary>
    Private Sub RestoreColWidth()
        Dim strErrMsg As String = ""
        Dim strWK As String = ""

        Try
            ' Columns 0 to 12 (13 columns) are read from keys named "ColWidth_" plus the colIdx
            ' name of the index. CType(...).ToString gives the member name, or the bare number if
            ' colIdx has no member for that value.
            For i As Integer = 0 To 12
                With spd1_Main.Columns(i)
                    If .Visible Then
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" + CType(i, colIdx).ToString, strWK) = 0 Then
                            ' A stored width is applied only if the column is visible, the read
                            ' returns 0, and the text is numeric and at least 5; otherwise the
                            ' designer width stays. For example, "12.6" passes IsNumeric and CInt
                            ' rounds it to 13, while "abc" or "3" is ignored.
                            If IsNumeric(strWK) AndAlso CInt(strWK) >= 5 Then
                                .Width = CInt(strWK)
                            End If
                        End If
                    End If
                End With
            Next i

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            ' The error is shown from Finally, so there is at most one message box and it comes
            ' after the loop has stopped.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 列幅の保存処理
    ''' </summary>
    Private Sub SaveColWidth()
        ' Writes all 13 widths, hidden columns included, with no check of the section name and no
        ' exception handling. Its caller checks the name first, and a failure here is swallowed
        ' there, which also skips the window-geometry writes that follow.
        For i As Integer = 0 To 12
            Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" + CType(i, colIdx).ToString, CStr(spd1_Main.Columns(i).Width))
        Next
    End Sub

    ''' <summary>
    ''' 条件詳細部の表示処理
    ''' </summary>
    Private Sub DispJoken2(ByVal PI_IsDisp As Boolean)

        ' The expanded height comes from m_nGrpJoken2Height_Disp, which ShrinkJoken2Panel
        ' computes. Disabling the hidden panel also keeps its controls out of keyboard input. The
        ' button shows a minus sign while expanded and a plus sign while collapsed.
        If PI_IsDisp Then
            With Me.pnlJoken2
                .Enabled = True
                .Visible = True
                Me.grpJoken2.Height = m_nGrpJoken2Height_Disp
                btnSyousai.Text = "－(F8)"
                m_IsDispJoken2 = True
            End With
        Else
            With Me.pnlJoken2
                .Enabled = False
                .Visible = False
                Me.grpJoken2.Height = m_nGrpJoken2Height_Hide
                btnSyousai.Text = "＋(F8)"
                m_IsDispJoken2 = False
            End With
        End If

    End Sub

    ''' <summary>
    ''' 初期条件設定処理
    ''' </summary>
    Private Sub InitJoken()
        Dim strErrMsg As String = ""

        Try
            With Me.txtKanseihinCd
                ' CdCheck is called right after clearing, so each code control re-checks its now
                ' empty code; the same pairing is used for every code field below.
                .Text = "" : .CdCheck()
            End With
            Me.txtDenNo_Fr.Text = ""
            Me.txtDenNo_To.Text = ""
            ' The log-data choice goes back to the caller's initial condition, not to a fixed
            ' value.
            If m_InitialCond.Default_LogData = genmFK03PRDInitialCond_LogData.Include Then
                Me.radLogData_Include.Checked = True
            Else
                Me.radLogData_Declude.Checked = True
            End If
            ' The date range goes back to stored defaults, not to blank, so a reset search is
            ' still limited by date.
            Me.txtDenYmd_Fr.Text = m_sSearchYmd_1_Def
            Me.txtDenYmd_To.Text = m_sSearchYmd_2_Def
            Me.txtJyuNo_Fr.Text = ""
            Me.txtJyuNo_To.Text = ""
            ' When the global setting says so, the combo is set to the entry matching
            ' gstrInpJigyou; otherwise index 0, the leading blank entry, is chosen.
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                FK04_GetComboSelectIndex(CObj(cboJigyou), gstrInpJigyou, True, 0, 0)
            Else
                Me.cboJigyou.SelectedIndex = 0
            End If
            With Me.txtTanCd
                .Text = "" : .CdCheck()
            End With
            With Me.txtHinCd
                .Text = "" : .CdCheck()
            End With
            Me.txtHinNm_Like.Text = ""
            Me.txtBikou_Like.Text = ""
            With Me.txtInpmanCd
                .Text = "" : .CdCheck()
            End With
            Me.txtDenpyoKin_Fr.Text = ""
            Me.txtDenpyoKin_To.Text = ""
            Me.txtSunpou1_Fr.Text = ""
            Me.txtSunpou1_To.Text = ""
            Me.txtSunpou2_Fr.Text = ""
            Me.txtSunpou2_To.Text = ""
            Me.txtSunpou3_Fr.Text = ""
            Me.txtSunpou3_To.Text = ""
            Me.txtSunpou4_Fr.Text = ""
            Me.txtSunpou4_To.Text = ""
            ' The reset leaves "any" for the check mark and sorts by date, descending.
            Me.radCheckMk_Any.Checked = True
            Me.radSortField_DenYmd.Checked = True
            Me.radSortOrder_Desc.Checked = True

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 伝票機能により画面表示調整
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        ' Uses the same -255 / 0 result convention as the other setup functions, and clears
        ' PO_ErrMsg before reporting success.
        DispSetting_By_DenpyoKinou = -255

        Try
            PO_ErrMsg = ""

            DispSetting_By_DenpyoKinou = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 詳細条件欄　非表示項目のラベル、コンボボックスを無効状態にする。
    ''' </summary>
    Private Function ShrinkJoken2Panel(ByRef PO_ErrMsg As String) As Integer
        ShrinkJoken2Panel = -255

        Dim ctl1 As New Control
        Dim ctl2 As New Control
        Dim IsInclude As Boolean
        Dim nDispMaxBottom As Integer = 0

        Try
            PO_ErrMsg = ""

            '表示部分のみをサイズ調整する。
            For Each ctl1 In pnlJoken2.Controls
                ' Only controls whose runtime type name is exactly Panel are looked at, so
                ' subclasses and group boxes are skipped. Control.Visible reads false when any
                ' ancestor is hidden, so this pass relies on the panel chain being shown when it
                ' runs.
                If ctl1.GetType.Name = "Panel" Then
                    IsInclude = False
                    For Each ctl2 In ctl1.Controls
                        If ctl2.Visible Then
                            IsInclude = True
                            Exit For
                        End If
                    Next
                    ' A panel with no visible children, including an empty panel, is disabled and
                    ' given height 0.
                    If Not IsInclude Then
                        ctl1.Enabled = False
                        ctl1.Height = 0
                    End If
                End If
            Next

            ' The second pass takes the lowest bottom edge among all Panel children, collapsed
            ' ones included, which add only their Top. For example, panels at Top 0 with height
            ' 30, Top 30 with height 0 and Top 60 with height 30 give 90, so the expanded height
            ' becomes 114.
            For Each ctl1 In pnlJoken2.Controls
                If ctl1.GetType.Name = "Panel" Then
                    With ctl1
                        If .Top + .Height > nDispMaxBottom Then
                            nDispMaxBottom = .Top + .Height
                        End If
                    End With
                End If
            Next
            m_nGrpJoken2Height_Disp = nDispMaxBottom + 24

            ShrinkJoken2Panel = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 検索条件のエラーチェック処理
    ''' </summary>
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ' On a failed check the result stays -255, PO_ErrMsg holds the reason and PO_FocusCtl
        ' holds the control to focus, mostly the To field. After an exception, the focus control
        ' stays Nothing.
        ErrCheck_Joken = -255

        Try
            PO_FocusCtl = Nothing : PO_ErrMsg = ""

            ' The trimmed text is written back into the controls, so later reads of these fields
            ' see values without spaces.
            With Me.txtKanseihinCd : .Text = .Text.Trim : End With
            With Me.txtJyuNo_Fr : .Text = .Text.Trim : End With
            With Me.txtJyuNo_To : .Text = .Text.Trim : End With
            With Me.txtTanCd : .Text = .Text.Trim : End With
            With Me.txtHinCd : .Text = .Text.Trim : End With
            With Me.txtHinNm_Like : .Text = .Text.Trim : End With
            With Me.txtBikou_Like : .Text = .Text.Trim : End With
            With Me.txtInpmanCd : .Text = .Text.Trim : End With

            '伝票NOの範囲指定チェック
            If Me.txtDenNo_Fr.Text <> "" AndAlso Me.txtDenNo_To.Text <> "" Then
                ' Document numbers are compared as integers, so "10" against "9" is rejected as 10
                ' > 9. Text that CInt cannot convert throws, and the catch reports the exception
                ' text.
                If CInt(Me.txtDenNo_Fr.Text) > CInt(Me.txtDenNo_To.Text) Then
                    PO_ErrMsg = "伝票Noの範囲指定が不正です。"
                    PO_FocusCtl = Me.txtDenNo_To
                    Exit Function
                End If
            End If

            '生産日の範囲指定チェック
            If Trim(Me.txtDenYmd_Fr.Text) <> "" AndAlso Trim(Me.txtDenYmd_To.Text) <> "" Then
                ' Dates are compared as strings, so the order holds only when both texts share the
                ' same fixed-width layout. The Trim applies to the emptiness test only.
                If Me.txtDenYmd_Fr.Text > Me.txtDenYmd_To.Text Then
                    PO_ErrMsg = "生産日の範囲指定が不正です。"
                    PO_FocusCtl = Me.txtDenYmd_To
                    Exit Function
                End If
            End If

            '受注NOの範囲指定チェック
            If Me.txtJyuNo_Fr.Text <> "" AndAlso Me.txtJyuNo_To.Text <> "" Then
                ' PadLeft(9) right-aligns both numbers so string order follows length first. "99"
                ' against "100" compares "       99" with "      100", and since a space sorts
                ' before "1" the range is valid, whereas unpadded "99" > "100" would wrongly fail.
                If Me.txtJyuNo_Fr.Text.PadLeft(9) > Me.txtJyuNo_To.Text.PadLeft(9) Then
                    PO_ErrMsg = "受注Noの範囲指定が不正です。"
                    PO_FocusCtl = Me.txtJyuNo_To
                    Exit Function
                End If
            End If

            '状況のチェック
            If Not Me.chkPrdState_Mi.Checked AndAlso
               Not Me.chkPrdState_Start.Checked AndAlso
               Not Me.chkPrdState_Finish.Checked Then
                ' At least one of the three state check boxes must be ticked, and focus goes to
                ' the first of them.
                PO_ErrMsg = "状況は１つ以上ﾁｪｯｸを付けてください"
                PO_FocusCtl = Me.chkPrdState_Mi
                Exit Function
            End If

            '寸法１の範囲指定チェック
            If Me.txtSunpou1_Fr.Text <> "" AndAlso Me.txtSunpou1_To.Text <> "" Then
                ' Sizes are compared as Decimal, so "12.5" against "3" is rejected as 12.5 > 3,
                ' even though the string "12.5" would sort before "3".
                If CDec(Me.txtSunpou1_Fr.Text) > CDec(Me.txtSunpou1_To.Text) Then
                    PO_ErrMsg = "寸法１の範囲指定が不正です。"
                    PO_FocusCtl = Me.txtSunpou1_To
                    Exit Function
                End If
            End If

            '寸法２の範囲指定チェック
            If Me.txtSunpou2_Fr.Text <> "" AndAlso Me.txtSunpou2_To.Text <> "" Then
                If CDec(Me.txtSunpou2_Fr.Text) > CDec(Me.txtSunpou2_To.Text) Then
                    PO_ErrMsg = "寸法２の範囲指定が不正です。"
                    PO_FocusCtl = Me.txtSunpou2_To
                    Exit Function
                End If
            End If

            '寸法３の範囲指定チェック
            If Me.txtSunpou3_Fr.Text <> "" AndAlso Me.txtSunpou3_To.Text <> "" Then
                If CDec(Me.txtSunpou3_Fr.Text) > CDec(Me.txtSunpou3_To.Text) Then
                    PO_ErrMsg = "寸法３の範囲指定が不正です。"
                    PO_FocusCtl = Me.txtSunpou3_To
                    Exit Function
                End If
            End If

            '長さの範囲指定チェック
            If Me.txtSunpou4_Fr.Text <> "" AndAlso Me.txtSunpou4_To.Text <> "" Then
                If CDec(Me.txtSunpou4_Fr.Text) > CDec(Me.txtSunpou4_To.Text) Then
                    PO_ErrMsg = "長さの範囲指定が不正です。"
                    PO_FocusCtl = Me.txtSunpou4_To
                    Exit Function
                End If
            End If

            '正常終了
            ErrCheck_Joken = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        End Try

    End Function

End Class
