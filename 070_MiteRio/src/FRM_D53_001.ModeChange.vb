' Switches this data-entry screen between its operating modes: an initialisation error state, key
' entry, and header/detail entry, each for new, edit and delete. It does this by setting
' visibility, enabled and read-only flags on the key, header and detail groups, and the state of
' function buttons F5 to F11. SubChangeMode is the central switch and stores the chosen mode in
' m_Mode, which ChangeKosinBtnStateToCanUse later reads to decide whether F5 may be turned on.
' Recursive helpers walk Panel and GroupBox children to enable controls, clear their Modified
' flags, or allow drop-down dropping. ShowEditor moves the spread's active cell and shows the
' overlay editor that SetEditor picks for that cell.
Partial Public Class FRM_D53_001

    Inherits FRM_COM01_001

    '画面名

    '編集コントロール逃げ


#Region "　列挙体　"

    '動作モード
    ''' <summary>
    ''' Values are not contiguous, and _1 means key entry while _2 means header/detail entry. The
    ''' number appears in the invalid-mode message.
    ''' </summary>
    Private Enum MyMode

        ''' <summary>初期化エラー</summary>
        InitErr = 1

        ''' <summary>
        ''' 検収データ新規（キー入力）
        ''' </summary>
        Add_1 = 5

        ''' <summary>検収データ修正（キー入力）</summary>
        Edit_1 = 6

        ''' <summary>検収データ削除（キー入力）</summary>
        Delete_1 = 7

        ''' <summary>検収データ新規（ヘッダ・明細入力）</summary>
        Add_2 = 10

        ''' <summary>検収データ修正（ヘッダ・明細入力）</summary>
        Edit_2 = 11

        ''' <summary>検収データ削除（ヘッダ・明細入力）</summary>
        Delete_2 = 12

    End Enum
    '権限クラス
    '各種パターン（同上のための列挙体）
    Private Enum MyMode2

        ''' <summary>新規登録なし</summary>
        AddNashi = 1

        ''' <summary>日締済(HmOK=True)の新規登録</summary>
        AddYesHmOK = 2

        ''' <summary>日締未済(HmOK=False)の新規登録</summary>
        AddNoHmOK = 3

        ''' <summary>修正：日締済(HmOK=True)で修正可</summary>
        Edit_1_YesHmOK = 4

        ''' <summary>修正：日締未済(HmOK=False)で修正可</summary>
        Edit_1_NoHmOK = 5

        ''' <summary>修正：削除済みまたは訂正あり（参照のみ）</summary>
        Edit_2_Ref = 6

        ''' <summary>削除：日締済(HmOK=True)削除可</summary>
        Delete_1_YesHmOK = 7

        ''' <summary>削除：日締未済(HmOK=False),削除済み(delete_flg=true),確定済み(innsatsu-YMD is NotNothing),訂正ありのいずれか</summary>
        Delete_2_Ng = 8

    End Enum
    '画面項目編集権限
    '対象伝票定義クラス
    '保存時最古データ
    '採番設定情報

    '関連データ存在状況クラス
#End Region

    ''' <summary>
    ''' Applies one MyMode to the whole screen and then records it in m_Mode. Each Case sets the
    ''' same set of groups and buttons so that the result does not depend on the previous mode. An
    ''' unrecognised value only builds an error message, so the mode label is cleared and m_Mode is
    ''' still assigned.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Stays empty on success; a non-empty value, from the Case Else or from the Catch, is what
        ' triggers the message box in Finally.
        Dim strErrMsg As String = ""
        Try
            Select Case PI_Mode
                ' Init error: everything is hidden, disabled or marked out of use, so the user can
                ' only close the screen.
                Case MyMode.InitErr
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    With grpKey
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    SetChildCtrlEnabled(CType(pnlSokuden, Control), False)
                    With chkSokudenKensyu
                        .Checked = False
                        .Visible = False
                    End With
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' New slip, key stage: only the key group is usable and the header and detail
                ' groups stay hidden until a later switch to Add_2.
                Case MyMode.Add_1
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(CType(pnlKey, Control), True)
                    ' With manual numbering the user types the slip number; otherwise the field is
                    ' read-only and shows a provisional number under the title "仮伝票No".
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        lblKenyuNo_Title.Text = "伝票No"
                        txtKensyuNo.ReadOnly = False
                    Else
                        lblKenyuNo_Title.Text = "仮伝票No"
                        txtKensyuNo.ReadOnly = True
                    End If
                    txtHenkYmd.ReadOnly = False
                    txtTokskCd.ReadOnly = False
                    ' The customer names and site code unlock only once a customer code has been
                    ' typed; a blank or all-space code keeps them read-only.
                    If txtTokskCd.Text.Trim <> "" Then
                        txtTokskNm1.ReadOnly = False
                        txtTokskNm2.ReadOnly = False
                        txtGenbaCd.ReadOnly = False
                    Else
                        txtTokskNm1.ReadOnly = True
                        txtTokskNm2.ReadOnly = True
                        txtGenbaCd.ReadOnly = True
                    End If
                    lblSeqKakuteiYmd.Visible = False
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    If m_grpHdHeight <> 0 Then
                        grpHd.Height = m_grpHdHeight
                    End If
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    SetChildCtrlEnabled(CType(pnlSokuden, Control), False)
                    With chkSokudenKensyu
                        .Checked = False
                        .Visible = False
                    End With
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)
                    ' CInt(True) is -1 in VB, so multiplying by -1 gives 1 when the user has edit
                    ' or inquiry authority and 0 otherwise, and that integer is cast to
                    ' SyoriBtnState.
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1, SyoriBtnState))
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(m_Kengen.Delete) * -1, SyoriBtnState))
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Edit and delete share the key stage. The customer fields are locked because the
                ' customer comes from the existing slip, and only the slip number can be typed.
                Case MyMode.Edit_1, MyMode.Delete_1
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(CType(pnlKey, Control), True)
                    txtTokskCd.ReadOnly = True
                    txtTokskNm1.ReadOnly = True
                    txtTokskNm2.ReadOnly = True
                    txtGenbaCd.ReadOnly = True
                    lblKenyuNo_Title.Text = "伝票No"
                    txtKensyuNo.ReadOnly = False
                    With txtHenkYmd
                        ' The date and both name fields unlock only for Edit_1 with a slip number
                        ' already entered. Delete_1, or an empty number, leaves them disabled and
                        ' read-only. And evaluates both sides, which is harmless here.
                        If PI_Mode = MyMode.Edit_1 And txtKensyuNo.Text <> "" Then
                            .Enabled = True
                            .ReadOnly = False
                        Else
                            .Enabled = False
                            .ReadOnly = True
                        End If
                    End With
                    With txtTokskNm1
                        If PI_Mode = MyMode.Edit_1 And txtKensyuNo.Text <> "" Then
                            .Enabled = True
                            .ReadOnly = False
                        Else
                            .Enabled = False
                            .ReadOnly = True
                        End If
                    End With
                    With txtTokskNm2
                        If PI_Mode = MyMode.Edit_1 And txtKensyuNo.Text <> "" Then
                            .Enabled = True
                            .ReadOnly = False
                        Else
                            .Enabled = False
                            .ReadOnly = True
                        End If
                    End With
                    lblSeqKakuteiYmd.Visible = False
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    If m_grpHdHeight <> 0 Then
                        grpHd.Height = m_grpHdHeight
                    End If
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    SetChildCtrlEnabled(CType(pnlSokuden, Control), False)
                    With chkSokudenKensyu
                        .Checked = False
                        .Visible = False
                    End With
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    ' The button of the current mode is always in use, and the other two follow
                    ' the user's add, edit and delete authority flags.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CType(CInt(m_Kengen.Add) * -1, SyoriBtnState))
                    If PI_Mode = MyMode.Edit_1 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(m_Kengen.Delete) * -1, SyoriBtnState))
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1, SyoriBtnState))
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Header/detail stage for all three operations. The key panel is disabled as a
                ' whole, then the customer and site code boxes are re-enabled read-only so their
                ' values stay visible.
                Case MyMode.Add_2, MyMode.Edit_2, MyMode.Delete_2
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(CType(pnlKey, Control), False)
                    txtTokskCd.ReadOnly = True
                    txtTokskCd.Enabled = True
                    txtGenbaCd.ReadOnly = True
                    txtGenbaCd.Enabled = True
                    If PI_Mode = MyMode.Add_2 And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        With txtKensyuNo
                            .Enabled = True
                            .ReadOnly = False
                        End With
                    End If
                    If PI_Mode = MyMode.Add_2 OrElse PI_Mode = MyMode.Edit_2 Then
                        With txtTokskNm1
                            .Enabled = True
                            .ReadOnly = False
                        End With
                        With txtTokskNm2
                            .Enabled = True
                            .ReadOnly = False
                        End With
                    End If
                    lblSeqKakuteiYmd.Visible = True
                    With grpHd
                        .Enabled = True
                        .Visible = True
                    End With
                    m_grpHdHeight = grpHd.Height
                    ' Three permission levels. Without EditValue the whole header panel is locked.
                    ' With EditValue but not HenkEdit, only the acceptance date is writable. With
                    ' both, the rest of the header opens, except the warehouse code, which stays
                    ' locked when related SeibiHd data exists.
                    If Not m_GamenKyoka.EditValue Then
                        SetChildCtrlEnabled(CType(pnlHd, Control), False)
                        pnlKensyuYmd.BackColor = CtlDef.lockedBackColor
                    ElseIf Not m_GamenKyoka.HenkEdit Then
                        txtSoukoCd.ReadOnly = True
                        txtKensyuYmd.ReadOnly = False
                        txtLeaseEndYmd.ReadOnly = True
                        txtTanCd.ReadOnly = True
                        SetChildCtrlEnabled(CType(pnlHd_Henk, Control), False)
                        pnlKensyuYmd.BackColor = CtlDef.unfocusBackColor
                    Else
                        If m_KanrenExist.SeibiHd Then
                            txtSoukoCd.ReadOnly = True
                        Else
                            txtSoukoCd.ReadOnly = False
                        End If
                        txtKensyuYmd.ReadOnly = False
                        txtLeaseEndYmd.ReadOnly = False
                        txtTanCd.ReadOnly = False
                        SetChildCtrlEnabled(CType(pnlHd_Henk, Control), True)
                        pnlKensyuYmd.BackColor = CtlDef.unfocusBackColor
                    End If
                    ' Overrides the acceptance-date setting above. The date is writable only when
                    ' editing is allowed, the confirm checkbox is checked, and no related
                    ' SeibiUriHd data exists. If that related data exists, the checkbox itself is
                    ' also locked so confirmation cannot be undone.
                    If m_GamenKyoka.EditValue AndAlso chkKensyuKakutei.Checked Then
                        If m_KanrenExist.SeibiUriHd Then
                            chkKensyuKakutei.Enabled = False
                            pnlKensyuYmd.BackColor = CtlDef.lockedBackColor
                            txtKensyuYmd.ReadOnly = True
                        Else
                            chkKensyuKakutei.Enabled = True
                            pnlKensyuYmd.BackColor = CtlDef.unfocusBackColor
                            txtKensyuYmd.ReadOnly = False
                        End If
                    Else
                        txtKensyuYmd.ReadOnly = True
                    End If
                    With grpBd
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(CType(pnlSokuden, Control), True)
                    ' In Edit_2, F5 starts usable only if the date field differs from
                    ' m_Target.HENK_YMD_DEF. Otherwise it starts out of use until
                    ' ChangeKosinBtnStateToCanUse turns it on after a change.
                    If PI_Mode = MyMode.Edit_2 Then
                        If m_Target.HENK_YMD_DEF <> txtHenkYmd.Text Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                        End If
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, CType(CInt(m_GamenKyoka.DbKousin) * -1, SyoriBtnState))
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    ' These casts skip the -1 factor, so the current mode's button receives
                    ' CInt(True) = -1 and the other two receive 0.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CType(CInt(PI_Mode = MyMode.Add_2), SyoriBtnState))
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(PI_Mode = MyMode.Edit_2), SyoriBtnState))
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(PI_Mode = MyMode.Delete_2), SyoriBtnState))
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ' The mode is written into the message as its number, for example 5 for Add_1
                    ' or 10 for Add_2.
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CInt(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            ' The mode label depends only on the operation, so Add_1 and Add_2 both show "新規伝票"
            ' with the new-mode colour; InitErr and unknown values blank the label.
            With lblMode
                Select Case PI_Mode
                    Case MyMode.Add_1, MyMode.Add_2
                        .Text = "新規伝票"
                        .BackColor = FK01.gcolorModeNew
                    Case MyMode.Edit_1, MyMode.Edit_2
                        .Text = "伝票修正"
                        .BackColor = FK01.gcolorModeEdt
                    Case MyMode.Delete_1, MyMode.Delete_2
                        .Text = "伝票削除"
                        .BackColor = FK01.gcolorModeDel
                    Case Else
                        .Text = ""
                        .BackColor = Color.Transparent
                End Select
            End With

            ' Update time and input person from m_KensyuOld are shown only in the Add_1 and Edit_1
            ' key stages and cleared in every other mode.
            Select Case PI_Mode
                Case MyMode.Add_1, MyMode.Edit_1
                    lblDenpyoInfo.Text = "更新日時：" & m_KensyuOld.CHG_YMD & vbCrLf & "入力担当者：" & m_KensyuOld.INPMAN_RM
                Case Else
                    lblDenpyoInfo.Text = ""
            End Select

            m_Mode = PI_Mode

        Catch ex As Exception
            ' Frame 0 of a stack trace taken inside the Catch is this method, so the message names
            ' this class and SubChangeMode rather than the method that threw.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets Enabled on every input-type control under the container, recursing into nested Panels
    ''' and GroupBoxes. Labels and other control types, and the container itself, are left
    ''' unchanged.
    ''' </summary>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)
        For Each ctrl As Control In PI_Container.Controls
            Select Case True
                Case TypeOf ctrl Is Ctl_GcColorText, TypeOf ctrl Is Ctl_GcColorNum, TypeOf ctrl Is Ctl_GcColorDate, TypeOf ctrl Is Ctl_GcColorDate_NoFormat, TypeOf ctrl Is Ctl_GcColorCombo, TypeOf ctrl Is Ctl_GcCdBox, TypeOf ctrl Is Ctl_ColorCheck, TypeOf ctrl Is Ctl_ColorRadio, TypeOf ctrl Is Button
                    ctrl.Enabled = PI_ChildEnabled
                ' Nested containers are not disabled themselves; only their input controls are, so
                ' their layout and colours stay as they are.
                Case TypeOf ctrl Is Panel, TypeOf ctrl Is GroupBox
                    If ctrl.HasChildren Then
                        SetChildCtrlEnabled(ctrl, PI_ChildEnabled)
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Enables a panel with a transparent background, or disables it and paints it in the locked
    ''' colour, so its state is visible as well as applied.
    ''' </summary>
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As Panel, ByVal PI_Enabled As Boolean)
        With PI_Panel
            If PI_Enabled Then
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clears the Modified flag on the custom input controls under each given container, recursing
    ''' into nested Panels and GroupBoxes. ParamArray lets one call reset several containers. Check
    ''' and radio controls are not in this list and are left as they are.
    ''' </summary>
    Private Sub InitChildCtrlModified(ByVal ParamArray PI_Container() As Control)
        For i As Integer = 0 To PI_Container.Length - 1
            For Each ctrl As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf ctrl Is Ctl_GcColorText
                        CType(ctrl, Ctl_GcColorText).Modified = False
                    Case TypeOf ctrl Is Ctl_GcColorNum
                        CType(ctrl, Ctl_GcColorNum).Modified = False
                    Case TypeOf ctrl Is Ctl_GcColorDate
                        CType(ctrl, Ctl_GcColorDate).Modified = False
                    Case TypeOf ctrl Is Ctl_GcColorDate_NoFormat
                        CType(ctrl, Ctl_GcColorDate_NoFormat).Modified = False
                    Case TypeOf ctrl Is Ctl_GcColorCombo
                        CType(ctrl, Ctl_GcColorCombo).Modified = False
                    Case TypeOf ctrl Is Ctl_GcCdBox
                        CType(ctrl, Ctl_GcCdBox).Modified = False
                    Case TypeOf ctrl Is Panel, TypeOf ctrl Is GroupBox
                        If ctrl.HasChildren Then
                            InitChildCtrlModified(ctrl)
                        End If
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sets DropDown.AllowDrop on custom text boxes whose first side button is shown, searching
    ''' nested Panels and GroupBoxes. Boxes with no side buttons or a hidden first button are
    ''' skipped, and no box is ever set back to False here.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        For i As Integer = 0 To PI_Container.Length - 1
            For Each ctrl As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf ctrl Is Ctl_GcColorText
                        ' The Count check comes first so SideButtons(0) is read only when at least
                        ' one button exists; AndAlso stops before the index is used on an empty
                        ' collection.
                        If CType(ctrl, Ctl_GcColorText).SideButtons.Count > 0 AndAlso CType(ctrl, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                            CType(ctrl, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    Case TypeOf ctrl Is Panel, TypeOf ctrl Is GroupBox
                        If ctrl.HasChildren Then
                            InitChildCtrlAllowDrop(ctrl)
                        End If
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Turns F5 on in the Edit_2 stage when database update is permitted and the user has edit
    ''' authority. The btnF5.Enabled check makes repeated calls do nothing once the button is
    ''' already on, and in every other mode the call has no effect.
    ''' </summary>
    Private Sub ChangeKosinBtnStateToCanUse()
        If m_Mode = MyMode.Edit_2 AndAlso m_GamenKyoka.DbKousin AndAlso Not btnF5.Enabled AndAlso m_Kengen.Edit Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If
    End Sub

    ''' <summary>
    ''' Moves the spread to the given cell and shows the overlay editor for it. The order matters:
    ''' SetEditor chooses m_curEditor, EditorUpdateFromCell loads the cell value, and ResizeEditor
    ''' fits the editor before it is shown and brought to the front.
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional ByVal PI_EditorFocus As Boolean = True, Optional ByVal PI_AutoSansyo As Boolean = False)
        Dim strErrMsg As String = ""
        Try
            m_curCol = PI_Col
            m_curRow = PI_Row
            ' Cleared first so that a cell for which SetEditor assigns no editor leaves
            ' m_curEditor as Nothing instead of reusing the previous one.
            m_curEditor = Nothing

            ' When focus is not requested, the explanation text is not updated and the editor is
            ' shown without taking focus.
            If PI_EditorFocus Then
                ShowSetumei("", PI_Row, PI_Col)
            End If

            ' A negative row or column skips moving the active cell, but the method still goes on
            ' to SetEditor with those values.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                With spd1
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With
            End If

            SetEditor()
            ' No editor for this cell: leaving here still runs Finally, and with strErrMsg empty
            ' no message is shown.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            EditorUpdateFromCell()
            ResizeEditor()
            m_curEditor.Show()
            m_curEditor.BringToFront()
            If PI_EditorFocus Then
                m_curEditor.Focus()
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
