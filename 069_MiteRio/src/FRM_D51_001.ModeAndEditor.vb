' Switches the form between its screen modes and manages a floating editor that is laid over the
' spreadsheet's current cell. SubChangeMode shows or hides the key, header and body groups,
' enables or disables their child controls, and sets the F5 to F11 buttons for the chosen mode,
' storing it in m_Mode. ShowEditor records the cell in m_curRow and m_curCol, then SetEditor picks
' and configures m_curEditor by field index, EditorUpdateFromCell loads the cell value and
' ResizeEditor places the editor over the cell. HideEditor writes the value back through
' CellUpdateFromEditor, which can mark the record changed and enable F5 through
' ChangeKosinBtnStateToCanUse.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread

Partial Public Class FRM_D51_001
    Inherits MiteRio.FRM_COM01_001

#Region " 宣言セクション "

    '========================================================================================
    '   フォーム変数
    '========================================================================================
    '《スプレッドの情報(項目配置や型等)》
    '《カレントセル情報（列番号や行番号）》
    '《エディターを持つ項目のIdx（fldId：棚卸数量・棚卸重量・備考）》
    Private Const cFldIdx_TanaSur As Integer = fldId.TANA_SUR
    ''' <summary>
    ''' These two constants and the one above are the field indexes matched in SetEditor and
    ''' CellUpdateFromEditor; a field index with no matching case there gets no editor and is never
    ''' written back.
    ''' </summary>
    Private Const cFldIdx_TanaJur As Integer = fldId.TANA_JUR
    Private Const cFldIdx_Bikou As Integer = fldId.BIKOU

    '《モード情報》

#End Region

    '****************************************************************************************************
    '*                                                                                                  *
    '*                                  画面制御処理部                                                  *
    '*                                                                                                  *
    '****************************************************************************************************
#Region " 画面制御処理部（ファンクションボタン処理等） "

#Region "モード切替"
    ''' <summary>
    ''' 画面モード設定
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(PI_Mode As MiteRio.FRM_D51_001.MyMode)

        ' Errors are collected here and shown once in Finally instead of being thrown, so the
        ' caller carries on after the message box.
        Dim P_ErrMsg As String = ""

        Try
            Select Case PI_Mode
                Case FRM_D51_001.MyMode.InitErr
                    ' Initialisation failed: every group is hidden and disabled, and F5 to F11 are
                    ' all taken out of use.
                    grpKey.Enabled = False : grpKey.Visible = False
                    grpHd.Enabled = False : grpHd.Visible = False
                    grpBd.Enabled = False : grpBd.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Key entry: only the key group is shown, and F11 is the only one of F5 to F11
                ' left usable.
                Case FRM_D51_001.MyMode.Add_1
                    grpKey.Enabled = True : grpKey.Visible = True
                    ' The key panel's children must be re-enabled here because Add_2 disables
                    ' them, so returning from Add_2 to Add_1 would otherwise leave the keys
                    ' locked.
                    SetChildCtrlEnabled(pnlKey, True)
                    grpHd.Enabled = False : grpHd.Visible = False
                    grpBd.Enabled = False : grpBd.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                Case FRM_D51_001.MyMode.Add_2
                    grpKey.Enabled = True : grpKey.Visible = True
                    ' The group stays visible but its child controls are locked, so the keys that
                    ' were entered cannot change while the header and body are being edited.
                    SetChildCtrlEnabled(pnlKey, False)

                    grpHd.Enabled = True : grpHd.Visible = True
                    ' With the Nyuryoku numbering method the user types the slip number; any other
                    ' method shows a provisional number that cannot be edited.
                    If m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                        lblDenNo_Title.Text = "伝票No"
                        txtDenNo.ReadOnly = False
                    Else
                        lblDenNo_Title.Text = "仮伝票No"
                        txtDenNo.ReadOnly = True
                    End If
                    ' Without edit permission the header fields are disabled, but the header group
                    ' itself stays visible and enabled.
                    If m_GamenKyoka.EditValue = False Then
                        SetChildCtrlEnabled(pnlHd, False)
                    End If

                    grpBd.Enabled = True : grpBd.Visible = True

                    ' F5 starts out of use in this mode and is enabled later by
                    ' ChangeKosinBtnStateToCanUse after a cell value actually changes.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ' An unknown mode changes no controls; only this message is built, and it is
                    ' shown in Finally.
                    P_ErrMsg = "入力パラメータが不正です。" & vbCrLf &
                                                  "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select
            '処理モードの記憶
            m_Mode = PI_Mode

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and method where the
            ' exception was caught.
            Dim objCurMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            P_ErrMsg = ex.Message & vbCrLf & vbCrLf & objCurMethod.GetMethod().ReflectedType.ToString & vbCrLf & objCurMethod.GetMethod().Name
        Finally
            If P_ErrMsg <> "" Then
                MessageBox.Show(P_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' コントロール配下の全コントロール(ボタン/テキスト等)を使用可能/不可とする
    ''' </summary>
    ''' <param name="PI_Container"></param>
    ''' <param name="PI_ChildEnabled"></param>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)

        ' Walks the container recursively, so nested Panel and GroupBox children are switched as
        ' well.
        Dim ctl As Control

        '●初期値 TRUE：使用可, FALSE：使用不可
        '------------------------------------------------------------------------------------------

        For Each ctl In PI_Container.Controls

            ' TypeName returns the runtime class name, so only controls whose class has exactly
            ' one of these names are switched; a derived class with another name is skipped.
            Select Case TypeName(ctl)

                'ここに追加する子コントロールのタイプを追加していく。
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"
                    ctl.Enabled = PI_ChildEnabled

                ' Only Panel and GroupBox are descended into; children of any other container type
                ' keep their state.
                Case "Panel", "GroupBox"
                    If ctl.HasChildren Then
                        SetChildCtrlEnabled(ctl, PI_ChildEnabled)
                    End If

            End Select

        Next ctl

    End Sub

    ''' <summary>
    ''' コントロール配下の更新区分を初期化
    ''' </summary>
    ''' <param name="PI_Container"></param>
    Private Sub InitChildCtrlModified(ParamArray PI_Container() As System.Windows.Forms.Control)

        ' Accepts several containers at once; each nested Panel or GroupBox is passed back in as a
        ' single-element ParamArray.
        Dim ctl As Control
        Dim I As Integer

        For I = 0 To PI_Container.Length - 1
            For Each ctl In PI_Container(I).Controls

                Select Case TypeName(ctl)
                    ' The cast assumes each listed type is an EditBase. Resetting Modified makes
                    ' later checks see only edits made from this point on.
                    Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", "Ctl_GcCdBox"
                        CType(ctl, EditBase).Modified = False

                    Case "Panel", "GroupBox"
                        If ctl.HasChildren Then
                            InitChildCtrlModified(ctl)
                        End If

                End Select

            Next ctl
        Next I
    End Sub

    ''' <summary>
    ''' コントロール配下にあるButtonEditにドラッグ＆ドロップを許可
    ''' </summary>
    ''' <param name="PI_Container"></param>
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Control)

        Dim ctl As Control
        Dim I As Integer

        For I = 0 To PI_Container.Length - 1
            For Each ctl In PI_Container(I).Controls

                ' Unlike the name matching in the methods above, TypeOf also matches classes
                ' derived from Ctl_GcColorText, Panel and GroupBox.
                Select Case True
                    Case TypeOf ctl Is Ctl_GcColorText
                        With CType(ctl, Ctl_GcColorText)
                            ' AndAlso keeps SideButtons(0) from being read when the list is empty;
                            ' only a text box whose first side button is visible gets drop
                            ' enabled.
                            If .SideButtons.Count > 0 AndAlso _
                                            .SideButtons(0).Visible Then
                                .DropDown.AllowDrop = True
                            End If
                        End With

                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        If ctl.HasChildren Then
                            InitChildCtrlAllowDrop(ctl)
                        End If

                End Select

            Next ctl
        Next I
    End Sub


    ''' <summary>
    ''' 登録モードで更新が許可されていれば、行更新を'使用可'に変更
    ''' </summary>
    Private Sub ChangeKosinBtnStateToCanUse()
        ' F5 is enabled only in Add_2, with DB update permission, with add rights, and only if it
        ' is not already enabled, so repeated cell edits make no further calls.
        If m_Mode = MyMode.Add_2 AndAlso
                m_GamenKyoka.DbKousin AndAlso
                btnF5.Enabled = False AndAlso
                m_Kengen.Add = True Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If
    End Sub

#End Region


    '****************************************************************************************************
    '*                                                                                                  *
    '*                                  スプレッド処理部                                                *
    '*                                                                                                  *
    '****************************************************************************************************
#Region "スプレッドDataView操作"

    ''' <summary>
    ''' カレントEditorの再表示　カレントEditorの内容ＤＶ⇒エディター
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, _
                           Optional ByVal PI_EditorFocus As Boolean = True, Optional PI_AutoSansyo As Boolean = False)
        Dim P_ErrMsg As String = ""
        Try
            ''--------------------------------------------------------------------------------------
            '' 現在のセルを再表示する
            ''--------------------------------------------------------------------------------------
            m_curCol = PI_Col
            m_curRow = PI_Row
            ' Cleared before SetEditor runs, so a cell that has no editor never reuses the
            ' previous cell's editor.
            m_curEditor = Nothing

            ' The explanation text is refreshed only when the editor will take focus.
            If PI_EditorFocus = True Then
                ShowSetumei("", PI_Row, PI_Col)
            End If

            With spd1
                ' A negative row or column means there is no cell, so the spreadsheet's active
                ' cell is left as it is.
                If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    'セルを表示する
                    .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                End If
            End With

            'エディターの選択
            SetEditor()
            ' Read-only cells and unmapped fields get no editor, so nothing is shown and the
            ' spreadsheet handles the cell itself.
            If m_curEditor Is Nothing Then Return

            'エディターの内容ＤＶ⇒エディター
            EditorUpdateFromCell()

            'エディターの枠再設定
            ResizeEditor()

            'エディター表示
            m_curEditor.Show()
            ' The value is loaded and the bounds are set before Show, so the editor never appears
            ' with stale content or in the wrong place; BringToFront keeps it above the
            ' spreadsheet.
            m_curEditor.BringToFront()
            If PI_EditorFocus = True Then
                m_curEditor.Focus()
            End If

        Catch ex As Exception
            Dim objCurMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            P_ErrMsg = ex.Message & vbCrLf & vbCrLf & objCurMethod.GetMethod().ReflectedType.ToString & vbCrLf & objCurMethod.GetMethod().Name
        Finally
            If P_ErrMsg <> "" Then
                MessageBox.Show(P_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 現在のセルに対するエディターを選択する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()
        Dim wFldIdx As Integer
        Dim P_ErrMsg As String = ""
        Try
            ' Every path below assigns m_curEditor, either to an editor or to Nothing.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then

                ' Cells the spreadsheet reports as not editable get no editor.
                If SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol) Then

                    'スプレッドの項目Idxを取得
                    SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, wFldIdx, 0)

                    Select Case wFldIdx

                        ' Both quantity fields share txtEditorNum, so each case sets every
                        ' property that differs, including range, decimals, side button and
                        ' ReadOnly, instead of relying on the previous selection.
                        Case cFldIdx_TanaSur
                            '単価（総数量）
                            With txtEditorNum
                                ' Limits the numeric value to between -9999999 and 9999999;
                                ' EditorUpdateFromCell allows the minus sign so that negative
                                ' values can be entered.
                                .orgMinValue = -9999999
                                .orgMaxValue = 9999999
                                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
                                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                                .SideButtons(0).Visible = False
                                .ReadOnly = False
                            End With
                            m_curEditor = txtEditorNum

                        Case cFldIdx_TanaJur
                            '単価（重量）
                            With txtEditorNum
                                .orgMinValue = -9999999
                                .orgMaxValue = 9999999
                                ' The decimal places come from the FK01 setting for weight, while
                                ' the quantity case above uses the setting for quantity.
                                .SetInputFields(7, FK01.gKetaJUR_SYOSU_DISP, "")
                                .SetDisplayFields(FK01.gKetaJUR_SYOSU_DISP, ",")
                                .SideButtons(0).Visible = False
                                .ReadOnly = False
                            End With
                            m_curEditor = txtEditorNum

                        Case cFldIdx_Bikou
                            '商品名
                            With txtEditorStr_Nm
                                ' The remark field allows up to 40 characters, keeps leading and
                                ' trailing spaces, and starts the IME in hiragana.
                                .MaxLength = 40
                                .Format = ""
                                .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                                .ImeMode = ImeMode.Hiragana
                                .ContentAlignment = ContentAlignment.MiddleLeft
                                .SideButtons(0).Visible = False
                                .ReadOnly = False
                            End With
                            m_curEditor = txtEditorStr_Nm

                        Case Else
                            m_curEditor = Nothing

                    End Select

                Else
                    m_curEditor = Nothing
                End If
            Else
                m_curEditor = Nothing
            End If

            If m_curEditor Is txtEditorStr_Cd Then
                If txtEditorStr_Cd.SideButtons.Count > 0 AndAlso _
                                        txtEditorStr_Cd.SideButtons(0).Visible Then
                    txtEditorStr_Cd.DropDown.AllowDrop = True
                End If

            End If

            '諸元情報を格納
            If Not m_curEditor Is Nothing Then
                ' The field index is kept in Tag so that CellUpdateFromEditor knows which field to
                ' write without looking up the cell again.
                m_curEditor.Tag = wFldIdx
            End If

        Catch ex As Exception
            Dim objCurMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            P_ErrMsg = ex.Message & vbCrLf & vbCrLf & objCurMethod.GetMethod().ReflectedType.ToString & vbCrLf & objCurMethod.GetMethod().Name
        Finally
            If P_ErrMsg <> "" Then
                MessageBox.Show(P_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' カレントセルの内容をエディターへ移送
    ''' </summary>
    ''' <remarks>カレントセル⇒カレントエディター</remarks>
    Private Sub EditorUpdateFromCell()
        Dim P_ErrMsg As String = ""
        Try
            If m_curEditor Is Nothing Then Return

            ' Chooses by runtime type name, so an editor of any other class is shown without
            ' loading a value.
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    Dim txtNew As Ctl_GcColorText = CType(m_curEditor, Ctl_GcColorText)
                    txtNew.Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                    ' Modified is reset after loading, so only the user's own typing counts as a
                    ' change when the value is written back.
                    txtNew.Modified = False

                Case "Ctl_GcColorNum"
                    Dim intNew As Ctl_GcColorNum = CType(m_curEditor, Ctl_GcColorNum)
                    ' Both signs are allowed to match the negative minimum set in SetEditor.
                    intNew.ValueSign = ValueSignControl.Both

                    '数量小数点表示対応 
                    intNew.Value = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)
                    intNew.Modified = False

            End Select

        Catch ex As Exception
            Dim objCurMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            P_ErrMsg = ex.Message & vbCrLf & vbCrLf & objCurMethod.GetMethod().ReflectedType.ToString & vbCrLf & objCurMethod.GetMethod().Name
        Finally
            If P_ErrMsg <> "" Then
                MessageBox.Show(P_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' カレントエディターのリサイズ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeEditor()
        Dim uRectEditor As Rectangle = Nothing
        If Not m_curEditor Is Nothing Then
            ' No exception handling here; an error is caught by the calling ShowEditor.
            uRectEditor = SpdComm.GetCellRectangle(spd1, spd1_Main, m_curRow, m_curCol)
            With m_curEditor
                ' The editor is inset 2 pixels on each side; for example, a cell at Left 100, Top
                ' 50, 80 by 20 gives an editor at 102, 52, 76 by 16.
                .Width = uRectEditor.Width - 4
                .Height = uRectEditor.Height - 4
                .Left = uRectEditor.Left + 2
                .Top = uRectEditor.Top + 2
            End With
        End If
    End Sub

    ''' <summary>
    ''' エディタの隠蔽
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional PI_SpdFocus As Boolean = True)
        Dim P_ErrMsg As String = ""
        Try
            ' Calling this again after the editor is hidden does nothing, because m_curEditor is
            ' cleared at the end.
            If m_curEditor Is Nothing Then Return

            'エディタの内容を移送
            CellUpdateFromEditor()

            'エディタの隠蔽
            m_curEditor.Hide()
            'スプレッドにフォーカス
            If PI_SpdFocus = True Then
                spd1.Focus()
            End If

            ' Clearing the editor stops a later HideEditor or CellUpdateFromEditor from writing
            ' the same value twice.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim objCurMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            P_ErrMsg = ex.Message & vbCrLf & vbCrLf & objCurMethod.GetMethod().ReflectedType.ToString & vbCrLf & objCurMethod.GetMethod().Name
        Finally
            If P_ErrMsg <> "" Then
                MessageBox.Show(P_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '**************************************************
    '  ＩＮＰＵＴ                                     *
    '**************************************************
    ''' <summary>
    ''' カレントセルへのエディターの内容の移送
    ''' </summary>
    ''' <param name="PI_NewFocusCtl">エディタの内容を移送後にフォーカスを移動するコントロール</param>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)
        Dim P_ErrMsg As String = ""
        Dim P_intColTag As Integer = -1
        Dim P_intDanTop As Integer
        Dim P_blnDataModified As Boolean = False
        Dim P_strData As String = ""
        Dim P_decGenkaTanka As Decimal = 0
        Dim P_blnChanged As Boolean = False

        Try
            ' Without a current editor there is nothing to write back.
            If m_curEditor Is Nothing Then Exit Sub

            'WriteCellのフォーカスだとエディタのフォーカスが終了せずにエディタのValidatedが動かない不具合を回避する
            '(別コントロールにフォーカスを移してすぐ戻せば、エディタのフォーカスも終了してValidatedイベントも動作する)

            'フォーカスをbtnF12ボタンに移してすぐ戻す
            Me.ActiveControl = btnF12
            '移動先のコントロールが指定されている場合、フォーカスを移して値を移送する
            If PI_NewFocusCtl Is Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If

            '１レコードの先頭行
            P_intDanTop = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            'エディターの項目Idxを取得
            If IsNumeric(m_curEditor.Tag) Then P_intColTag = CInt(m_curEditor.Tag)
            ' P_intDanTop, computed above, is the first row of the current record; for example,
            ' with DanSuu 2 row 5 gives 5 - 1 = 4 and row 4 gives 4. A Tag that is not numeric
            ' leaves -1, so the error is reported and nothing is written.
            If P_intColTag = -1 Then
                P_ErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                                                   "m_curEditor.Tag = " & m_curEditor.Tag
                Exit Sub
            End If

            ' Only the Modified flag and one value are read, a string or a decimal, depending on
            ' the editor's runtime type.
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    With CType(m_curEditor, Ctl_GcColorText)
                        P_blnDataModified = .Modified
                        P_strData = Trim(.Text)
                    End With
                Case "Ctl_GcColorNum"
                    With CType(m_curEditor, Ctl_GcColorNum)
                        P_blnDataModified = .Modified
                        ' An empty numeric editor gives 0, which is what gets written to the cell.
                        P_decGenkaTanka = .Value.GetValueOrDefault()
                    End With
                Case "Ctl_GcColorDate"
                    With CType(m_curEditor, Ctl_GcColorDate)
                        P_blnDataModified = .Modified
                        ' A date editor with no value leaves the string empty.
                        If .Value IsNot Nothing Then
                            P_strData = Trim(.Text)
                        End If
                    End With
                Case "Ctl_GcColorCombo"
                    With CType(m_curEditor, Ctl_GcColorCombo)
                        P_blnDataModified = .Modified
                        If .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList Then
                            Dim dummyidx As Integer = .SelectedIndex
                            Dim dummytag As String = CType(.SelectedItem.Tag, String)
                            Dim dummytext As String = .SelectedItem.Text
                        Else
                            P_strData = Trim(.Text)
                        End If
                    End With
            End Select

            '変更が無ければ終了
            If P_blnDataModified = False Then Exit Sub

            Select Case P_intColTag
                Case cFldIdx_TanaSur
                    '単価（総数量）
                    With m_SpdInfo.Fld(cFldIdx_TanaSur)
                        ' The cell row is the record's first row plus the field's Dan offset; for
                        ' example, top row 4 with Dan 1 writes to row 5 in column Retu.
                        ' P_blnChanged is set only if the stored value differs.
                        SpdComm.SetCellValue_Decimal(spd1_Main, P_intDanTop + .Dan, .Retu, P_decGenkaTanka, P_blnChanged)
                        If P_blnChanged = True Then 'SetCellValueで値が変化したか判断
                            ' Follow-up processing for the quantity runs only when the value
                            ' actually changed, not when the user retyped the same number.
                            Call SpdInput_On_TanaSur(P_intDanTop)
                        End If
                    End With

                Case cFldIdx_TanaJur
                    '単価（重量）
                    With m_SpdInfo.Fld(cFldIdx_TanaJur)
                        SpdComm.SetCellValue_Decimal(spd1_Main, P_intDanTop + .Dan, .Retu, P_decGenkaTanka, P_blnChanged)
                        If P_blnChanged = True Then 'SetCellValueで値が変化したか判断
                            ' Follow-up processing for the weight follows the same rule, running
                            ' only when the value actually changed.
                            Call SpdInput_On_TanaJur(P_intDanTop)
                        End If
                    End With

                Case cFldIdx_Bikou
                    '商品名
                    With m_SpdInfo.Fld(P_intColTag)
                        ' The remark only sets P_blnChanged and has no follow-up processing of its
                        ' own.
                        SpdComm.SetCellValue_String(spd1_Main, P_intDanTop + .Dan, .Retu, P_strData, P_blnChanged)
                    End With
                Case Else
                    ' A field index that no case handles is reported, and nothing is written.
                    P_ErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                                                  "m_curEditor.Tag = " & m_curEditor.Tag
                    Exit Sub
            End Select

            'セル内容が変わっていれば行単位の更新を使用可とする（１レコードの複数行を「レコード」とするため）
            If P_blnChanged = True Then
                ' Marks every row of the record through its first row, then enables the row update
                ' button.
                Call SpdSetCellState_OneLine(P_intDanTop)
                ChangeKosinBtnStateToCanUse() '行更新使用可処理
            End If

        Catch ex As Exception
            ' Exceptions, including a failure in the follow-up processing, are turned into the
            ' message shown in Finally.
            Dim objCurMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            P_ErrMsg = ex.Message & vbCrLf & vbCrLf & objCurMethod.GetMethod().ReflectedType.ToString & vbCrLf & objCurMethod.GetMethod().Name
        Finally
            If P_ErrMsg <> "" Then
                MessageBox.Show(P_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
