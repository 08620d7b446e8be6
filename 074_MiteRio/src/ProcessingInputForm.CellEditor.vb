' Manages the in-place editors laid over the detail spread. Clicking a cell calls ShowEditor,
' which records the current row and column and lets SetEditor pick and configure one shared editor
' control for that field. EditorUpdateFromCell then copies the cell value into the editor, and
' ResizeEditor places it inside the cell before it is shown. HideEditor reverses this: it writes
' the editor back to the cell through CellUpdateFromEditor and clears m_curEditor. All of these
' share m_curRow, m_curCol and m_curEditor, so SetEditor must run before EditorUpdateFromCell and
' ResizeEditor. Helper routines also reset the Modified flags and drop permission of input
' controls nested in panels and group boxes, and re-enable the F5 button in two edit modes.
Option Explicit On

Imports MiteRio.SpdComm
Imports MiteRio.CommonConst
Imports MiteRio.SpdComm2
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

''' <summary>
''' 画面情報(ProcessingInputForm)
''' </summary>   
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "定数定義(Const)"
    ''画面名

#End Region

#Region "変数定義(Local)"

    '月売上処理画面の再現用  

#End Region
#Region "共通変数・列挙、FormLoad処理で使用し、Const値のみ設定する"
    ''' <summary>
    ''' 画面上のコントロールの変更フラグをクリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlModified(ByVal ParamArray PI_Container() As Control)

        Dim ctl As Control
        Dim i As Integer

        ' ParamArray lets callers pass several containers at once; the recursive call below passes
        ' a single nested container, so the outer loop then runs once.
        For i = 0 To PI_Container.Length - 1
            For Each ctl In PI_Container(i).Controls
                ' TypeName returns the runtime class name as a string, so a control is reset only
                ' when its class is exactly one of these names; a class derived from them would
                ' not match.
                Select Case TypeName(ctl)
                    Case "Ctl_GcColorText"
                        CType(ctl, Ctl_GcColorText).Modified = False
                    Case "Ctl_GcColorNum"
                        CType(ctl, Ctl_GcColorNum).Modified = False
                    Case "Ctl_GcColorDate"
                        CType(ctl, Ctl_GcColorDate).Modified = False
                    Case "Ctl_GcColorCombo"
                        CType(ctl, Ctl_GcColorCombo).Modified = False
                    Case "Ctl_GcCdBox"
                        CType(ctl, Ctl_GcCdBox).Modified = False
                    ' Only Panel and GroupBox are descended into; input controls inside any other
                    ' kind of container keep their Modified flag.
                    Case "Panel", "GroupBox"
                        If ctl.HasChildren Then
                            InitChildCtrlModified(ctl)
                        End If
                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' 画面上の検索可能なテキストのドロップを許可
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        Dim ctl As Control
        Dim i, j As Integer

        For i = 0 To PI_Container.Length - 1
            For Each ctl In PI_Container(i).Controls
                ' Unlike the routine above, TypeOf also matches derived classes, so any control
                ' built on Ctl_GcColorText is handled here.
                Select Case True
                    Case TypeOf ctl Is Ctl_GcColorText
                        ' Drop is enabled only when the control has at least one side button and
                        ' the first one is shown; the end of SetEditor applies the same rule to
                        ' the editor it has just chosen.
                        If CType(ctl, Ctl_GcColorText).SideButtons.Count > 0 Then
                            '検索利用ある場合はスルー
                            If CType(ctl, Ctl_GcColorText).SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                                CType(ctl, Ctl_GcColorText).DropDown.AllowDrop = True
                            End If
                        End If
                    ' Recursion reaches text boxes nested in panels and group boxes at any depth.
                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        If ctl.HasChildren Then
                            InitChildCtrlAllowDrop(ctl)
                        End If
                End Select
            Next
        Next

    End Sub

#End Region
#Region "同一ロジック(Common)"
    ''' <summary>
    ''' 普通モードに入った時<ビジネスロジック><Edit2またはQuickEditWithAutoUnloadのみ> 
    ''' </summary>
    Private Sub ChangeKosinBtnStateToCanUse()
        ' The F5 button is touched only in the Edit2 and QuickEditWithAutoUnload modes; in every
        ' other mode this method does nothing.
        If m_Mode = MyMode.Edit2 OrElse m_Mode = MyMode.QuickEditWithAutoUnload Then
            ' All three conditions must hold: the screen allows DB update, F5 is currently
            ' disabled, and m_Kengen.Edit is set; an already enabled button is left as it is.
            If m_GamenKyoka.DbKousin AndAlso btnF5.Enabled = False AndAlso m_Kengen.Edit = True Then
                SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
            End If
        End If
    End Sub
