' Manages one floating input control laid over the active cell of spdMain. ShowEditor records the
' cell in m_curRow and m_curCol, has SetEditor pick and configure one of several shared controls
' by the item name in column 0, loads the cell value into it and places it over the cell.
' ResizeEditor keeps the control aligned with its cell, and hides it when the cell's rectangle is
' no longer on screen. HideEditor writes the value back through CellUpdateFromEditor, which fills
' columns 3 and 4 and marks changed rows, then drops the reference. m_curEditor being Nothing is
' the shared sign that no editor is open, and each method reports its own exceptions in a message
' box.
Imports GrapeCity.Win.Editors

Partial Public Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001

#Region " 機能処理 "

    '********************************************************************************
    'エディタ表示
    'Argument  : PI_Row 行位置
    '          : PI_Col 列位置
    'Return    : なし
    '********************************************************************************
    Private Sub ShowEditor(PI_Row As Integer, PI_Col As Integer)
        ' ErrMsg stays empty unless the Catch block fills it, so Finally shows a message box only
        ' after an exception.
        Dim ErrMsg As String = ""

        Try
            ' The early Return still runs Finally, which moves focus to any editor already open or
            ' else to spdMain.
            If PI_Row < 0 Or PI_Row >= spdMain.ActiveSheet.RowCount Or PI_Col < 0 Or PI_Col >= spdMain.ActiveSheet.ColumnCount Then Return

            ' ShowSetumei runs only when the cell changes, so reopening the editor on the same
            ' cell skips it.
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                m_curCol = PI_Col
                m_curRow = PI_Row
                Call ShowSetumei(PI_Row, PI_Col)
            End If
            ' The reference is cleared without hiding the control or writing it back, so a cell
            ' that gets no editor from SetEditor leaves it Nothing.
            m_curEditor = Nothing
            m_editorScrolledOut = False
            ' The cell is made active and scrolled into view first, so the rectangle read below
            ' matches its on-screen position.
            spdMain.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            ' SetEditor reads m_curRow and m_curCol, so it depends on the assignments above. When
            ' it returns no control, Exit Try leaves Finally to focus spdMain.
            Call SetEditor()
            If m_curEditor Is Nothing Then
                Exit Try
            End If

            ' No cell value is copied into a combo here. Its list comes from the SetItiranCboList
            ' call in SetEditor.
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                ' If CDec cannot convert the cell value, the exception skips positioning and Show,
                ' no editor is kept, and it is reported by the message box below.
                CType(m_curEditor, Ctl_GcColorNum).Value = CDec(spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            ElseIf TypeOf m_curEditor Is Ctl_GcColorDate Then
                ' Date cells show slashes but the date editor takes digits only, so a yyyy/mm/dd
                ' text becomes yyyymmdd.
                m_curEditor.Text = Replace(spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Text, "/", "")
            Else
                m_curEditor.Text = spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            Dim r As New Rectangle
            r = SpdComm.GetCellRectangle(spdMain, spdMain.ActiveSheet, PI_Row, PI_Col)

            ' The editor is inset 4 pixels from the cell. For example, a cell at Left 100, Top 40
            ' and 80 by 20 gives an editor at Left 104, Top 44 and 76 by 16. ResizeEditor repeats
            ' this arithmetic.
            m_curEditor.Top = r.Top + 4
            m_curEditor.Left = r.Left + 4
            m_curEditor.Width = r.Width - 4
            m_curEditor.Height = r.Height - 4

            Dim W_CBOEdit As Ctl_GcColorCombo

            W_CBOEdit = TryCast(m_curEditor, Ctl_GcColorCombo)
            m_curEditor.BringToFront()      '2004/12/09 ADD
            m_curEditor.Show()
            Me.ActiveControl = m_curEditor

        Catch objException As System.Exception
            ' After an error the control is forgotten but not hidden, so Finally gives focus to
            ' spdMain.
            m_curEditor = Nothing
            ' Because this StackTrace is built inside the Catch, frame 0 is this method, so the
            ' message names this method and its class rather than the code that threw.
            Dim objStackTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            ErrMsg = objException.Message & vbCrLf & vbCrLf & _
                     objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                     objStackFrame.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                Call MessageBox.Show(ErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If m_curEditor Is Nothing Then
                Me.ActiveControl = spdMain
            Else
                Me.ActiveControl = m_curEditor
            End If
        End Try
    End Sub

    '********************************************************************************
    'エディタサイズ変更
    'Argument  : なし
    'Return    : なし
    '********************************************************************************
    Private Sub ResizeEditor()

        Dim r As New Rectangle
        r = SpdComm.GetCellRectangle(spdMain, spdMain.ActiveSheet, m_curRow, m_curCol)
        ' A Left or Top of zero or less is taken to mean the cell has scrolled out of view. The
        ' flag records that an open editor was closed for this reason. HideEditor still commits
        ' its value.
        If r.Left <= 0 Or r.Top <= 0 Then
            If m_curEditor IsNot Nothing Then m_editorScrolledOut = True
            Call HideEditor(True)
        Else
            ' When the cell is visible and no editor is open, ShowEditor builds one for the same
            ' cell. Since the row and column are unchanged, ShowSetumei is not called again.
            If m_curEditor Is Nothing Then
                Call ShowEditor(m_curRow, m_curCol)
            Else
                m_curEditor.Top = r.Top + 4
                m_curEditor.Left = r.Left + 4
                m_curEditor.Width = r.Width - 4
                m_curEditor.Height = r.Height - 4
            End If
        End If
    End Sub

    '********************************************************************************
    'エディタセット
    'Argument  : なし
    'Return    : なし
    '********************************************************************************
    Private Sub SetEditor()
        Dim l_ItemName As String = ""

        ' Starting from Nothing means that a cell which is not editable, not in column 3, or
        ' matched by an empty case gets no editor.
        m_curEditor = Nothing

        '項目一覧有り
        If SpdComm.GetCellState_Editable(spdMain.ActiveSheet, m_curRow, m_curCol) Then
            '項目入力の場合
            If m_curCol = 3 Then
                l_ItemName = spdMain.ActiveSheet.Cells(m_curRow, 0).Text

                ' txtItiranStr and txtItiranNum are single controls reused for many items, so a
                ' property set in one case stays in force until another case sets it. For example,
                ' NISSU_LOT_DISP sets only the alignment and keeps the range, IME mode and
                ' alternate texts left by the previous numeric item.
                Select Case l_ItemName
                    Case "KAISI_YMD", "INP_MIN_YMD", "INP_MAX_YMD", "INP_MIN_YMD_JYUHTU", "INP_MAX_YMD_JYUHTU"
                        m_curEditor = txtItiranDate

                    Case "KESSAN_MD"
                        ' The field takes at most four characters under the "9" format, with IME
                        ' and spaces disabled.
                        txtItiranStr.MaxLength = 4
                        txtItiranStr.Format = "9"
                        txtItiranStr.ImeMode = Windows.Forms.ImeMode.Disable
                        txtItiranStr.AllowSpace = AllowSpace.None
                        txtItiranStr.SideButtons.Clear()
                        m_curEditor = txtItiranStr

                    ' These items match an empty case, so m_curEditor stays Nothing and the cell
                    ' opens no editor.
                    Case "DLT_LOG_YMD", "DLT_SETL_YMD", "SEIQ_SIM_YMD", "SHA_SIM_YMD"

                    Case "TOKSK_KBN1", "TOKSK_KBN2", "TOKSK_KBN3", "TOKSK_KBN4", "TOKSK_KBN5", _
                         "SIRSK_KBN1", "SIRSK_KBN2", "SIRSK_KBN3", "SIRSK_KBN4", "SIRSK_KBN5", _
                         "HIN_KBN1", "HIN_KBN2", "HIN_KBN3", "HIN_KBN4", "HIN_KBN5", _
                         "HIN_BNR1", "HIN_BNR2", "HIN_BNR3", "HIN_BNR4", "HIN_BNR5", "HIN_BNR6", _
                         "KIKAKU_TITLE"
                        txtItiranStr.MaxLength = 10
                        ' Format is reset to empty to undo the digit-only format that KESSAN_MD
                        ' may have left on the shared control.
                        txtItiranStr.Format = ""
                        txtItiranStr.ImeMode = Windows.Forms.ImeMode.Hiragana
                        txtItiranStr.AllowSpace = AllowSpace.Both
                        txtItiranStr.SideButtons.Clear()
                        m_curEditor = txtItiranStr

                    Case "KAKOU_REMARKS_1_TITLE", "KAKOU_REMARKS_2_TITLE", "KAKOU_REMARKS_3_TITLE", _
                         "KAKOU_REMARKS_4_TITLE", "KAKOU_REMARKS_5_TITLE", "KAKOU_REMARKS_6_TITLE", _
                         "KAKOU_REMARKS_7_TITLE", "KAKOU_REMARKS_8_TITLE", "KAKOU_REMARKS_9_TITLE", _
                         "KAKOU_REMARKS_10_TITLE", "KAKOU_REMARKS_11_TITLE", "KAKOU_REMARKS_12_TITLE"
                        txtItiranStr.MaxLength = 16
                        txtItiranStr.Format = ""
                        txtItiranStr.ImeMode = Windows.Forms.ImeMode.Hiragana
                        txtItiranStr.AllowSpace = AllowSpace.Both
                        txtItiranStr.SideButtons.Clear()
                        m_curEditor = txtItiranStr

                    Case "TOKHIN_TANKA_KBN", "SIRHIN_TANKA_KBN"
                        ' The list is built before the combo is returned, so ShowEditor receives
                        ' it already filled.
                        Call SetItiranCboList(l_ItemName, m_curRow)
                        m_curEditor = cboItiranCombo

                    Case "ZAIKO_KAISI_YMD"
                        m_curEditor = txtItiranDate

                    Case "NISSU_LOT_DISP"
                        txtItiranNum.ContentAlignment = ContentAlignment.MiddleLeft
                        m_curEditor = txtItiranNum

                    Case "MST_SEARCH_TOP", "DEN_SEARCH_TOP"
                        txtItiranNum.ContentAlignment = ContentAlignment.MiddleLeft
                        txtItiranNum.orgMinValue = 0
                        txtItiranNum.orgMaxValue = 9999999
                        txtItiranNum.ImeMode = ImeMode.Disable
                        txtItiranNum.SideButtons.Clear()

                        m_curEditor = txtItiranNum
                        ' Null and zero values both display as "0".
                        txtItiranNum.AlternateText.DisplayNull.Text = "0"
                        txtItiranNum.AlternateText.DisplayZero.Text = "0"
                        txtItiranNum.AlternateText.Null.Text = "0"
                        txtItiranNum.AlternateText.Zero.Text = "0"

                    Case "FB_NYUKIN_TESURYO_MIN", "FB_NYUKIN_TESURYO_MAX"
                        txtItiranNum.ContentAlignment = ContentAlignment.MiddleLeft
                        ' The lower bound here is 1, while SCRAP_JUR_GENTANKA allows 0.
                        txtItiranNum.MinValue = 1                                       '2006/02/14 追加
                        txtItiranNum.MaxValue = 9999999999                              '2006/02/14 追加
                        txtItiranNum.ImeMode = ImeMode.Disable
                        txtItiranNum.SideButtons.Clear()                                '2006/02/14 追加
                        m_curEditor = txtItiranNum
                        txtItiranNum.AlternateText.DisplayNull.Text = "0"               '2006/02/14 追加
                        txtItiranNum.AlternateText.DisplayZero.Text = "0"               '2006/02/14 追加
                        txtItiranNum.AlternateText.Null.Text = "0"                      '2006/02/14 追加
                        txtItiranNum.AlternateText.Zero.Text = "0"                      '2006/02/14 追加

                    Case "SCRAP_JUR_GENTANKA"
                        txtItiranNum.ContentAlignment = ContentAlignment.MiddleRight
                        txtItiranNum.MinValue = 0
                        txtItiranNum.MaxValue = 999999999
                        txtItiranNum.ImeMode = ImeMode.Disable
                        txtItiranNum.SideButtons.Clear()

                        ' The decimal places follow gKetaTANKA_SYOSU_DISP for both input and
                        ' display. ReadOnly is set explicitly because the shared control keeps
                        ' whatever state it was last given.
                        txtItiranNum.SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")   '2016/08/11 ADD START
                        txtItiranNum.SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")  '2016/08/11 ADD END
                        txtItiranNum.ReadOnly = False
                        m_curEditor = txtItiranNum
                        txtItiranNum.AlternateText.DisplayNull.Text = "0"
                        txtItiranNum.AlternateText.DisplayZero.Text = "0"
                        txtItiranNum.AlternateText.Null.Text = "0"
                        txtItiranNum.AlternateText.Zero.Text = "0"

                    Case Else
                        ' Any item name not listed above falls back to a combo whose list is built
                        ' for this row.
                        Call SetItiranCboList(l_ItemName, m_curRow)
                        m_curEditor = cboItiranCombo
                End Select
            End If
        End If
    End Sub

    '********************************************************************************
    'エディタ非表示
    'Argument  : PI_SpdFocus Spreadへフォーカス移動
    'Return    : なし
    '********************************************************************************
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim ErrMsg As String = ""

        Try
            ' With no editor open the method does nothing, so repeated calls after the first have
            ' no effect.
            If m_curEditor Is Nothing Then Exit Try

            ' The value is committed before the control is hidden. This includes the scroll-out
            ' close from ResizeEditor.
            Call CellUpdateFromEditor()

            ' Focus leaves the control before Hide, so focus lands on spdMain whatever PI_SpdFocus
            ' is.
            Me.ActiveControl = spdMain
            m_curEditor.Hide()
            If PI_SpdFocus Then
                Me.ActiveControl = spdMain
            End If
            ' If anything above throws, the reference stays set and the same editor remains
            ' current.
            m_curEditor = Nothing

        Catch objException As System.Exception
            Dim objStackTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            ErrMsg = objException.Message & vbCrLf & vbCrLf & _
                     objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                     objStackFrame.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                Call MessageBox.Show(ErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '********************************************************************************
    'エディタよりセル更新
    'Argument  : なし
    'Return    : なし
    '********************************************************************************
    Private Sub CellUpdateFromEditor()
        Dim ErrMsg As String = ""

        Try
            If m_curEditor Is Nothing Then Exit Try
            ' Moving focus to txtDummy and back makes the editor lose and regain focus, so its
            ' leave handling runs before its Text is read.
            Me.ActiveControl = txtDummy

            Me.ActiveControl = m_curEditor

            With spdMain.ActiveSheet
                '更新前更新後共通
                If TypeOf m_curEditor Is Ctl_GcColorCombo Then
                    Dim W_CBOEdit As Ctl_GcColorCombo = CType(m_curEditor, Ctl_GcColorCombo)
                    ' With no item selected, SelectedItem is Nothing, and columns 3 and 4 both
                    ' keep their old values.
                    If W_CBOEdit.SelectedItem IsNot Nothing Then
                        .Cells(m_curRow, 3).Text = Trim(m_curEditor.Text)
                        .Cells(m_curRow, 4).Text = W_CBOEdit.SelectedItem.Tag
                    End If
                ElseIf TypeOf m_curEditor Is Ctl_GcColorDate Then
                    ' Com06_DayFmt formats the trimmed digits for display, while column 4 keeps
                    ' them as typed.
                    .Cells(m_curRow, 3).Text = Com06_DayFmt(Trim(m_curEditor.Text))
                    .Cells(m_curRow, 4).Text = Trim(m_curEditor.Text)
                Else
                    .Cells(m_curRow, 3).Text = Trim(m_curEditor.Text)
                    .Cells(m_curRow, 4).Text = Trim(m_curEditor.Text)
                End If

                '更新行色変え・処理区分セット
                If .Cells(m_curRow, 2).Text <> .Cells(m_curRow, 4).Text Then
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow
                End If
            End With

        Catch objException As System.Exception
            Dim objStackTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            ErrMsg = objException.Message & vbCrLf & vbCrLf & _
                     objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                     objStackFrame.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                Call MessageBox.Show(ErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
