' Switches the slip entry form between its error, key-entry and detail-entry modes, and keeps
' menus, function keys and input controls in step with the chosen mode and the grid row in use.
' SubChangeMode sets visibility, read-only state and button states for each MyMode value. It
' assigns m_Mode only at the very end, so its own checks of m_Mode still see the mode being left.
' Recursive helpers walk panel and group-box trees to toggle Enabled, clear Modified flags or
' allow drops on child controls, and ChangeEnabled_Panel ties pnlGenkakeFl's enabled state to its
' back color. ChangeMenuEnabled enables the row insert, move and copy menus from the m_GamenKyoka
' permissions and the grid's layout of m_SpdInfo.DanSuu rows per record.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FKCor
Imports FKCor.FKDef
Imports GrapeCity.Spreadsheet.Data


Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001


#Region "メソッド"

    '==============================================================================
    '  【機能】指定した行までカーソルを移動する
    '  【引数】PI_Row : 移動先の行番号
    '  【戻値】0        : 正常
    '          0以外    : 異常
    '  【備考】
    '==============================================================================
    Private Function ChangeMenuEnabled(PI_Row As Integer,
                                       ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 once every menu state is set; if an exception is caught the initial -255 stays
        ' as the result and PO_ErrMsg carries the message. Besides setting the menus, it also
        ' moves the cell editor into the target record block.
        ChangeMenuEnabled = -255

        Dim MaxRow As Integer

        Dim curDanRow As Integer
        Dim tgtDanRow As Integer

        Dim WORK_DEN_GYO As Integer

        Try
            PO_ErrMsg = ""

            ' Both rows are rounded down to the first row of their record block, which is DanSuu
            ' grid rows high; with DanSuu = 2, m_curRow = 5 gives 4 and PI_Row = 8 gives 8.
            curDanRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            tgtDanRow = PI_Row - PI_Row Mod m_SpdInfo.DanSuu

            HideEditor(True)
            ' The editor reopens at the same offset inside the target block, keeping the sub-row
            ' and column; with the numbers above it lands on row 5 + (8 - 4) = 9.
            ShowEditor(m_curRow + (tgtDanRow - curDanRow), m_curCol, True, False)

            ' MaxRow is the last row counted as an existing record; when rows may be added, the
            ' final DanSuu rows are left out, so RowCount 10 with DanSuu 2 gives MaxRow 7.
            MaxRow = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                MaxRow = MaxRow - m_SpdInfo.DanSuu
            End If

            '行挿入判定

            If m_GamenKyoka.EditValue = True AndAlso
               m_GamenKyoka.RowAdd = True AndAlso
               (PI_Row <= MaxRow) Then

                ' Insert needs edit and add permission and a target row no later than MaxRow.
                mnuRowIns.Enabled = True
            Else
                mnuRowIns.Enabled = False
            End If

            '行移動(上へ)
            If m_GamenKyoka.EditValue = True AndAlso
               m_GamenKyoka.RowMov = True AndAlso
               (m_SpdInfo.DanSuu - 1 < PI_Row AndAlso
                PI_Row <= MaxRow) Then

                ' Moving up is refused in the first block (rows 0 to DanSuu - 1), which has no
                ' block above it.
                mnuRowUp.Enabled = True
            Else
                mnuRowUp.Enabled = False
            End If

            '行移動(下へ)
            If m_GamenKyoka.EditValue = True AndAlso
               m_GamenKyoka.RowMov = True AndAlso
               (0 <= PI_Row AndAlso
                PI_Row <= MaxRow - m_SpdInfo.DanSuu) Then

                ' Moving down stops one block before MaxRow; with MaxRow 7 and DanSuu 2, rows 0 to
                ' 5 qualify.
                mnuRowDown.Enabled = True
            Else
                mnuRowDown.Enabled = False
            End If

            ' WORK_DEN_GYO is read from the block just above the target, at the field's own
            ' sub-row and column; the first block has no block above, so the value stays 0.
            WORK_DEN_GYO = 0
            If tgtDanRow <> 0 Then
                WORK_DEN_GYO = SpdComm.GetCellValue_Integer(spd1_Main, tgtDanRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.WORK_DEN_GYO).Dan,
                                                                       m_SpdInfo.Fld(fldId.WORK_DEN_GYO).Retu)
            End If

            '行複写
            If (m_GamenKyoka.EditValue = True AndAlso
                m_GamenKyoka.RowMov = True AndAlso
                0 < PI_Row) And WORK_DEN_GYO = 0 Then '明細行の場合のみ

                ' Copy needs edit and move permission, a row past 0, and a zero WORK_DEN_GYO in
                ' the preceding block; the outer And is not short-circuiting, so both sides are
                ' evaluated.
                mnuRowCopy.Enabled = True
            Else
                mnuRowCopy.Enabled = False
            End If

            ChangeMenuEnabled = 0
        Catch ex As Exception
            ' Frame 0 of a stack trace created here is this method, so the message names its
            ' declaring type and ChangeMenuEnabled.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        End Try

    End Function

    '==============================================================================
    '  【機能】画面(入力エリア)のモード切替
    '  【引数】PI_Mode　: 対象モード
    '  【戻値】なし
    '  【備考】
    '==============================================================================
    Private Sub SubChangeMode(PI_Mode As MyMode)

        ' ErrMsg collects either the bad-mode message or an exception message, and the Finally
        ' block shows it in a message box; the caller receives no status.
        Dim ErrMsg As String = ""

        Try

            Select Case PI_Mode

                ' Error mode hides the key, header and body groups, disables both customer menu
                ' items and puts F5 to F11 out of use.
                Case MyMode.InitErr

                    'メニュー/ボタン制御  
                    FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    FK01_SetMenuItemEnable(titleMenu, "請求先コード確認・変更(&Q)", False)

                    'SPREAD
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpKey
                        .Enabled = False
                        .Visible = False
                    End With

                    'ファンクションボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Key entry for a new slip shows only the key group; header and body stay hidden
                ' until one of the *_2 modes is set.
                Case MyMode.Add_1  '新規伝票:キー入力

                    'メニュー/ボタン制御  
                    FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    FK01_SetMenuItemEnable(titleMenu, "請求先コード確認・変更(&Q)", False)

                    'SPREAD
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(pnlKey, True)
                    ' With the Nyuryoku numbering method the user types the slip number; otherwise
                    ' the number field is read-only and titled as a provisional number.
                    If m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                        lblDenNo_Title.Text = "伝票No"
                        txtDenNo.ReadOnly = False
                    Else
                        lblDenNo_Title.Text = "仮伝票No"
                        txtDenNo.ReadOnly = True
                    End If

                    '伝区
                    If gkinoURI_HISSU_JYUNO = True Then
                        ' When gkinoURI_HISSU_JYUNO is set, the order number is editable and the
                        ' customer code read-only. Otherwise the customer code is editable only
                        ' while the order number text is blank, and txtJyuNo keeps its previous
                        ' ReadOnly state if gkinoURI_USE_JYUNO is off.
                        txtJyuNo.ReadOnly = False
                        txtTokskCd.ReadOnly = True
                    Else
                        If gkinoURI_USE_JYUNO = True Then
                            txtJyuNo.ReadOnly = False
                        End If
                        If Trim(txtJyuNo.Text) = "" Then
                            txtTokskCd.ReadOnly = False
                        Else
                            txtTokskCd.ReadOnly = True
                        End If
                    End If

                    '得意先名
                    txtTokskNm1.ReadOnly = False
                    txtTokskNm2.ReadOnly = False

                    ' A saved height of 0 means none was recorded, so the current header height is
                    ' kept.
                    If m_grpHdHeight <> 0 Then grpHd.Height = m_grpHdHeight

                    'ファンクションボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)
                    ' CInt(True) is -1 in VB, so multiplying by -1 yields state value 1 when the
                    ' permission holds and 0 when it does not.
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(m_Kengen.Delete) * -1)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Key entry for edit or delete always lets the user type the slip number and locks
                ' the customer fields.
                Case MyMode.Edit_1, MyMode.Delete_1

                    'メニュー/ボタン制御  
                    FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    FK01_SetMenuItemEnable(titleMenu, "請求先コード確認・変更(&Q)", False)

                    'SPREAD
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(pnlKey, True)
                    lblDenNo_Title.Text = "伝票No"
                    txtDenNo.ReadOnly = False
                    If gkinoURI_USE_JYUNO = True Then
                        ' txtJyuNo is locked only when gkinoURI_USE_JYUNO is on; otherwise its
                        ' ReadOnly state is left as it was.
                        txtJyuNo.ReadOnly = True
                    End If
                    txtTokskCd.ReadOnly = True
                    txtTokskNm1.ReadOnly = True
                    txtTokskNm2.ReadOnly = True

                    If m_grpHdHeight <> 0 Then grpHd.Height = m_grpHdHeight

                    'ファンクションボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CInt(m_Kengen.Add) * -1)
                    ' The function key of the current mode is InUse; the other key of F8 and F9
                    ' gets 1 or 0 from the Edit-or-Syokai permission or the Delete permission.
                    If PI_Mode = MyMode.Edit_1 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(m_Kengen.Delete) * -1)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Detail entry keeps the key group visible with its children disabled, then shows
                ' the header and body groups.
                Case MyMode.Add_2, MyMode.Edit_2, MyMode.Delete_2

                    'メニュー/ボタン制御  
                    FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", True)
                    ' In Add_2 the billing-code menu item is not touched, so it keeps whatever
                    ' state it already had.
                    If PI_Mode <> MyMode.Add_2 Then
                        FK01_SetMenuItemEnable(titleMenu, "請求先コード確認・変更(&Q)", True)
                    End If

                    'SPREAD
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    ' All key-panel children are disabled first; the slip number and customer code
                    ' are then re-enabled one by one below.
                    SetChildCtrlEnabled(pnlKey, False)

                    If PI_Mode = MyMode.Add_2 And
                       m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                        ' A user-numbered new slip keeps its number editable during detail entry.
                        With txtDenNo
                            .Enabled = True
                            .ReadOnly = False
                        End With
                    End If

                    With txtTokskCd
                        .Enabled = True
                        .ReadOnly = True
                    End With

                    If PI_Mode <> MyMode.Delete_2 Then
                        ' m_Mode still holds the mode being left, so the customer code becomes
                        ' editable only when coming from Edit_1 or Edit_2, with DEN_NO not equal
                        ' to 999999999 and value editing allowed.
                        If (((m_Mode = MyMode.Edit_1 Or m_Mode = MyMode.Edit_2) AndAlso m_UriOld.DEN_NO <> 999999999) And
                             m_GamenKyoka.EditValue = True) Then

                            With txtTokskCd
                                .Enabled = True
                                .ReadOnly = False
                            End With

                        End If
                        With txtTokskNm1
                            .Enabled = True
                            .ReadOnly = False
                        End With
                        With txtTokskNm2
                            .Enabled = True
                            .ReadOnly = False
                        End With
                    End If

                    With grpHd
                        .Enabled = True
                        .Visible = True
                    End With
                    ShrinkHeaderPanel("")
                    ' The cash radio button is shown only when TAX_PROC_FL is nonzero.
                    If m_Target.TAX_PROC_FL = 0 Then
                        With radGenkakeFl_Cash
                            .Enabled = False
                            .Visible = False
                        End With
                    Else
                        With radGenkakeFl_Cash
                            .Enabled = True
                            .Visible = True
                        End With
                    End If
                    With grpBd
                        .Enabled = True
                        .Visible = True
                    End With

                    ' For a slip other than a new one whose DEN_NO is 999999999, the amount column
                    ' is titled as a tax amount and the gross-profit, input-total and tax-total
                    ' displays are hidden.
                    If PI_Mode <> MyMode.Add_2 And m_UriOld.DEN_NO = 999999999 Then
                        With spd1_Main
                            .ColumnHeader.Cells(m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu).Value = "消費税額"
                        End With
                        lblArariGak_Title.Visible = False
                        lblArariGak.Visible = False
                        lblArariRitu_Title.Visible = False
                        lblArariRitu.Visible = False
                        lblInpKinSum_Title.Visible = False
                        lblInpKinSum.Visible = False
                        lblZeiSum_Title.Visible = False
                        txtZeiSum.Visible = False
                    Else
                        With spd1_Main
                            .ColumnHeader.Cells(m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu).Value = "売上金額"
                        End With

                        ' Gross-profit labels follow the gkinoURI_DISP_ARARI setting rather than
                        ' being always shown.
                        lblArariGak_Title.Visible = gkinoURI_DISP_ARARI
                        lblArariGak.Visible = gkinoURI_DISP_ARARI
                        lblArariRitu_Title.Visible = gkinoURI_DISP_ARARI
                        lblArariRitu.Visible = gkinoURI_DISP_ARARI

                        lblInpKinSum_Title.Visible = True
                        lblInpKinSum.Visible = True
                        ' The tax total shows again for the tax modes that SubModeAdd_2 and
                        ' SubModeEdit_2 show it for.
                        lblZeiSum_Title.Visible = (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse
                                                   m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto OrElse
                                                   m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti)
                        txtZeiSum.Visible = lblZeiSum_Title.Visible
                    End If

                    ' Header input is locked when values may not be edited, or in the same
                    ' 999999999 case as above. pnlGenkakeFl goes through ChangeEnabled_Panel, so
                    ' its back color changes as well.
                    If m_GamenKyoka.EditValue = False OrElse
                       (PI_Mode <> MyMode.Add_2 And m_UriOld.DEN_NO = 999999999) Then
                        SetChildCtrlEnabled(pnlHd, False)
                        ChangeEnabled_Panel(pnlGenkakeFl, False)
                        txtZeiSum.Enabled = False
                    End If

                    'ファンクションボタン制御
                    If PI_Mode = MyMode.Edit_2 Then
                        ' In Edit_2 the update key starts out of use; ChangeKosinBtnStateToCanUse
                        ' can later switch it to CanUse. In the other modes it gets 1 or 0 from
                        ' DbKousin.
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, CInt(m_GamenKyoka.DbKousin) * -1)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    ' CInt is not negated here, so the key of the active mode gets state value -1
                    ' and the other two get 0.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CInt(PI_Mode = MyMode.Add_2))
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(PI_Mode = MyMode.Edit_2))
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(PI_Mode = MyMode.Delete_2))
                    If PI_Mode = MyMode.Edit_2 AndAlso
                       m_UriOld.DEN_NO <> 999999999 AndAlso
                       gkinoURI_HISSU_JYUNO = False AndAlso
                       m_Kengen.Add = True Then
                        ' F10 is offered only in Edit_2 for a slip whose DEN_NO is not 999999999,
                        ' while order numbers are not mandatory and the user has add permission.
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                Case Else

                    ' An unknown mode only builds a message. The steps after this Select still
                    ' run, so the mode label is cleared and m_Mode still takes the unknown value.
                    ErrMsg = "入力パラメータが不正です。" & vbCrLf &
                             "PI_Mode = " & CInt(PI_Mode) & "  " &
                             "SubChangeModeプロシージャ"

            End Select

            ' SetSokudenCheck receives the new mode before m_Mode is updated.
            SetSokudenCheck(PI_Mode)

            With lblMode

                ' InitErr and any other value fall to Case Else, which leaves empty text on a
                ' transparent background.
                Select Case PI_Mode

                    Case MyMode.Add_1, MyMode.Add_2

                        .Text = "新規伝票"
                        .BackColor = gcolorModeNew

                    Case MyMode.Edit_1, MyMode.Edit_2

                        .Text = "伝票修正"
                        .BackColor = gcolorModeEdt

                    Case MyMode.Delete_1, MyMode.Delete_2

                        .Text = "伝票削除"
                        .BackColor = gcolorModeDel

                    Case Else

                        .Text = ""
                        .BackColor = Color.Transparent

                End Select

            End With

            Select Case PI_Mode

                Case MyMode.Edit_2, MyMode.Delete_2

                    ' Edit and delete detail modes show when the loaded slip was last changed and
                    ' who entered it, both taken from m_UriOld.
                    lblDenpyoInfo.Text = "更新日時：" & m_UriOld.CHG_YMD & vbCrLf &
                                         "入力担当者：" & m_UriOld.INPMAN_RM

                Case Else

                    lblDenpyoInfo.Text = ""

            End Select

            ' Assigned last, so all code above compares m_Mode against the previous mode; if an
            ' exception occurs first, m_Mode keeps the old mode.
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        Finally

            If ErrMsg <> "" Then
                ' Shown from Finally, so both a bad mode and a caught exception reach the user,
                ' with the screen name as the caption.
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '2022.10.11
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control,
                                        PI_ChildEnabled As Boolean)

        ' Walks the container's direct children and recurses into nested panels and group boxes;
        ' the container itself is not changed. Matching uses the exact runtime type name, so a
        ' derived type with another name is skipped.
        For Each ctrl As Control In PI_Container.Controls
            Select Case TypeName(ctrl)
                Case "Ctl_GcColorText",
                     "Ctl_GcColorNum",
                     "Ctl_GcColorDate",
                     "Ctl_GcColorCombo",
                     "Ctl_GcCdBox",
                     "Ctl_ColorCheck",
                     "Ctl_ColorRadio",
                     "Button"
                    ctrl.Enabled = PI_ChildEnabled
                Case "Panel",
                     "GroupBox"

                    ' pnlGenkakeFl is found by Name and switched as one unit through
                    ' ChangeEnabled_Panel, which also recolors it, instead of descending into its
                    ' children.
                    If ctrl.Name = pnlGenkakeFl.Name Then
                        '2022.10.13
                        ChangeEnabled_Panel(DirectCast(ctrl, Panel), PI_ChildEnabled)
                    Else
                        If ctrl.HasChildren Then
                            SetChildCtrlEnabled(ctrl, PI_ChildEnabled)
                        End If
                    End If

            End Select
        Next
    End Sub
    ''' <summary>
    ''' Disabled panels get lockedBackColor and enabled ones go back to a transparent back color, so
    ''' re-enabling also removes the locked look.
    ''' </summary>
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As Panel,
                                    PI_Enabled As Boolean)
        With PI_Panel
            If PI_Enabled = True Then
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                .Enabled = False
                .BackColor = lockedBackColor
            End If
        End With
    End Sub

    '======================================================================
    '  【機能】引数でセットされたコントロールの子コントロールのModifiedプロパティを
    '          すべてFalseにセットする
    '          再帰処理
    '  【引数】PI_Container() : 初期化を行うコンテナ
    '  【戻値】なし
    '  【備考】Modifiedプロパティは親コンテナも変更時に影響を受ける
    '          (例:txtA,txtB,pnlCのコンテナ(パネル)にある場合、
    '           txtAのModifiedをTrueにするとpnlCのModifiedも変わる)
    '======================================================================
    Private Sub InitChildCtrlModified(ParamArray PI_Container() As Control)

        ' Each container in the ParamArray is walked in turn, and recursion passes one nested
        ' container at a time. Only the five listed input types are reset; other controls keep
        ' their Modified value.
        For cnt As Integer = 0 To PI_Container.Length - 1
            For Each ctrl As Control In PI_Container(cnt).Controls
                Select Case TypeName(ctrl)
                    Case "Ctl_GcColorText"
                        DirectCast(ctrl, Ctl_GcColorText).Modified = False
                    Case "Ctl_GcColorNum"
                        DirectCast(ctrl, Ctl_GcColorNum).Modified = False
                    Case "Ctl_GcColorDate"
                        DirectCast(ctrl, Ctl_GcColorDate).Modified = False
                    Case "Ctl_GcColorCombo"
                        DirectCast(ctrl, Ctl_GcColorCombo).Modified = False
                    Case "Ctl_GcCdBox"
                        DirectCast(ctrl, Ctl_GcCdBox).Modified = False
                    Case "Panel", "GroupBox"
                        If ctrl.HasChildren Then
                            InitChildCtrlModified(ctrl)
                        End If
                End Select
            Next
        Next

    End Sub

    '======================================================================
    '  【機能】引数でセットされたコントロールの子コントロールのAllowDropプロパティを
    '          すべてTrueにセットする
    '          再帰処理
    '  【引数】PI_Container() : セット対象のコンテナリスト
    '  【戻値】なし
    '  【備考】他画面にドラッグドロップを行うコントロールにのみ適用
    '======================================================================
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Control)

        ' Unlike the Enabled and Modified walkers, this one matches with TypeOf, so types derived
        ' from Ctl_GcColorText, Panel or GroupBox also qualify.
        For cnt As Integer = 0 To PI_Container.Length - 1
            For Each ctrl As Control In PI_Container(cnt).Controls
                Select Case True
                    Case TypeOf (ctrl) Is Ctl_GcColorText
                        ' A drop is allowed only on a text box whose first side button is shown;
                        ' the Count check keeps SideButtons(0) from being read on a box with no
                        ' buttons.
                        If DirectCast(ctrl, Ctl_GcColorText).SideButtons.Count > 0 AndAlso
                           DirectCast(ctrl, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then

                            DirectCast(ctrl, Ctl_GcColorText).DropDown.AllowDrop = True

                        End If

                    Case TypeOf (ctrl) Is Panel,
                         TypeOf (ctrl) Is GroupBox
                        If ctrl.HasChildren Then
                            InitChildCtrlAllowDrop(ctrl)
                        End If
                End Select
            Next
        Next

    End Sub

#End Region

#Region "ボタン状態制御"

    '======================================================================
    '   【機能】更新ボタンの状態を「使用可能」に変更する。
    '   【引数】なし
    '   【戻値】なし
    '   【備考】権限・ボタン使用状況を考慮する
    '======================================================================
    Private Sub ChangeKosinBtnStateToCanUse()
        '2022.10.13
        If (m_Mode = MyMode.Edit_2 AndAlso
            m_GamenKyoka.DbKousin = True AndAlso
            btnF5.Enabled = False AndAlso
            m_Kengen.Edit = True) Then
            ' Acts only in Edit_2, with form update permission and user edit permission, and only
            ' while btnF5 is disabled; calling it while the key is already enabled changes
            ' nothing.
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If
    End Sub

#End Region

End Class
