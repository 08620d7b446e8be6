' Places one shared floating editor control over the currently selected cell of the spreadsheet
' `spd1_Main` and keeps that editor in step with the cell. `SetEditor` picks and configures a
' text, numeric or combo editor from the field index of the cell, and stores it in `m_curEditor`.
' `EditorUpdateFromCell` then loads the cell's value into that editor, and `ResizeEditor` lays it
' over the cell. `HideEditor` writes the value back through `CellUpdateFromEditor`, hides the
' editor and clears `m_curEditor`, so the other methods do nothing until `SetEditor` runs again.
' Errors are caught per method and shown in a message box titled `C_GAMEN_NAME`.
Option Explicit On

Imports FarPoint.Win
Imports System.Drawing
Imports Microsoft.Win32
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    '-----------------
    'SPD情報
    '-----------------

    '----------------------
    '商品選択ポップアップ
    '----------------------
    '----------------
    '伝票入力部
    '----------------

    Private Sub SetEditor()
        ' Stays empty unless the Catch block fills it, so the Finally block shows a dialog only
        ' when an exception occurred; an early Return passes through Finally silently.
        Dim strMsg As String = ""
        Try
            Dim fldIdx As Integer
            Dim danIdx As Integer
            Dim BlnEditable As Boolean

            ' Cleared first so that a non-editable cell, an unmatched field index or an early
            ' return all leave no editor, and the later methods return at once.
            m_curEditor = Nothing

            ' You must be on a valid cell to show the control requested.
            If m_curRow < 0 OrElse m_curCol < 0 Then
                Return
            End If
            ' Obtains the field index that drives the Select below, and `danIdx`, which is used
            ' further down as a row base for reading sibling fields of the same record.
            GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, fldIdx, danIdx)

            ' `BlnEditable` gates every case, so a locked cell never gets an editor even when its
            ' field index matches.
            BlnEditable = GetCellState_Editable(spd1_Main, m_curRow, m_curCol)

            'データ入力不可の場合は表示しない
            Select Case fldIdx
                Case 3
                    If BlnEditable = True Then
                        'サイドボタン：可視
                        'マスク文字あり
                        With txtEditorStr_Cd
                            ' `txtEditorStr_Cd` and `txtEditorStr_Nm` are shared by several
                            ' fields, so each case sets every property it relies on; any property
                            ' a case leaves unset keeps the value from the previous field that
                            ' used the control.
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.None
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways 'サイドボタンを表示する
                            .ReadOnly = False
                            ' Autocomplete is switched on only when the custom source holds
                            ' entries; otherwise the mode from the previous use remains, which is
                            ' why case 1 sets it to None explicitly.
                            If .AutoCompleteCustomSource.Count <> 0 Then
                                .AutoCompleteMode = Windows.Forms.AutoCompleteMode.Suggest
                                .AutoCompleteSource = Windows.Forms.AutoCompleteSource.CustomSource
                            End If

                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If
                Case 4
                    If BlnEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 42
                    If BlnEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 5, 18, 30
                    Dim genmLotFl As FKDef.genmLotFl
                    ' Reads the lot flag from field 63 in the same record (row `danIdx` plus that
                    ' field's row offset) before the editability check, so this read happens even
                    ' for locked cells.
                    genmLotFl = CType(GetCellValue_Integer(spd1_Main, danIdx + m_SpdInfo.Fld(63).Dan, m_SpdInfo.Fld(63).Retu), FKDef.genmLotFl)

                    ' Fields 5, 18 and 30 are all gated on field 18 being active and displayed,
                    ' not on their own field settings.
                    If BlnEditable = True AndAlso m_SpdInfo.Fld(18).IsYuko AndAlso m_SpdInfo.Fld(18).IsDisp Then
                        With txtEditorStr_Nm
                            .MaxLength = 4
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.None
                            .Format = ""
                            .ImeMode = ImeMode.Disable
                            If genmLotFl = FKDef.genmLotFl.LOT AndAlso BlnEditable = False Then
                                'ロット管理が"有"の場合、ボタンは非表示
                                .SideButtons(0).Visible = ButtonVisibility.NotShown
                            Else
                                .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            End If
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 1
                    If BlnEditable = True AndAlso
                       m_SpdInfo.Fld(1).IsYuko AndAlso
                       m_SpdInfo.Fld(1).IsDisp Then

                        With txtEditorStr_Cd
                            .MaxLength = 12
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.Narrow
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways 'サイドボタンを表示する
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                            .AutoCompleteMode = Windows.Forms.AutoCompleteMode.None
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If
                Case 12
                    If BlnEditable = True Then
                        With txtEditorNum
                            ' The seven input digits with no decimals match the ±9999999 limits.
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D
                            .SetInputFields(7, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 13, 25, 37
                    If BlnEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D
                            ' The decimal places come from the global `gKetaSUR_SYOSU_DISP`, so
                            ' input and display precision follow that setting while the integer
                            ' part stays at seven digits.
                            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 45

                    'コンボボックスは自動で動くので、何もしない
                    If BlnEditable = True Then
                        ' No properties are set on the combo; it only becomes the current editor.
                        m_curEditor = cboEditor_Tani
                    End If
                Case 14, 26, 38
                    If BlnEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D
                            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 15, 27, 39
                    If BlnEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 1
                            .ContentAlignment = ContentAlignment.MiddleCenter
                            .Format = "A"
                            .AllowSpace = AllowSpace.None
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 16, 28, 40
                    If BlnEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -999999999D
                            .orgMaxValue = 999999999D
                            ' Nine integer digits match the ±999999999 bounds; the decimals follow
                            ' `gKetaTANKA_SYOSU_DISP`. This is the only numeric case that shows
                            ' the side button.
                            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 17, 29, 41
                    If BlnEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -999999999D
                            .orgMaxValue = 9999999999D
                            .SetInputFields(10, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 43
                    If BlnEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 44
                    If BlnEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways 'サイドボタンを表示する
                            ' Read-only while the side button is shown and enabled, so the value
                            ' can be changed through the button but not typed. The other
                            ' `txtEditorStr_Nm` cases reset `ReadOnly` to False.
                            .ReadOnly = True
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case 46
                    'コンボボックスは自動で動くので、何もしない
                    If BlnEditable = True Then
                        m_curEditor = cboEditor_Hinsyu
                    End If

                Case 7, 8, 9, 10,
                20, 21, 22, 23,
                32, 33, 34, 35

                    If BlnEditable = True Then
                        With txtEditorNum
                            .orgMinValue = 0D              'ゼロ
                            .orgMaxValue = 999999.99D      '999999.99
                            ' Six integer and two decimal digits line up with the 0 to 999999.99
                            ' range, so negative input is excluded here.
                            .SetInputFields(6, 2, "")
                            .SetDisplayFields(2, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case 11, 24, 36
                    If BlnEditable = True Then
                        With txtEditorNum
                            .orgMinValue = 0D                 'ゼロ
                            .orgMaxValue = 999999.999999D     '999999.999999
                            ' Six integer and six decimal digits match the 0 to 999999.999999
                            ' maximum.
                            .SetInputFields(6, 6, "")
                            .SetDisplayFields(6, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
            End Select

            ' Only the two text editors with a visible side button get dropping enabled.
            ' `AllowDrop` is never set back to False here, so it stays True on later uses of the
            ' same control.
            If (m_curEditor Is txtEditorStr_Cd OrElse m_curEditor Is txtEditorStr_Nm) Then
                If CType(m_curEditor, Ctl_GcColorText).SideButtons.Count > 0 Then
                    If CType(m_curEditor, Ctl_GcColorText).SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                        'ドロップダウンがあるコントロール（コード、名称）
                        CType(m_curEditor, Ctl_GcColorText).DropDown.AllowDrop = True
                    End If
                End If
            End If

            'スプレッドの列情報をTagに保存
            If m_curEditor IsNot Nothing Then
                ' Records the field index on the control itself, so it is available wherever only
                ' the editor is at hand.
                m_curEditor.Tag = fldIdx
            End If

        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is the current method, so the message carries
            ' the exception text, the declaring type and this method's name.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current cell's value into the editor chosen by `SetEditor`, so it must run after
    ''' `SetEditor` has set `m_curEditor`. After a successful load it also reinitializes the item,
    ''' stock, lot and supplier detail-input state holders. An exception skips those resets and is
    ''' shown in the dialog instead.
    ''' </summary>
    Private Sub EditorUpdateFromCell()
        Dim strMsg As String = ""
        Dim fldIdx As Integer
        Dim danIdx As Integer
        Dim intIdx As Integer

        Dim strVal As String

        Dim decVal As Decimal
        ' Defaults to allowing both signs; only the numeric branches below narrow it.
        Dim ValueSign As Editors.ValueSignControl = GrapeCity.Win.Editors.ValueSignControl.Both

        Try
            If m_curEditor Is Nothing Then
                Return
            End If

            If m_curRow < 0 Then
                Return
            End If

            ' The field index is read again from the grid rather than from the editor's Tag, so
            ' both stay tied to `m_curRow` and `m_curCol`.
            GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, fldIdx, danIdx)

            ' `TypeName` returns the runtime class name, so each branch matches only that exact
            ' editor class.
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    With CType(m_curEditor, Ctl_GcColorText)
                        .Text = GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With
                Case "Ctl_GcColorNum"
                    decVal = GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)
                    Select Case fldIdx
                        Case 7, 8, 9, 10, 11,
                        20, 21, 22, 23, 24,
                        32, 33, 34, 35, 36

                            ' A non-negative cell value limits the editor to positive input, while
                            ' a negative value keeps Both. For example, a cell holding -5 leaves
                            ' the sign unrestricted, and 0 or 12.5 makes it Positive. Field
                            ' indexes outside these lists also keep Both.
                            If decVal >= 0 Then
                                ValueSign = ValueSignControl.Positive
                            End If

                        Case 12, 13, 14, 25, 26, 37, 38

                            If decVal >= 0 Then
                                ValueSign = ValueSignControl.Positive
                            End If

                        Case 16, 28, 40
                            If decVal >= 0 Then
                                ValueSign = ValueSignControl.Positive
                            End If

                        Case 17, 29, 41
                            If decVal >= 0 Then
                                ValueSign = ValueSignControl.Positive
                            End If

                    End Select
                    With CType(m_curEditor, Ctl_GcColorNum)
                        ' The sign mode is set before the value, so a negative value is assigned
                        ' only while negatives are still allowed.
                        .ValueSign = ValueSign
                        .Value = decVal
                        ' Resetting `Modified` after loading marks the freshly loaded value as
                        ' unchanged.
                        .Modified = False
                    End With
                Case "Ctl_GcColorDate"
                    With CType(m_curEditor, Ctl_GcColorDate)
                        .Text = GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With
                Case "Ctl_GcColorCombo"
                    Select Case fldIdx
                        Case 45
                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .Text = GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                                .Modified = False
                            End With
                        Case 46
                            ' The combo for field 46 is not loaded from the current cell's text.
                            ' Its index comes from the field 49 value in the same record, looked
                            ' up in `m_Hinsyu`.
                            strVal = GetCellValue_String(spd1_Main, danIdx + m_SpdInfo.Fld(49).Dan, m_SpdInfo.Fld(49).Retu)

                            intIdx = FK07_GetHinsyuIdx(m_Hinsyu, strVal)
                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = intIdx
                                .Modified = False
                            End With
                    End Select

            End Select

            '品目情報
            m_MeisaiInput_Hin.Initialize()

            '在庫
            m_MeisaiInput_Souko.Initialize()

            '選択画面用ロット（品目がLOT管理の場合）
            m_MeisaiInput_LotNo.Initialize()

            'ロット用仕入先情報
            m_MeisaiInput_Sirsk.Initialize()

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Has no error handler of its own, so any exception from `GetCellRectangle` reaches the
    ''' caller.
    ''' </summary>
    Private Sub ResizeEditor()
        Dim rc As Rectangle

        '初期化
        rc = New Rectangle

        'エディターが作成されていない場合
        If m_curEditor Is Nothing Then
            Exit Sub
        End If

        ' The editor is inset by two pixels on every side of the cell rectangle. For example, a
        ' cell at (50, 30) sized 100×20 gives an editor at (52, 32) sized 96×16, which leaves the
        ' cell border visible.
        rc = GetCellRectangle(spd1, spd1_Main, m_curRow, m_curCol)

        With m_curEditor
            .Width = rc.Width - 4
            .Height = rc.Height - 4
            .Left = rc.Left + 2
            .Top = rc.Top + 2
        End With

    End Sub

    ''' <summary>
    ''' `PI_SpdFocus` defaults to True. Passing False hides the editor without moving focus to the
    ''' grid, for callers that move focus elsewhere.
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim strMsg As String = ""

        Try
            If m_curEditor Is Nothing Then
                Return
            End If

            ' The value is written back before hiding, while `m_curEditor` still refers to the
            ' control. If this call throws, the remaining steps are skipped and `m_curEditor`
            ' stays set.
            CellUpdateFromEditor(Nothing)
            m_curEditor.Hide()

            'スプレッドフォーカスON
            If PI_SpdFocus Then
                spd1.Focus()
            End If

            ' Cleared last, so that `EditorUpdateFromCell`, `ResizeEditor` and a repeated
            ' `HideEditor` all return early until `SetEditor` picks a new editor.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
