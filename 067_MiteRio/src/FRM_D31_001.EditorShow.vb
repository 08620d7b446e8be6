' Manages the enabled and modified state of this form's input controls and the single floating
' editor placed over the spread grid. The container helpers walk child controls and recurse into
' Panel and GroupBox children. They set Enabled, clear Modified flags, or turn on drop for text
' editors whose side button is shown. ShowEditor stores the target row and column in m_curRow and
' m_curCol and activates that cell. It then calls SetEditor, which reads those fields to pick and
' configure one of a few shared editors for the field at that cell. When an editor is chosen,
' ShowEditor loads it from the cell, sizes it and shows it; when none fits it simply stops.
Imports MiteRio.FrmDefine
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D31_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数定義"
#Region "定数"

#End Region
#End Region

#Region "変数定義"

    '手入力グリッドの制御構造体

#End Region


#Region "フォーム・コントロール制御"
    ''' <summary>
    ''' コンテナ内の子コントロール Enabled
    ''' </summary>
    ''' <param name="PI_Container">コンテナオブジェクト</param>
    ''' <param name="PI_ChildEnabled">子コントロール Enabledプロパティへ設定する値</param>
    ''' <remarks></remarks>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)
        ' Only direct children are visited here; nested containers are reached by recursion below.
        ' TypeName gives the exact runtime class name, so a subclass with a different name matches
        ' no case and is left unchanged.
        For Each objCtrl As Control In PI_Container.Controls
            Dim strCtrlType As String = TypeName(objCtrl)
            Select Case strCtrlType
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"
                    ' Input controls and plain Buttons take the requested Enabled value directly.
                    objCtrl.Enabled = PI_ChildEnabled
                Case "Panel", "GroupBox"
                    Select Case objCtrl.Name
                        ' The two named panels are switched as a whole and recoloured, not walked.
                        ' Their children are not set one by one and follow the panel's own Enabled
                        ' state.
                        Case pnlGenkakeFl.Name, pnlKakouFl.Name
                            ChangeEnabled_Panel(CType(objCtrl, System.Windows.Forms.Panel), PI_ChildEnabled)
                        Case Else
                            ' Any other container is recursed only when it has children, so empty
                            ' panels cost nothing.
                            If objCtrl.HasChildren Then
                                SetChildCtrlEnabled(objCtrl, PI_ChildEnabled)
                            End If
                    End Select
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Enables or disables a whole panel and shows the state by colour: Transparent when enabled,
    ''' so the parent background shows through, and CtlDef.lockedBackColor when disabled.
    ''' </summary>
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As System.Windows.Forms.Panel, ByVal PI_Enabled As Boolean)
        With PI_Panel
            If PI_Enabled = True Then
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With

    End Sub
    ''' <summary>
    ''' コンテナ内の子コントロール 変更フラグ初期化(Modifiedプロパティへのfalse設定)
    ''' </summary>
    ''' <param name="PI_Container">コンテナオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlModified(ParamArray PI_Container() As Control)
        ' Accepts any number of containers; with none passed, nothing happens. Each editor is cast
        ' to its exact class before Modified is cleared. Types not listed, such as Ctl_ColorCheck,
        ' Ctl_ColorRadio and Button, keep their state.
        For ic As Integer = 0 To PI_Container.Length - 1
            For Each objCtrl As Control In PI_Container(ic).Controls
                Dim strCtrlType As String = TypeName(objCtrl)
                Select Case strCtrlType
                    Case "Ctl_GcColorText"
                        CType(objCtrl, Ctl_GcColorText).Modified = False
                    Case "Ctl_GcColorNum"
                        CType(objCtrl, Ctl_GcColorNum).Modified = False
                    Case "Ctl_GcColorDate"
                        CType(objCtrl, Ctl_GcColorDate).Modified = False
                    Case "Ctl_GcColorCombo"
                        CType(objCtrl, Ctl_GcColorCombo).Modified = False
                    Case "Ctl_GcCdBox"
                        CType(objCtrl, Ctl_GcCdBox).Modified = False
                    Case "Panel", "GroupBox"
                        If objCtrl.HasChildren Then
                            ' A single nested container is passed into the ParamArray, so Modified
                            ' flags are cleared at any depth of Panel or GroupBox nesting.
                            InitChildCtrlModified(objCtrl)
                        End If
                End Select
            Next
        Next
    End Sub
    ''' <summary>
    ''' コンテナ内の子コントロールのドロップ可・不可
    ''' ※中分類モード時のコード検索・名称検索に利用する
    ''' </summary>
    ''' <param name="PI_Container">コンテナオブジェクト</param>
    ''' <remarks>各部会において適宜実装すること</remarks>
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Control)
        ' Unlike the two walks above, this one tests with TypeOf, so subclasses of
        ' Ctl_GcColorText, Panel and GroupBox also match.
        For ic As Integer = 0 To PI_Container.Length - 1
            For Each objCtrl As Control In PI_Container(ic).Controls
                Select Case True
                    Case TypeOf objCtrl Is Ctl_GcColorText
                        ' The Count test keeps SideButtons(0) from failing on editors without side
                        ' buttons. Drop is only ever switched on here, never off, so an editor
                        ' that already allows drop keeps it.
                        If CType(objCtrl, Ctl_GcColorText).SideButtons.Count > 0 AndAlso CType(objCtrl, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                            CType(objCtrl, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    Case TypeOf objCtrl Is Panel, TypeOf objCtrl Is GroupBox
                        If objCtrl.HasChildren Then
                            InitChildCtrlAllowDrop(objCtrl)
                        End If
                End Select
            Next
        Next
    End Sub

#Region "フォーム制御"

    ''' <summary>
    ''' 更新ボタン使用状態へ変更
    ''' ※入力があった時点で、更新ボタンを使用可に変更する
    ''' </summary>
    Private Sub ChangeKosinBtnStateToCanUse()

        '更新ボタンが使用不可なら使用可へ
        If m_Mode = MyMode.Edit_2 OrElse m_Mode = MyMode.QuickEditWithAutoUnload Then
            ' F5 is made usable only when the screen permits database updates, the user has edit
            ' rights, and the button is currently disabled. Later input in the same state
            ' therefore does nothing. In modes other than the two checked above, the button is
            ' left as it is.
            If m_GamenKyoka.DbKousin = True AndAlso btnF5.Enabled = False AndAlso m_Kengen.Edit = True Then
                SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
            End If
        End If

    End Sub

#End Region

#Region "各種コントロールの処理"


#Region "グリッド関係"


    ''' <summary>
    ''' スプレッドの指定セルへエディタを表示する
    ''' </summary>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <param name="PI_EditorFocus">エディタフォーカス 0=しない 1=する (任意)</param>
    ''' <param name="PI_AutoSansyo">自動参照 0=しない 1=する (任意)</param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional ByVal PI_EditorFocus As Boolean = True,
                           Optional ByVal PI_AutoSansyo As Boolean = False)
        Const FCT_NAME As String = "ShowEditor"
        ' Filled only in the Catch; the Finally shows it as a warning when non-empty, so errors
        ' are reported to the user and not rethrown.
        Dim F_sErr As String = ""

        Try
            ' SetEditor takes no parameters and reads m_curRow and m_curCol, so they must be set
            ' first. Clearing m_curEditor keeps a previous editor from being reused when no editor
            ' fits this cell.
            m_curCol = PI_Col
            m_curRow = PI_Row
            m_curEditor = Nothing
            If PI_EditorFocus = True Then
                ' The explanation text is refreshed only when the editor will take focus.
                ShowSetumei("", PI_Row, PI_Col)
            End If
            ' With a negative row or column, no cell is activated; SetEditor then also returns no
            ' editor, so the method stops at the Nothing check.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                With spd1
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    ' Scrolls the grid so the newly active cell is visible before the editor is
                    ' placed over it.
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With
            End If
            ' SetEditor chooses and configures the editor; it must run before EditorUpdateFromCell
            ' and ResizeEditor, which work on m_curEditor.
            SetEditor()
            If m_curEditor Is Nothing Then
                Exit Sub
            End If
            EditorUpdateFromCell()
            ResizeEditor()
            m_curEditor.Show()
            m_curEditor.BringToFront()
            If PI_EditorFocus = True Then
                m_curEditor.Focus()
            End If
            ' Tag holds the field number written at the end of SetEditor, so Tag = 31 means the 単価
            ' editor was chosen. The Focused test means this runs only when focus was requested
            ' and actually landed on the editor.
            If gkinoSIR_AUTO_TANKABOX = True AndAlso IsNumeric(m_curEditor.Tag) = True AndAlso
                CInt(m_curEditor.Tag) = 31 AndAlso m_curEditor.Focused = True Then
                '自動参照が有効な場合、単価エディタにF4相当の処理を実行
                If PI_AutoSansyo = True Then
                    ' Calls the numeric editor's KeyDown handler directly with an F4 key, so the
                    ' same lookup runs as for a real key press.
                    Dim KeyEventArg As New KeyEventArgs(Keys.F4)
                    txtEditorNum_KeyDown(txtEditorNum, KeyEventArg)
                End If
            End If
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method where the error was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            F_sErr = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If F_sErr <> "" Then
                MessageBox.Show(F_sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 現在セルに表示するエディタ取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()
        Const FCT_NAME As String = "SetEditor"

        Dim F_sErr As String = ""
        Dim F_iFldNum As Integer
        Dim F_iVal_Field_Dan As Integer
        Dim F_EnabledCell As Boolean = False
        Dim F_iVal_Denpyo_Kubun As Integer
        Dim F_sVal_Kbn As String

        Try
            ' Reset first so that an early exit or an unmatched field number leaves no editor
            ' chosen.
            m_curEditor = Nothing
            '入力エリア外指定の場合は抜ける
            If m_curRow < 0 OrElse m_curCol < 0 Then Exit Sub
            ' Resolves the cell into a field number and a base row, F_iVal_Field_Dan. Adding
            ' another field's Dan to that base and using its Retu reads that field in the same
            ' record, as the reads below do.
            Call GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, F_iFldNum, F_iVal_Field_Dan)

            ' Every branch below needs this flag, so a locked cell yields no editor.
            F_EnabledCell = GetCellState_Editable(spd1_Main, m_curRow, m_curCol)

            '種別区分
            F_sVal_Kbn = ""
            With m_SpdInfo.Fld(48)
                ' Read as a string because case 5 compares it with the text "190".
                F_sVal_Kbn = GetCellValue_String(spd1_Main, F_iVal_Field_Dan + .Dan, .Retu)
            End With
            '伝票区分
            With m_SpdInfo.Fld(43)
                ' Read as an integer; any nonzero value narrows the list offered in case 3.
                F_iVal_Denpyo_Kubun = GetCellValue_Integer(spd1_Main, F_iVal_Field_Dan + .Dan, .Retu)
            End With

            ' Several fields share the same two text editors and one numeric editor. Each branch
            ' sets the properties it needs, and anything it leaves unset carries over from the
            ' last field that used that editor.
            Select Case F_iFldNum
                Case 1      'No
                    If F_EnabledCell = True Then
                        With txtEditorStr_Cd
                            .MaxLength = 9
                            .ContentAlignment = ContentAlignment.MiddleRight
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .Format = gusrEditerCharSet_DenNo.Format
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            ' Showing the side button here also makes the drop check after the
                            ' Select turn on AllowDrop for this editor.
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If
                Case 3     '伝票区分
                    If F_EnabledCell = True Then
                        ' The combo's list is first adjusted according to m_Target.GENKAKE_FL
                        ' before any items are hidden.
                        ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
                        '伝票区分にけたを上乗せする場合の対応　２０１８／１２
                        If F_iVal_Denpyo_Kubun <> 0 Then
                            ' When the record already has a nonzero 伝票区分, every item whose Tag is
                            ' not one of the four listed codes is hidden. This loop hides items
                            ' and shows none.
                            For Each li As GrapeCity.Win.Editors.ListItem In cboEditor_Denku.Items
                                Dim F_sDenku As String = CStr(li.Tag)
                                If F_sDenku <> "110" AndAlso F_sDenku <> "120" AndAlso F_sDenku <> "111" AndAlso F_sDenku <> "121" Then
                                    li.Visible = False
                                End If
                            Next
                        End If
                        m_curEditor = cboEditor_Denku
                    End If
                Case 4    '文字列(コード)
                    If F_EnabledCell = True Then
                        With txtEditorStr_Cd
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            ' Suggest mode is enabled only when the custom source has entries;
                            ' otherwise the editor's current AutoComplete settings stay as they
                            ' are.
                            If .AutoCompleteCustomSource.Count <> 0 Then
                                .AutoCompleteMode = AutoCompleteMode.Suggest
                                .AutoCompleteSource = AutoCompleteSource.CustomSource
                            End If
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If
                Case 5    '文字列(名称)
                    If F_EnabledCell = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            ' The side button, and with it drop, appears only for this one kind
                            ' code; any other kind gets plain text entry.
                            If F_sVal_Kbn = "190" Then ' 仕入元区分= 190
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            Else
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            End If
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 6     '部門名
                    If F_EnabledCell = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 22  '動産コード
                    ' 画面の状態によりドロップシェアをコントロール
                    Dim F_iVal_Syosai As Integer
                    Dim F_EnabledDostCd As Boolean
                    With m_SpdInfo.Fld(69)
                        F_iVal_Syosai = GetCellValue_Integer(spd1_Main, F_iVal_Field_Dan + .Dan, .Retu)
                    End With
                    ' Besides the cell being editable, field 22 must be flagged both IsYuko and
                    ' IsDisp; otherwise no editor is chosen.
                    F_EnabledDostCd = (F_EnabledCell AndAlso m_SpdInfo.Fld(22).IsYuko AndAlso m_SpdInfo.Fld(22).IsDisp)

                    If F_EnabledDostCd = True Then
                        ' 動産コード項目有効かつ表示中の場合のみ処理を行う
                        With txtEditorStr_Nm
                            .MaxLength = 4
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case 24  'ブランドコード
                    ' Same three-way test as for field 22, applied to field 24.
                    If F_EnabledCell AndAlso m_SpdInfo.Fld(24).IsYuko AndAlso m_SpdInfo.Fld(24).IsDisp Then
                        With txtEditorStr_Cd
                            .MaxLength = 12
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = Not F_EnabledCell
                            .SideButtons(0).Enabled = True
                            ' Switched off explicitly because case 4 may have turned Suggest mode
                            ' on for this same editor.
                            .AutoCompleteMode = AutoCompleteMode.None
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If
                Case 20     '入数
                    If F_EnabledCell = True Then
                        With txtEditorNum
                            ' The ±9,999,999 range matches the seven digits given to
                            ' SetInputFields; the number of decimals comes from
                            ' gKetaSUR_SYOSU_DISP.
                            .orgMinValue = -9999999
                            .orgMaxValue = 9999999

                            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 27     '数量　単位変換係数
                    If F_EnabledCell = True Then
                        ' The unit combo is used as it stands; no properties are set for it here.
                        m_curEditor = cboEditor_Tani
                    End If
                Case 21    'ケース数
                    If F_EnabledCell = True Then
                        With txtEditorNum
                            .orgMinValue = -9999999
                            .orgMaxValue = 9999999

                            ' Same seven-digit range as 入数, but the decimals follow
                            ' gKetaJUR_SYOSU_DISP.
                            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 29   'ハラ数
                    If F_EnabledCell = True Then
                        With txtEditorNum
                            .orgMinValue = -9999999
                            .orgMaxValue = 9999999

                            ' Decimals for this field follow gKetaNAGASA_SYOSU_DISP while the
                            ' seven-digit range stays the same.
                            .SetInputFields(7, gKetaNAGASA_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaNAGASA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 26     '温度帯
                    If F_EnabledCell = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 1
                            .ContentAlignment = ContentAlignment.MiddleCenter
                            ' Single-character entry, centred, with the Format string "A" and no
                            ' spaces or IME.
                            .Format = "A"
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 31    '単価
                    If F_EnabledCell = True Then
                        With txtEditorNum
                            ' A wider range of ±999,999,999 matches the nine digits given to
                            ' SetInputFields. The side button is shown, and ShowEditor's F4
                            ' handling looks for this field number.
                            .orgMinValue = -999999999
                            .orgMaxValue = 999999999

                            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 32     '金額
                    If F_EnabledCell = True Then
                        With txtEditorNum
                            .orgMinValue = -999999999
                            ' No decimals, with ten digits allowed. The upper bound is
                            ' 9,999,999,999 while the lower bound stays at -999,999,999, so the
                            ' range is not symmetric.
                            .orgMaxValue = 9999999999D
                            .SetInputFields(10, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 33
                    If F_EnabledCell = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 34
                    If F_EnabledCell = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.NoControl
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 35
                    If F_EnabledCell = True Then
                        With txtEditorStr_Cd
                            .MaxLength = 9
                            ' Same setup as field 1: right-aligned, nine characters, no spaces,
                            ' with a side button.
                            .ContentAlignment = ContentAlignment.MiddleRight
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .Format = gusrEditerCharSet_DenNo.Format
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If
                Case 38        '品目区分
                    If F_EnabledCell = True Then
                        ' The combo is used as it stands, without further setup.
                        m_curEditor = cboEditor_Hinsyu
                    End If
                Case 19
                    If F_EnabledCell = True Then
                        With txtEditorNum
                            .orgMinValue = 0
                            ' Zero or positive only. For example, 123456.123456 fits, with six
                            ' integer and six decimal digits shown with commas.
                            .orgMaxValue = 999999.999999D
                            .SetInputFields(6, 6, "")
                            .SetDisplayFields(6, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 7, 10, 13, 16
                    If F_EnabledCell = True Then
                        With txtEditorNum
                            .orgMinValue = 0
                            ' These four fields share one setup: 0 to 999,999.99, six integer
                            ' digits and two decimals.
                            .orgMaxValue = 999999.99D
                            .SetInputFields(6, 2, "")
                            .SetDisplayFields(2, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 8, 9, 11, 12, 14, 15, 17, 18
                    If F_EnabledCell = True Then
                        With txtEditorNum
                            .orgMinValue = 0
                            ' These eight fields accept 0 to 9.999, one integer digit and three
                            ' decimals.
                            .orgMaxValue = 9.999D
                            .SetInputFields(1, 3, "")
                            .SetDisplayFields(3, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case 39   '課税区分
                    If F_EnabledCell = True Then
                        ' The combo is used as it stands, without further setup.
                        m_curEditor = cboEditor_Kazei
                    End If

            End Select

            'ドロップシェア有り(参照可)か判断
            If m_curEditor Is txtEditorStr_Cd OrElse m_curEditor Is txtEditorStr_Nm Then
                ' Only the two text editors are checked. As in InitChildCtrlAllowDrop, a visible
                ' first side button turns on DropDown.AllowDrop for this editor.
                If CType(m_curEditor, Ctl_GcColorText).SideButtons.Count > 0 AndAlso CType(m_curEditor, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                    CType(m_curEditor, Ctl_GcColorText).DropDown.AllowDrop = True
                End If
            End If

            '入力エディタ設定後、フィールド番号を保持(データ更新時、保持しているフィールドの確認にて空白を明細クリアと判断)
            If m_curEditor IsNot Nothing Then
                ' ShowEditor also reads this Tag to tell whether the 単価 field (31) is being
                ' edited.
                m_curEditor.Tag = F_iFldNum
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            F_sErr = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If F_sErr <> "" Then
                MessageBox.Show(F_sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

#End Region


#End Region
#End Region
End Class
