' Runs the in-place editors that float over the detail spreadsheet of the order input form, where
' each record spans m_SpdInfo.DanSuu rows. SetEditor looks up the field type of the current cell
' and, if the cell is editable, picks and configures one of the shared editor controls into
' m_curEditor. EditorUpdateFromCell then loads the cell's value, or a related field of the same
' record, into that editor. ResizeEditor lays it over the cell, and HideEditor writes it back and
' drops it. The form state m_curRow, m_curCol, m_SpdInfo and m_curEditor is shared by all four,
' and the last three exit early unless SetEditor has first left an editor in m_curEditor.
Imports FarPoint.Win
Imports GrapeCity

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region "変数"

    '各マスターデータ

#End Region

#Region "スプレッド編集制御関数群"

    ''' <summary>
    ''' Chooses the editor for the cell at m_curRow/m_curCol from its field type, sets its length,
    ''' format, IME, range and side button, and stores it in m_curEditor. If the cell is not
    ''' editable, or its type has no case, m_curEditor stays Nothing.
    ''' </summary>
    Private Sub SetEditor()

        Dim wErrMsg As String = ""

        Dim wCol As Integer
        Dim wSpdTp As Integer
        Dim wEnable As Boolean = False

        Try

            ' Cleared first so an early exit, a disabled cell or an unmatched field type never
            ' leaves the previous cell's editor active.
            m_curEditor = Nothing

            ' A negative row or column means there is no current cell, so no editor is chosen.
            If m_curRow < 0 OrElse m_curCol < 0 Then Exit Sub

            ' Maps the physical row and column to the logical field type in wSpdTp. Every case
            ' below is keyed on that value.
            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, wSpdTp, wCol)

            ' Every case needs this flag to be True before it assigns an editor. Locked cells fall
            ' through with m_curEditor still Nothing.
            wEnable = SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol)

            ' Rounds down to the first row of the record block, e.g. DanSuu 3 and m_curRow 7 give
            ' 7 - 1 = 6. The other fields of the same record are then addressed as w_row plus
            ' their Dan offset.
            Dim w_row As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            'キーとなる列

            Dim w_DenkuTainoKey As String = ""
            ' Reads field 47 of the current record. Its value later decides whether the name field
            ' gets a side button.
            w_DenkuTainoKey = SpdComm.GetCellValue_String(spd1_Main, w_row + m_SpdInfo.Fld(47).Dan, m_SpdInfo.Fld(47).Retu)


            ' txtEditorStr_Nm, txtEditorStr_Cd and txtEditorNum are each shared by several field
            ' types. Each case therefore re-sets the properties it depends on, because settings
            ' from the previously edited field stay on the control.
            Select Case wSpdTp
                Case 2
                    '伝区

                    If wEnable Then m_curEditor = cboEditor_Denku

                Case 3
                    '出荷区分

                    If wEnable Then m_curEditor = cboEditor_Syukka

                Case 4
                    '得意先コード

                    If wEnable Then
                        With txtEditorStr_Cd
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False

                            ' Suggest-style autocomplete is only turned on when the custom source
                            ' holds entries. With an empty source the current mode is left as it
                            ' is.
                            If .AutoCompleteCustomSource.Count <> 0 Then
                                .AutoCompleteMode = AutoCompleteMode.Suggest
                                .AutoCompleteSource = AutoCompleteSource.CustomSource
                            End If
                        End With

                        m_curEditor = txtEditorStr_Cd

                    End If

                Case 5
                    '得意先名称１

                    If wEnable Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            ' The side button on the first name field is only shown when the
                            ' record's field 47 holds "490". For every other value it is hidden.
                            If w_DenkuTainoKey = "490" Then
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            Else
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            End If
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm

                    End If

                Case 6
                    '得意先名称２

                    If wEnable Then
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm

                    End If

                Case 22
                    '工場コード

                    If wEnable AndAlso m_SpdInfo.Fld(22).IsYuko AndAlso m_SpdInfo.Fld(22).IsDisp Then
                        ' Besides being editable, the cell needs field 22 flagged IsYuko and
                        ' IsDisp in the layout info, or no editor is assigned.
                        With txtEditorStr_Nm
                            .MaxLength = 4
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            ' Only this case sets SideButtons(0).Enabled explicitly. The other
                            ' cases only change its visibility.
                            .SideButtons(0).Enabled = True
                        End With

                        m_curEditor = txtEditorStr_Nm

                    End If

                Case 24
                    '生年月日

                    If wEnable Then m_curEditor = txtEditorYmd

                Case 20
                    '数量

                    If wEnable Then
                        With txtEditorNum

                            ' Allows -9999999 to 9999999. The first SetInputFields argument, 7,
                            ' matches the seven integer digits of that limit, and the decimal
                            ' places come from the shared setting gKetaSUR_SYOSU_DISP.
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D
                            ' The input and display decimal counts use the same global, so the
                            ' digits typed are the digits shown, with a comma grouping separator.
                            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")

                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorNum

                    End If

                Case 28
                    '単位

                    If wEnable Then m_curEditor = cboEditor_Tani

                Case 21
                    '住居数

                    If wEnable Then
                        With txtEditorNum

                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D
                            ' Same shape as quantity, but the decimals come from
                            ' gKetaJUR_SYOSU_DISP.
                            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")

                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorNum

                    End If

                Case 30
                    '長さ

                    If wEnable Then
                        With txtEditorNum

                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D
                            ' Length uses its own decimal setting gKetaNAGASA_SYOSU_DISP with the
                            ' same seven-digit range.
                            .SetInputFields(7, gKetaNAGASA_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaNAGASA_SYOSU_DISP, ",")

                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorNum

                    End If

                Case 26
                    '規格１

                    If wEnable Then
                        With txtEditorStr_Nm
                            ' A single centered character with format "A", no spaces and IME
                            ' disabled.
                            .MaxLength = 1
                            .ContentAlignment = ContentAlignment.MiddleCenter
                            .Format = "A"
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm

                    End If

                Case 32
                    '通常単価
                    If wEnable Then
                        With txtEditorNum

                            ' Unit prices allow nine integer digits, matching the first
                            ' SetInputFields argument 9, with decimals from gKetaTANKA_SYOSU_DISP.
                            .orgMinValue = -999999999D
                            .orgMaxValue = 999999999D
                            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")

                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorNum

                    End If

                Case 33
                    '通常金額
                    If wEnable Then
                        With txtEditorNum

                            .orgMinValue = -999999999D
                            ' The amount accepts a ten-digit maximum of 9999999999 with zero
                            ' decimal places. The minimum here is the nine-digit -999999999.
                            .orgMaxValue = 9999999999D
                            .SetInputFields(10, 0, "")
                            .SetDisplayFields(0, ",")

                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorNum

                    End If

                Case 27
                    '規格２

                    If wEnable Then
                        With txtEditorStr_Nm
                            .MaxLength = 1
                            .ContentAlignment = ContentAlignment.MiddleCenter
                            .Format = "A"
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm

                    End If

                Case 34
                    '歩引単価
                    If wEnable Then
                        With txtEditorNum

                            .orgMinValue = -999999999D
                            .orgMaxValue = 999999999D
                            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")

                            ' Discount unit price is the only numeric field in this method whose
                            ' side button is shown.
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorNum

                    End If

                Case 35
                    '歩引金額
                    If wEnable Then
                        With txtEditorNum

                            .orgMinValue = -999999999D
                            .orgMaxValue = 9999999999D
                            .SetInputFields(10, 0, "")
                            .SetDisplayFields(0, ",")

                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorNum

                    End If

                Case 36
                    '荷印

                    If wEnable Then
                        ' Same free-text setup as the first name field but with no side button,
                        ' whatever the record key holds.
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm
                    End If

                Case 37
                    '商品コード

                    If wEnable Then
                        With txtEditorStr_Cd
                            ' Product codes are limited to 14 characters and use the same code
                            ' character set as the customer code.
                            .MaxLength = 14
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = gusrEditerCharSet_MstCd.ImeMode

                            If wEnable Then
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                                .ReadOnly = False
                            Else
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                .ReadOnly = True
                            End If

                            ' Autocomplete is switched off explicitly because txtEditorStr_Cd is
                            ' shared with the customer code case, which may have left Suggest mode
                            ' on.
                            .AutoCompleteMode = AutoCompleteMode.None

                        End With

                        m_curEditor = txtEditorStr_Cd

                    End If

                Case 39
                    '品種

                    If wEnable Then m_curEditor = cboEditor_Hinsyu

                ' Remaining field types are handled by a nested Select on the same wSpdTp. A type
                ' matched by neither Select leaves m_curEditor as Nothing.
                Case Else

                    Select Case wSpdTp
                        Case 1
                            '行区分

                            If wEnable Then
                                With txtEditorStr_Nm
                                    ' Row division is one centered character restricted by format
                                    ' "9".
                                    .MaxLength = 1
                                    .ContentAlignment = ContentAlignment.MiddleCenter
                                    .Format = "9"
                                    .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                                    .ImeMode = ImeMode.Disable
                                    .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                    .ReadOnly = False
                                End With

                                m_curEditor = txtEditorStr_Nm

                            End If

                        Case 19
                            '個数

                            If wEnable Then
                                With txtEditorNum

                                    ' A zero minimum keeps the piece count from going negative.
                                    ' The 6 and 6 arguments match the six integer and six decimal
                                    ' digits of 999999.999999.
                                    .orgMinValue = 0
                                    .orgMaxValue = 999999.999999D
                                    .SetInputFields(6, 6, "")
                                    .SetDisplayFields(6, ",")

                                    .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                    .ReadOnly = False
                                End With

                                m_curEditor = txtEditorNum

                            End If

                        ' Four price columns share one setup: 0 to 999999.99, with six integer and
                        ' two decimal digits as SetInputFields(6, 2) states.
                        Case 7, 10, 13, 16
                            '単価

                            If wEnable Then
                                With txtEditorNum

                                    .orgMinValue = 0
                                    .orgMaxValue = 999999.99D
                                    .SetInputFields(6, 2, "")
                                    .SetDisplayFields(2, ",")

                                    .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                    .ReadOnly = False
                                End With

                                m_curEditor = txtEditorNum

                            End If

                        Case 8, 9, 11, 12, 14, 15, 17, 18
                            '錠数、枚数

                            If wEnable Then
                                With txtEditorNum

                                    .orgMinValue = 0
                                    ' Tablet and sheet counts allow 0 to 9.999, which is one
                                    ' integer digit and three decimals, matching SetInputFields(1,
                                    ' 3).
                                    .orgMaxValue = 9.999D
                                    .SetInputFields(1, 3, "")
                                    .SetDisplayFields(3, ",")

                                    .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                    .ReadOnly = False
                                End With

                                m_curEditor = txtEditorNum

                            End If

                        Case 40
                            '課税

                            If wEnable Then m_curEditor = cboEditor_Kazei

                    End Select

            End Select

            '------------
            '入力補助機能
            '------------
            If m_curEditor Is txtEditorStr_Cd OrElse m_curEditor Is txtEditorStr_Nm Then
                ' Only the two text editors reach this point. A drop-down is allowed whenever the
                ' case above made the side button visible. When the button is hidden, AllowDrop is
                ' not touched here.
                With CType(m_curEditor, Ctl_GcColorText)
                    If .SideButtons.Count > 0 Then
                        If .SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                            .DropDown.AllowDrop = True
                        End If
                    End If
                End With

            End If

            If m_curEditor IsNot Nothing Then
                ' Tag records the field type on the chosen control itself, so code holding only
                ' the editor can read which field it serves.
                m_curEditor.Tag = wSpdTp
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names SetEditor and its
            ' class after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' The message box is shown from Finally only when the Catch filled wErrMsg. A normal
            ' run shows nothing.
            If wErrMsg <> "" Then

                Dim dMsg As String = wErrMsg
                System.Windows.Forms.MessageBox.Show(dMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If


        End Try

    End Sub

    ''' <summary>
    ''' Copies the current cell's value, or a related value from the same record, into m_curEditor
    ''' and clears its Modified flag. It does nothing if no editor was chosen, so it relies on
    ''' SetEditor having run for the same cell.
    ''' </summary>
    Private Sub EditorUpdateFromCell()

        Dim wErrMsg As String = ""

        Dim wCol As Integer
        Dim wSpdTp As Integer
        Dim wIdx As Integer
        Dim wIntValue As Integer
        Dim wStr1 As String
        Dim wDecimalValue As Decimal
        Dim wSign As GrapeCity.Win.Editors.ValueSignControl = GrapeCity.Win.Editors.ValueSignControl.None

        Try

            If m_curEditor Is Nothing Then Exit Sub

            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, wSpdTp, wCol)

            Dim w_DenkuKey As String = ""    '区分コード

            ' Same record-start calculation as in SetEditor. Fields 47, 54, 56, 58 and 48 are all
            ' read relative to it.
            Dim w_row As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            'キーとなる列

            w_DenkuKey = SpdComm.GetCellValue_String(spd1_Main, w_row + m_SpdInfo.Fld(47).Dan, m_SpdInfo.Fld(47).Retu)

            ' wIdx is the position of the record's field 47 key in m_DenkuJyu. It selects the sign
            ' rules below and becomes the SelectedIndex of the field-type-2 combo.
            wIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, w_DenkuKey)

            ' Dispatch uses the runtime class name of the editor, so these strings must match the
            ' control class names exactly.
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    With CType(m_curEditor, Ctl_GcColorText)

                        ' For the product code field, the editor shows field 56 of the same record
                        ' instead of the text in the clicked cell.
                        If wSpdTp = 37 Then
                            Dim returnitem As SpdComm2.gtypSpdFldInfo = m_SpdInfo.Fld(56)

                            .Text = SpdComm.GetCellValue_String(spd1_Main, w_row + returnitem.Dan, returnitem.Retu)

                        Else
                            .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        End If

                        ' Resetting Modified after loading means only later user input counts as a
                        ' change.
                        .Modified = False

                    End With

                Case "Ctl_GcColorNum"
                    ' Every numeric editor reads the decimal value of the current cell itself.
                    ' Only the sign setting differs by field type.
                    wDecimalValue = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)
                    Select Case wSpdTp
                        Case 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19
                            ' For the piece, price and count fields, a value of zero or more gets
                            ' the Plus sign. A negative value leaves the sign at None.
                            If wDecimalValue >= 0 Then
                                wSign = GrapeCity.Win.Editors.ValueSignControl.Plus
                            End If

                        Case 20, 21, 30
                            ' Quantity, dwelling count and length show Minus only when the row
                            ' type's SUR_FUGO is -1 and the value is not positive. For example,
                            ' SUR_FUGO -1 with 0 gives Minus, while SUR_FUGO -1 with 5 gives None.
                            If m_DenkuJyu(wIdx).SUR_FUGO = -1 AndAlso wDecimalValue <= 0 Then
                                wSign = GrapeCity.Win.Editors.ValueSignControl.Minus
                            Else
                                wSign = GrapeCity.Win.Editors.ValueSignControl.None
                            End If

                        Case 32, 34
                            ' Unit prices follow the same rule but use TANKA_FUGO.
                            If m_DenkuJyu(wIdx).TANKA_FUGO = -1 AndAlso wDecimalValue <= 0 Then
                                wSign = GrapeCity.Win.Editors.ValueSignControl.Minus
                            Else
                                wSign = GrapeCity.Win.Editors.ValueSignControl.None
                            End If

                        Case 33, 35
                            Dim wFugo As Integer
                            ' Amount signs combine the quantity and price signs. For example,
                            ' SUR_FUGO -1 times TANKA_FUGO 1 gives -1, so a value of 0 or below
                            ' shows Minus. If either sign is 0, the product is 0 and KNG_FUGO
                            ' decides instead.
                            wFugo = m_DenkuJyu(wIdx).SUR_FUGO * m_DenkuJyu(wIdx).TANKA_FUGO
                            If wFugo = 0 Then
                                wFugo = m_DenkuJyu(wIdx).KNG_FUGO
                            End If
                            If wFugo = -1 AndAlso wDecimalValue <= 0 Then
                                wSign = GrapeCity.Win.Editors.ValueSignControl.Minus
                            Else
                                wSign = GrapeCity.Win.Editors.ValueSignControl.None
                            End If

                    End Select

                    ' The sign is assigned before the value, and Modified is cleared last so the
                    ' load itself does not count as an edit.
                    With CType(m_curEditor, Ctl_GcColorNum)
                        .ValueSign = wSign
                        .Value = wDecimalValue
                        .Modified = False
                    End With

                Case "Ctl_GcColorDate"
                    With CType(m_curEditor, Ctl_GcColorDate)
                        ' The date editor takes its text from the date value of the cell.
                        .Text = SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                        .Modified = False

                    End With

                Case "Ctl_GcColorCombo"
                    Select Case wSpdTp
                        Case 2

                            ' The field-type-2 combo is positioned by the m_DenkuJyu index of the
                            ' record key, so its items must be in the same order as m_DenkuJyu.
                            wIntValue = wIdx
                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = wIntValue
                                .Modified = False
                            End With

                        Case 3

                            ' The shipping division combo reads the stored number from field 58,
                            ' not from the clicked cell. A stored 1 becomes index 0, 2 becomes 1,
                            ' and so on.
                            wIntValue = SpdComm.GetCellValue_Integer(spd1_Main, w_row + m_SpdInfo.Fld(58).Dan, m_SpdInfo.Fld(58).Retu)

                            '1BASED ==> 0BASED
                            wIntValue = wIntValue - 1

                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = wIntValue
                                .Modified = False
                            End With

                        Case 28

                            With CType(m_curEditor, Ctl_GcColorCombo)
                                ' The unit combo is set by text, so the cell's string selects the
                                ' matching entry.
                                .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                                .Modified = False
                            End With

                        Case 39

                            wStr1 = SpdComm.GetCellValue_String(spd1_Main, w_row + m_SpdInfo.Fld(54).Dan, m_SpdInfo.Fld(54).Retu)

                            ' The variety combo index comes from looking up field 54 of the record
                            ' in m_Hinsyu.
                            wIntValue = FK07.FK07_GetHinsyuIdx(m_Hinsyu, wStr1)

                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = wIntValue
                                .Modified = False
                            End With

                        Case 40

                            wStr1 = SpdComm.GetCellValue_String(spd1_Main, w_row + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu)

                            ' The tax combo index comes from looking up field 48 of the record in
                            ' m_KazeiUri.
                            wIntValue = FK07.FK07_GetKazeiIdx(m_KazeiUri, wStr1)

                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = wIntValue
                                .Modified = False
                            End With

                    End Select


            End Select

            ' These three helpers are re-initialised after every load, whatever the editor type.
            m_MeisaiInput_Hin.Initialize()

            m_MeisaiInput_Souko.Initialize()

            m_MeisaiInput_Sirsk.Initialize()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If wErrMsg <> "" Then

                System.Windows.Forms.MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If


        End Try

    End Sub

    ''' <summary>
    ''' Places m_curEditor inside the current cell's rectangle as reported for DetailSpread. It does
    ''' nothing when no editor is active.
    ''' </summary>
    Private Sub ResizeEditor()
        Dim wRect As New Rectangle

        If m_curEditor Is Nothing Then Exit Sub

        wRect = SpdComm.GetCellRectangle(DetailSpread, spd1_Main, m_curRow, m_curCol)

        With m_curEditor
            ' Leaves a 2-pixel margin on every side. A 100x20 cell at (50,30) gives a 96x16 editor
            ' at (52,32).
            .Width = wRect.Width - 4
            .Height = wRect.Height - 4
            .Left = wRect.Left + 2
            .Top = wRect.Top + 2
        End With
    End Sub

    ''' <summary>
    ''' Commits the editor back to the cell, hides it and clears m_curEditor. When PI_SpdFocus is
    ''' False, focus is not moved back to the spreadsheet.
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim wErrMsg As String = ""

        Try
            If m_curEditor Is Nothing Then Exit Sub

            '-------------------------------
            ' エディタの内容をセルに設定
            '-------------------------------
            Call CellUpdateFromEditor(Nothing)

            ' The write-back above runs while m_curEditor is still set. If it throws, the Catch
            ' skips the rest, so the editor stays visible and m_curEditor keeps its value.
            m_curEditor.Hide()
            If PI_SpdFocus Then DetailSpread.Focus()
            ' Clearing the reference makes later calls to EditorUpdateFromCell, ResizeEditor and
            ' HideEditor exit at once until SetEditor picks a new editor.
            m_curEditor = Nothing

        Catch ex As Exception
            ' Same error reporting as the other methods: the exception text plus this method's
            ' class and name, shown in a message box from Finally.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If wErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