#End Region

#Region "ユーザー定義(User)"
    ''' <summary>
    ''' スプレッドのセルをクリックしたとき(および初期時)呼び出されます
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional ByVal PI_EditorFocus As Boolean = True, Optional ByVal PI_AutoSansyo As Boolean = False)
        ' Filled in Catch and shown in Finally; an Exit Sub inside Try still runs Finally, but
        ' errMsg stays empty, so no message appears.
        Dim errMsg As String = ""
        Try

            ' The current cell is stored first because SetEditor, EditorUpdateFromCell and
            ' ResizeEditor read m_curRow and m_curCol instead of taking parameters; m_curEditor is
            ' cleared so the previous cell's editor is never reused.
            m_curCol = PI_Col
            m_curRow = PI_Row
            m_curEditor = Nothing

            If PI_EditorFocus Then
                Call ShowSetumei("", PI_Row, PI_Col)
            End If

            ' A negative row or column means no cell; activation and scrolling are skipped, and
            ' SetEditor then leaves m_curEditor empty.
            If (m_curRow >= 0 AndAlso m_curCol >= 0) Then
                With Me.DetailSpread
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    ' The active cell is scrolled into view before ResizeEditor reads its
                    ' rectangle.
                    .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                End With
            End If

            ' SetEditor leaves m_curEditor as Nothing for non-editable cells and for field indexes
            ' it has no case for; in that case nothing is loaded or shown.
            SetEditor()
            If (m_curEditor Is Nothing) Then Exit Sub

            ' Loading runs after SetEditor has chosen and configured the control, so the number
            ' ranges and digit settings are already in place when the cell value is assigned.
            Call EditorUpdateFromCell()

            Call ResizeEditor()

            m_curEditor.Show()
            m_curEditor.BringToFront()

            If PI_EditorFocus Then
                m_curEditor.Focus()
            End If

            '自動単価参照(F4を擬似入力)
            If gkinoSIR_AUTO_TANKABOX Then
                ' IsNumeric guards the CInt conversion, since Tag is an Object.
                If IsNumeric(m_curEditor.Tag) Then
                    If CInt(m_curEditor.Tag) = 24 Then
                        If m_curEditor.Focused = True Then
                            If PI_AutoSansyo Then
                                Dim evt As New KeyEventArgs(System.Windows.Forms.Keys.F4)
                                Call txtEditorNum_KeyDown(Me.txtEditorNum, evt)
                            End If
                        End If
                    End If
                End If
            End If


        Catch ex As Exception
            ' Frame 0 of a stack trace captured here is this method itself, so the message names
            ' the class and the method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally
            ' The exception is not rethrown; once the message has been shown, the caller continues
            ' as if the call had returned normally.
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' セルに応じた編集コントロールを設定します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()
        Dim errMsg As String = ""
        Dim intFldIdx, intRecIdx As Integer
        Dim CellEditable As Boolean
        Dim DenkuMark As String

        Try
            m_curEditor = Nothing

            ' Without a current cell, m_curEditor stays Nothing.
            If (m_curRow < 0 OrElse m_curCol < 0) Then Exit Sub

            ' GetSpdFldIdx maps the sheet cell to a field index (the Case values below) and to
            ' intRecIdx, the base row of the record; other fields of the same record are read at
            ' intRecIdx plus their Dan offset, in column Retu.
            Call GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, intFldIdx, intRecIdx)
            ' Every case below requires this flag, so a locked cell never gets an editor.
            CellEditable = GetCellState_Editable(spd1_Main, m_curRow, m_curCol)

            DenkuMark = GetCellValue_String(spd1_Main, intRecIdx + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu)

            '表示されている列によりどちらをセットするか判別
            Select Case intFldIdx
                Case 5  '数量
                    ' The range and the digit settings are always set together, so the number
                    ' editor never keeps another field's limits; here the range is 0 to 256 with
                    ' no decimal places.
                    If CellEditable Then
                        With txtEditorNum
                            .orgMinValue = 0
                            .orgMaxValue = 256
                            .SetInputFields(9, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 1  '伝区
                    ' Combo editors need no setup here; EditorUpdateFromCell sets their selection.
                    If CellEditable Then
                        m_curEditor = cboEditor_Denku
                    End If
                Case 4 '品番
                    ' The visible side button marks a lookup field, and the end of this method
                    ' enables drop for it; Suggest completion is switched on only when the custom
                    ' source already holds entries.
                    If CellEditable Then
                        With txtEditorStr_Cd
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.None
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            If (.AutoCompleteCustomSource.Count <> 0) Then   '20120207添付in
                                .AutoCompleteMode = AutoCompleteMode.Suggest 'インクリメント入力
                                .AutoCompleteSource = AutoCompleteSource.CustomSource
                            End If
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If
                Case 6 '商品名
                    ' Fields 6 and 7 use the same free-text setup with IME on and spaces allowed,
                    ' and differ only in length: 40 here, 20 for field 7.
                    If CellEditable Then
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
                Case 7 '伝票区分
                    If CellEditable Then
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
                Case 18  '略称区分名
                    Dim intRyksKbn As Integer = GetCellValue_Integer(spd1_Main, intRecIdx + m_SpdInfo.Fld(33).Dan, _
                                                                              m_SpdInfo.Fld(33).Retu)
                    ' Fields 18 and 2 also need the field to be both active and displayed in
                    ' m_SpdInfo (IsYuko, IsDisp); otherwise no editor is shown, even for an
                    ' editable cell.
                    If CellEditable AndAlso m_SpdInfo.Fld(18).IsYuko AndAlso m_SpdInfo.Fld(18).IsDisp Then
                        With txtEditorStr_Nm
                            .MaxLength = 4
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.None
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            '検索機能を利用可とする
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 2 '略称コード
                    If CellEditable AndAlso m_SpdInfo.Fld(2).IsYuko AndAlso m_SpdInfo.Fld(2).IsDisp Then
                        With txtEditorStr_Cd
                            .MaxLength = 12
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.None
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            '検索機能を利用可とする
                            .SideButtons(0).Enabled = True
                            '選択検索利用の場合にインクリメント検索機能をデフォ利用しない(未指定は可)
                            .AutoCompleteMode = AutoCompleteMode.None     '20120207添付in
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If
                Case 20  '数量
                    ' Fields 20 and 21 allow ±9,999,999; their decimal places come from
                    ' gKetaSUR_SYOSU_DISP and gKetaJUR_SYOSU_DISP respectively.
                    If CellEditable Then
                        With txtEditorNum
                            .orgMinValue = -9999999
                            .orgMaxValue = 9999999
                            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 23  '単位

                    If CellEditable Then
                        m_curEditor = cboEditor_Tani
                    End If
                Case 21  '重量
                    If CellEditable Then
                        With txtEditorNum
                            .orgMinValue = -9999999
                            .orgMaxValue = 9999999
                            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 22 '販売時較差区分
                    ' Accepts a single character, centered, with IME disabled and no spaces.
                    If CellEditable Then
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
                Case 24    '単価
                    ' The Tag later set to 24 for this field is what ShowEditor checks before
                    ' running the automatic unit-price lookup.
                    If CellEditable Then
                        With txtEditorNum
                            .orgMinValue = -999999999
                            .orgMaxValue = 999999999
                            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 25 '金額

                    If CellEditable Then
                        With txtEditorNum
                            .orgMinValue = -999999999
                            ' The upper bound is written as a Decimal literal because 9999999999
                            ' exceeds the Integer range; the lower bound is one digit shorter.
                            .orgMaxValue = 9999999999D
                            .SetInputFields(10, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 26 '備考
                    If CellEditable Then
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
                Case 17 '重量(J)
                    ' Field 17 accepts 0 to 999,999.999999, six digits on each side of the decimal
                    ' point.
                    If CellEditable Then
                        With txtEditorNum
                            .orgMinValue = 0
                            .orgMaxValue = 999999.999999D
                            .SetInputFields(6, 6, "")
                            .SetDisplayFields(6, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case 8, 11, 14
                    ' Fields 8, 11 and 14 share one setting: 0 to 999,999.99 with two decimal
                    ' places.
                    If CellEditable Then
                        With txtEditorNum
                            .orgMinValue = 0
                            .orgMaxValue = 999999.99D
                            .SetInputFields(6, 2, "")
                            .SetDisplayFields(2, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 9, _
                     10, _
                     12, _
                     13, _
                     15, _
                     16

                    ' These six fields take 0 to 9,999.999 with three decimal places.
                    If CellEditable Then
                        With txtEditorNum
                            .orgMinValue = 0
                            .orgMaxValue = 9999.999D
                            .SetInputFields(4, 3, "")
                            .SetDisplayFields(3, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 27 '受注伝票番号(T)
                    ' Up to 9 characters from the DenNo character set, right-aligned, with the
                    ' search side button shown and enabled.
                    If CellEditable Then
                        With txtEditorStr_Cd
                            .MaxLength = 9
                            .ContentAlignment = ContentAlignment.MiddleRight
                            .AllowSpace = AllowSpace.None
                            .Format = gusrEditerCharSet_DenNo.Format
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If
            End Select

            ' Drop permission is applied per field here because these two text editors are
            ' reconfigured on every call.
            If (m_curEditor Is Me.txtEditorStr_Cd OrElse m_curEditor Is Me.txtEditorStr_Nm) Then
                If CType(m_curEditor, Ctl_GcColorText).SideButtons.Count > 0 Then
                    If CType(m_curEditor, Ctl_GcColorText).SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                        CType(m_curEditor, Ctl_GcColorText).DropDown.AllowDrop = True
                    End If
                End If
            End If

            ' Tag records which field the editor is serving; ShowEditor reads it back to recognize
            ' field 24.
            If Not (m_curEditor Is Nothing) Then
                m_curEditor.Tag = intFldIdx
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' セルの内容をエディタに反映します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EditorUpdateFromCell()
        Dim errMsg As String = ""
        Dim intFldIdx, intRecIdx As Integer
        Dim iSelIdx As Integer = 0
        Dim CellValue As Decimal
        Dim signControl As GrapeCity.Win.Editors.ValueSignControl = GrapeCity.Win.Editors.ValueSignControl.NoControl
        Dim DenkuMark As String
        Dim SelectedDenkuIdx As Integer
        Try

            ' There is nothing to load when SetEditor chose no editor.
            If (m_curEditor Is Nothing) Then Exit Sub

            Call GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, intFldIdx, intRecIdx)
            '表示されている列によりどちらをセットするか判別
            DenkuMark = GetCellValue_String(spd1_Main, intRecIdx + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu)

            SelectedDenkuIdx = FK07_GetDenkuIdx(m_DenkuMac, DenkuMark)

            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    CType(m_curEditor, Ctl_GcColorText).Text = GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                    ' Modified is cleared after loading so the programmatic assignment is not
                    ' taken as a user change.
                    CType(m_curEditor, Ctl_GcColorText).Modified = False
                Case "Ctl_GcColorNum"

                    CellValue = GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)
                    ' signControl starts as NoControl, and field indexes not listed here keep it.
                    Select Case intFldIdx
                        Case 8, _
                           11, _
                           14, _
                           17                  '「正」のﾏｲﾅｽ扱いは廃止
                            ' For fields 8, 11, 14 and 17, only a non-negative value sets
                            ' Positive; a negative value leaves NoControl.
                            If CellValue >= 0 Then
                                signControl = GrapeCity.Win.Editors.ValueSignControl.Positive
                            End If
                        Case 20, 21               ''mod start 20110812 品種伝票一覧要望番号:590
                            ' For example, with SUR_FUGO -1, a cell value of -5 or 0 gives
                            ' Negative; a value of 3, or SUR_FUGO 1, gives NoControl.
                            If m_DenkuMac(SelectedDenkuIdx).SUR_FUGO = -1 AndAlso CellValue <= 0 Then
                                signControl = GrapeCity.Win.Editors.ValueSignControl.Negative
                            Else
                                signControl = GrapeCity.Win.Editors.ValueSignControl.NoControl
                            End If   ''mod end 20110812
                        Case 24
                            ' Same rule as fields 20 and 21, driven by TANKA_FUGO instead of
                            ' SUR_FUGO.
                            If m_DenkuMac(SelectedDenkuIdx).TANKA_FUGO = -1 AndAlso CellValue <= 0 Then
                                signControl = GrapeCity.Win.Editors.ValueSignControl.Negative
                            Else
                                signControl = GrapeCity.Win.Editors.ValueSignControl.NoControl
                            End If
                        Case 25
                            ' SUR_FUGO -1 and TANKA_FUGO 1 give -1, so a cell value of -1200 is
                            ' shown as Negative; -1 and -1 give 1, which means NoControl; if
                            ' either is 0, the product is 0 and KNG_FUGO decides.
                            Dim kngFugo As Integer = m_DenkuMac(SelectedDenkuIdx).SUR_FUGO * m_DenkuMac(SelectedDenkuIdx).TANKA_FUGO
                            If kngFugo = 0 Then
                                kngFugo = m_DenkuMac(SelectedDenkuIdx).KNG_FUGO
                            End If
                            If kngFugo = -1 AndAlso CellValue <= 0 Then
                                signControl = GrapeCity.Win.Editors.ValueSignControl.Negative
                            Else
                                signControl = GrapeCity.Win.Editors.ValueSignControl.NoControl
                            End If
                    End Select
                    With CType(m_curEditor, Ctl_GcColorNum)
                        ' The sign mode is assigned in the same block as the value, so every load
                        ' replaces whatever sign mode the previous field used.
                        .ValueSign = signControl
                        .Value = CellValue
                        .Modified = False
                    End With
                Case "Ctl_GcColorDate"
                    CType(m_curEditor, Ctl_GcColorDate).Text = GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                    CType(m_curEditor, Ctl_GcColorDate).Modified = False
                Case "Ctl_GcColorCombo"
                    Select Case intFldIdx
                        Case 1               '伝区
                            iSelIdx = SelectedDenkuIdx
                            ' The lookup index is used directly as SelectedIndex, so the item
                            ' order in cboEditor_Denku has to match the order of m_DenkuMac.
                            CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex = iSelIdx
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False
                        Case 23      '単位
                            ' The unit combo is matched by its text rather than by index.
                            CType(m_curEditor, Ctl_GcColorCombo).Text = GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False
                    End Select
            End Select

            ' Reached only when an editor exists; the four per-line helper objects are reset each
            ' time a cell editor is loaded.
            Me.m_MeisaiInput_Hin.Initialize()        '品マス
            Me.m_MeisaiInput_Souko.Initialize()      '倉庫マスならび在庫情報
            Me.m_MeisaiInput_LotNo.Initialize()      'ロットNo
            Me.m_MeisaiInput_JLineNo.Initialize()    '受注行番


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ShowEditor のあと呼んでください
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeEditor()
        Dim idxRect As New Rectangle
        ' Does nothing when no editor is current.
        If m_curEditor IsNot Nothing Then
            'セルの矩形に合わせて配置
            idxRect = SpdComm.GetCellRectangle(DetailSpread, spd1_Main, m_curRow, m_curCol)

            With m_curEditor
                ' The editor is inset 2 pixels on every side; a cell at Left 100, Top 40, sized 80
                ' by 20, gives an editor at 102, 42 sized 76 by 16.
                .Width = idxRect.Width - 4
                .Height = idxRect.Height - 4
                .Left = idxRect.Left + 2
                .Top = idxRect.Top + 2
            End With
        End If
    End Sub

    ''' <summary>
    ''' 編集コントロールを隠します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        Dim errMsg As String = ""
        Try

            If (m_curEditor Is Nothing) Then Exit Sub

            ' The editor's value is written back to the cell before it is hidden, so hiding the
            ' editor never discards an edit.
            Call CellUpdateFromEditor(Nothing)

            m_curEditor.Hide()
            ' With PI_SpdFocus False, focus is not moved to the spread.
            If PI_SpdFocus Then
                Me.DetailSpread.Focus()
            End If
            ' Clearing m_curEditor makes a second HideEditor call return early, so the value is
            ' not written back twice.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
