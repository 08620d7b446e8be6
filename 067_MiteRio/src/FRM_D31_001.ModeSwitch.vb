' Switches the slip-entry form between its working modes and keeps the detail grid's row menu in
' step with the selected row. SubChangeMode shows or hides the key, header and body groups and
' sets which key-panel text boxes can be edited. It also sets function keys F5 to F11 from the
' mode and from the m_Kengen and m_GamenKyoka flags, then updates the mode label and slip-info
' label. It records the new mode in m_Mode only at the very end, so checks made during the switch
' still see the mode being left. ChangeMenuEnabled moves the grid editor to the block holding a
' new row and enables the insert, move-up, move-down and copy menus from that row's position.
' ChangeMenuEnabled returns errors as -255 plus a ByRef message, while SubChangeMode shows its own
' message box.
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "定数宣言"
#End Region

#Region "変数宣言"

#End Region

#Region "コントロール"

#End Region

#Region "モード変更関連"

    ''' <summary>
    ''' 指定行に応じて行操作メニューの使用可否を切り替える
    ''' </summary>
    ''' <param name="PI_Row">新しい行位置</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>戻り値=0:正常終了, -255:異常終了</returns>
    ''' <remarks></remarks>
    Private Function ChangeMenuEnabled(PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer

        ' The result is -255 until the last step of the Try succeeds, so any exception, including
        ' a DivideByZeroException from Mod when DanSuu is 0, leaves the failure code.
        ChangeMenuEnabled = -255
        Try
            PO_ErrMsg = ""

            ' Rows are grouped in blocks of DanSuu grid rows, and both values round a row down to
            ' the first row of its block. With DanSuu=2, m_curRow=5 and PI_Row=8, OldDan=4 and
            ' NewDan=8. ShowEditor then gets 5+(8-4)=9, so the editor keeps the same offset inside
            ' the new block.
            Dim OldDan As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            Dim NewDan As Integer = PI_Row - (PI_Row Mod m_SpdInfo.DanSuu)

            '表示段の表の内容を隠す
            HideEditor(True)                                                                                        '表示段（表示されているエディット）の内容を隠す

            '表示段の使用行が表示されるように
            ShowEditor(m_curRow + (NewDan - OldDan), m_curCol, True, False)
            '----------------------------------------------------------------
            '状態に応じて メニューを使用不許可にする
            '----------------------------------------------------------------
            Dim iMax As Integer = spd1_Main.RowCount - 1                                                            'ベースが複数段であっても +2 はしない
            ' When rows may be added, the last DanSuu rows hold the total block. iMax is pulled
            ' back past it, so with RowCount=10 and DanSuu=2, iMax goes from 9 to 7.
            If m_GamenKyoka.RowAdd Then                                                                             '行計上４項目の追加・挿入・上下移動が許可されている場合
                iMax = iMax - m_SpdInfo.DanSuu                                                                      '合計行は上下矢印の対象にしない為
            End If

            '行挿入メニューの使用制限
            If m_GamenKyoka.EditValue AndAlso m_GamenKyoka.RowAdd _
                AndAlso (PI_Row <= iMax) Then                                                                       ', 挿入可能
                ' Insert needs edit and row-add permission and a row at or before iMax, which
                ' never lets a row be inserted at the total block.
                mnuRowIns.Enabled = True
            Else
                mnuRowIns.Enabled = False
            End If

            '行上移動メニューの使用制限
            If m_GamenKyoka.EditValue AndAlso m_GamenKyoka.RowMov _
                AndAlso (m_SpdInfo.DanSuu - 1 < PI_Row) AndAlso (PI_Row <= iMax) Then                               ', 移動可能
                ' Move-up also needs PI_Row to be past the first block (PI_Row > DanSuu-1),
                ' because the first block has nothing above it. With DanSuu=2, rows 0 and 1 keep
                ' the menu off.
                mnuRowUp.Enabled = True
            Else
                mnuRowUp.Enabled = False
            End If

            '行下移動メニューの使用制限
            If m_GamenKyoka.EditValue AndAlso m_GamenKyoka.RowMov _
                AndAlso (0 <= PI_Row) AndAlso (PI_Row <= iMax - m_SpdInfo.DanSuu) Then                              ', 移動可能
                ' Move-down stops one whole block before iMax, because the last movable block has
                ' nothing below it to swap with. With iMax=7 and DanSuu=2, rows 0 to 5 allow it
                ' and rows 6 and 7 do not.
                mnuRowDown.Enabled = True
            Else
                mnuRowDown.Enabled = False
            End If

            Dim Value As Integer = 0
            ' For any block but the first, Value is read from field 41 of the block just above the
            ' new one (NewDan-DanSuu plus the field's own Dan offset). For the first block it
            ' stays 0.
            If NewDan <> 0 Then Value = SpdComm.GetCellValue_Integer(spd1_Main, NewDan - m_SpdInfo.DanSuu + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu)

            ' Copy needs move permission, a row after row 0, and a zero in field 41 of the
            ' previous block. Here And binds tighter than AndAlso, so the row test and the Value
            ' test are joined before the permission checks.
            If m_GamenKyoka.EditValue AndAlso m_GamenKyoka.RowMov _
                AndAlso (0 < PI_Row) And Value = 0 Then
                mnuRowCopy.Enabled = True
            Else
                mnuRowCopy.Enabled = False
            End If
            ' Success is reported only after all four menu items have been set.
            ChangeMenuEnabled = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with this
            ' form's type and the name ChangeMenuEnabled.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

    End Function


    ''' <summary>
    ''' Applies every control, function-key and label setting for PI_Mode in one pass, then records
    ''' PI_Mode in m_Mode. The method returns nothing. Both an unknown mode and an exception end in
    ''' a message box in the Finally block, so callers cannot tell whether the switch worked.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim ErrMsg As String = ""
        Try
            '-----------------------------------------------------------------------------------------------------------
            '画面制御の為の処理変更メソッドを呼び出し
            '-----------------------------------------------------------------------------------------------------------
            Select Case PI_Mode
                ' The error state hides and disables all three groups and turns off F5 to F11,
                ' leaving only the keys this method does not touch.
                Case MyMode.InitErr
                    '-------------------------------------------------------------------------------------------------------
                    FK01_SetMenuItemEnable(titleMenu, "仕入先債務情報を表示(&U)", False)

                    grpKey.Enabled = False
                    grpKey.Visible = False

                    grpHd.Enabled = False
                    grpHd.Visible = False

                    grpBd.Enabled = False
                    grpBd.Visible = False

                    '初期化のみで終了
                    '-------------------------------------------------------------------------------------------------------
                    '   ファンクションキーの制御
                    '-------------------------------------------------------------------------------------------------------
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)                                               'F5:表示された伝票を削除
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)                                               'F6:確認画面の表示
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)                                               'F7:伝票追加
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)                                               'F8:伝票修正
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)                                               'F9:伝票削除
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)                                              'F10:
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)                                              'F11:

                ' First stage of adding a slip: only the key group is shown. SetChildCtrlEnabled
                ' turns the whole key panel on before the individual read-only rules below.
                Case MyMode.Add_1
                    '-------------------------------------------------------------------------------------------------------
                    FK01_SetMenuItemEnable(titleMenu, "仕入先債務情報を表示(&U)", False)

                    grpKey.Enabled = True
                    grpKey.Visible = True

                    SetChildCtrlEnabled(pnlKey, True)

                    ' The slip number is typed in only when the numbering method is manual input.
                    ' Otherwise it is shown as a provisional number and cannot be edited.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        lblDenNo_Title.Text = "伝票No"
                        txtDenNo.ReadOnly = False
                    Else
                        lblDenNo_Title.Text = "仮伝票No"
                        txtDenNo.ReadOnly = True
                    End If

                    ' When the order number is mandatory, it is the only key field open; the
                    ' order-receipt number and supplier code come from it.
                    If gkinoSIR_HISSU_HTUNO = True Then
                        txtHtuNo.ReadOnly = False
                        txtJyuNo.ReadOnly = True
                        txtSirskCd.ReadOnly = True
                    Else
                        If gkinoSIR_USE_HTUNO = True Then
                            ' The order number is locked only when an order-receipt number is
                            ' already filled and the order number is blank. For example, JyuNo
                            ' "123" with HtuNo "" gives read-only.
                            If Trim(txtJyuNo.Text) <> "" And Trim(txtHtuNo.Text) = "" Then
                                txtHtuNo.ReadOnly = True
                            Else
                                txtHtuNo.ReadOnly = False
                            End If
                        End If
                        If gkinoSIR_USE_JYUNO = True Then
                            ' A filled order number locks the order-receipt number.
                            If Trim(txtHtuNo.Text) <> "" Then
                                txtJyuNo.ReadOnly = True
                            Else
                                txtJyuNo.ReadOnly = False
                            End If
                        End If
                        ' A filled order number also locks the supplier code. An empty one leaves
                        ' the code open, and Trim makes blank-only text count as empty.
                        If Trim(txtHtuNo.Text) <> "" Then
                            txtSirskCd.ReadOnly = True
                        Else
                            txtSirskCd.ReadOnly = False
                        End If
                    End If
                    txtSirskNm1.ReadOnly = False                                                                        '仕入先コードが同じでも入力は可能としているため
                    txtSirskNm2.ReadOnly = False                                                                        '仕入先コードが同じでも入力は可能としているため

                    grpHd.Enabled = False
                    grpHd.Visible = False

                    grpBd.Enabled = False
                    grpBd.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)                                              'F5:表示された伝票を削除
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)                                              'F6:確認画面の表示
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)                                                 'F7:伝票追加
                    ' Each permission flag is multiplied by -1, so a True flag (-1 in VB) becomes
                    ' 1 and False becomes 0 before it is passed as a key state.
                    SyoriBtnChg(SyoriBtnIdxCom.F8, (m_Kengen.Edit Or m_Kengen.Syokai) * -1)                             'F8:伝票修正
                    ' F9 follows delete permission only, while F8 above opens with either edit or
                    ' inquiry permission.
                    SyoriBtnChg(SyoriBtnIdxCom.F9, m_Kengen.Delete * -1)                                                'F9:伝票削除
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)                                             'F10:
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)                                             'F11:

                ' First stage of editing or deleting: only the slip number is open, because it
                ' picks the existing slip. The order numbers, supplier code and names are all
                ' locked.
                Case MyMode.Edit_1, MyMode.Delete_1
                    '-------------------------------------------------------------------------------------------------------
                    FK01_SetMenuItemEnable(titleMenu, "仕入先債務情報を表示(&U)", False)

                    grpKey.Enabled = True
                    grpKey.Visible = True

                    SetChildCtrlEnabled(pnlKey, True)

                    lblDenNo_Title.Text = "伝票No"
                    txtDenNo.ReadOnly = False
                    If gkinoSIR_USE_HTUNO = True Then txtHtuNo.ReadOnly = True
                    If gkinoSIR_USE_JYUNO = True Then txtJyuNo.ReadOnly = True
                    txtSirskCd.ReadOnly = True
                    txtSirskNm1.ReadOnly = True
                    txtSirskNm2.ReadOnly = True

                    grpHd.Enabled = False
                    grpHd.Visible = False

                    grpBd.Enabled = False
                    grpBd.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)                                              'F5:表示された伝票を削除
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)                                              'F6:確認画面の表示
                    ' In these modes F7 follows add permission. The key for the current mode is
                    ' set in use below, and the other one follows its permission.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, m_Kengen.Add * -1)                                                   'F7:伝票追加

                    If PI_Mode = MyMode.Edit_1 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)                                             'F8:伝票修正
                        SyoriBtnChg(SyoriBtnIdxCom.F9, m_Kengen.Delete * -1)                                            'F9:伝票削除
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, (m_Kengen.Edit Or m_Kengen.Syokai) * -1)                         'F8:伝票修正
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)                                             'F9:伝票削除
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)                                             'F10:
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)                                             'F11:

                ' Second stage of every mode: all three groups are shown. The key panel is locked
                ' first, then only the slip number, supplier code and names are opened again.
                Case MyMode.Add_2, MyMode.Edit_2, MyMode.Delete_2
                    '-------------------------------------------------------------------------------------------------------
                    FK01_SetMenuItemEnable(titleMenu, "仕入先債務情報を表示(&U)", True)

                    grpKey.Enabled = True
                    grpKey.Visible = True

                    SetChildCtrlEnabled(pnlKey, False)

                    ' Only an add with manual numbering lets the slip number still be changed at
                    ' this stage.
                    If (PI_Mode = MyMode.Add_2) And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        txtDenNo.Enabled = True
                        txtDenNo.ReadOnly = False
                    End If
                    ' The supplier code stays enabled but read-only unless the test below opens
                    ' it.
                    txtSirskCd.Enabled = True                                                                           '仕入先コードは常に有効
                    txtSirskCd.ReadOnly = True
                    If Not (PI_Mode = MyMode.Delete_2) Then
                        ' m_Mode still holds the mode being left here, so the code opens only when
                        ' the screen came from an edit stage. It also requires a slip number other
                        ' than 999999999 and edit permission.
                        If ((m_Mode = MyMode.Edit_1) Or (m_Mode = MyMode.Edit_2)) AndAlso Not (m_SirOld.DEN_NO = 999999999) _
                            AndAlso m_GamenKyoka.EditValue Then                                                         '赤黒を除く未輸データが修正の場合は仕入先コードの修正許可

                            txtSirskCd.Enabled = True
                            txtSirskCd.ReadOnly = False
                        End If
                        txtSirskNm1.Enabled = True
                        txtSirskNm1.ReadOnly = False
                        txtSirskNm2.Enabled = True
                        txtSirskNm2.ReadOnly = False
                    End If

                    grpHd.Enabled = True
                    grpHd.Visible = True

                    Dim msg As String = ""
                    ' The message ShrinkHeaderPanel returns is not checked.
                    ShrinkHeaderPanel(msg)
                    lblFilePath.TabStop = False                                                                         'タブアウト不可
                    ' A tax-processing flag of 0 hides and disables the cash option of the
                    ' cost-posting choice. Any other value shows it and enables it.
                    If m_Target.TAX_PROC_FL = 0 Then                                                                    'インボイス対応（伝票立ての税区分が無、無、無の時は税表示消）
                        radGenkakeFl_Cash.Enabled = False                                                               'インボイス対応（原価計上区分変更不可）
                        radGenkakeFl_Cash.Visible = False                                                               'インボイス対応（原価計上区分非表示）
                    Else
                        radGenkakeFl_Cash.Enabled = True                                                                'インボイス対応（原価計上区分変更不可解除）
                        radGenkakeFl_Cash.Visible = True                                                                'インボイス対応（原価計上区分表示）
                    End If

                    grpBd.Enabled = True
                    grpBd.Visible = True

                    ' When not adding and the old slip number is 999999999, column 32's header
                    ' reads as a tax amount and both totals are hidden. The else branch shows only
                    ' the amount total again, so the tax-total label and box keep whatever
                    ' visibility they had before.
                    If Not (PI_Mode = MyMode.Add_2) And (m_SirOld.DEN_NO = 999999999) Then
                        '未輸実績データの修正
                        With m_SpdInfo.Fld(32)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "消費税額"                                   '消費税額
                        End With
                        lblInpKinSum_Title.Visible = False                                                              '仕入金額を非表示
                        lblInpKinSum.Visible = False
                        lblZeiSum_Title.Visible = False                                                                 '消費税額を非表示
                        txtZeiSum.Visible = False
                    Else
                        With m_SpdInfo.Fld(32)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "仕入金額"                                   '仕入金額
                        End With
                        lblInpKinSum_Title.Visible = True                                                               '仕入金額を表示
                        lblInpKinSum.Visible = True
                    End If

                    ' The header panel, the two flag panels and the tax total are locked when
                    ' editing is not allowed, or in the same 999999999 case that changes the
                    ' column header above.
                    If Not m_GamenKyoka.EditValue OrElse (Not (PI_Mode = MyMode.Add_2) And (m_SirOld.DEN_NO = 999999999)) Then

                        SetChildCtrlEnabled(pnlHd, False)
                        ChangeEnabled_Panel(pnlKakouFl, False)
                        ChangeEnabled_Panel(pnlGenkakeFl, False)
                        txtZeiSum.Enabled = False
                    End If

                    '-------------------------------------------------------------------------------------------------------
                    '   ファンクションキーの制御
                    '-------------------------------------------------------------------------------------------------------
                    If PI_Mode = MyMode.Edit_2 Then
                        ' The delete-shown-slip key is off while editing, and otherwise follows
                        ' m_GamenKyoka.DbKousin negated the same way as the permission flags.
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)                                          '伝票修正の場合は削除不可
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, m_GamenKyoka.DbKousin * -1)                                      'F5:表示された伝票を削除
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)                                                'F6:確認画面の表示
                    ' F7, F8 and F9 each receive the Boolean result of comparing PI_Mode, so only
                    ' the key matching the current stage-two mode gets True.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, PI_Mode = MyMode.Add_2)                                              'F7:伝票追加
                    SyoriBtnChg(SyoriBtnIdxCom.F8, PI_Mode = MyMode.Edit_2)                                             'F8:伝票修正
                    SyoriBtnChg(SyoriBtnIdxCom.F9, PI_Mode = MyMode.Delete_2)                                           'F9:伝票削除
                    ' F10 opens only for editing a slip numbered other than 999999999, when the
                    ' order number is not mandatory and the user may add. In every other case it
                    ' is off.
                    If PI_Mode = MyMode.Edit_2 AndAlso                                                                  '伝票修正の場合
                        Not (m_SirOld.DEN_NO = 999999999) AndAlso                                                       '修正データが未輸以外
                        gkinoSIR_HISSU_HTUNO = False AndAlso m_Kengen.Add Then                                          '発注必須が‘発注番号あり’以外
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)                                           'F10:入力許可
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)                                               'F11:

                ' The quick edit and quick delete modes mirror the second stage, but they never
                ' reopen the slip number or supplier code. F6, F7, F10 and F11 stay off.
                Case MyMode.QuickEditWithAutoUnload, MyMode.QuickDeleteWithAutoUnload
                    '-------------------------------------------------------------------------------------------------------
                    FK01_SetMenuItemEnable(titleMenu, "仕入先債務情報を表示(&U)", True)

                    grpKey.Enabled = True
                    grpKey.Visible = True

                    SetChildCtrlEnabled(pnlKey, False)

                    ' The supplier code is always read-only here. The names open only for quick
                    ' edit.
                    txtSirskCd.Enabled = True                                                                           '仕入先コードは常に有効
                    txtSirskCd.ReadOnly = True
                    If Not (PI_Mode = MyMode.QuickDeleteWithAutoUnload) Then
                        txtSirskNm1.Enabled = True
                        txtSirskNm1.ReadOnly = False
                        txtSirskNm2.Enabled = True
                        txtSirskNm2.ReadOnly = False
                    End If

                    grpHd.Enabled = True
                    grpHd.Visible = True

                    Dim msg As String = ""
                    ShrinkHeaderPanel(msg)
                    lblFilePath.TabStop = False                                                                         'タブアウト不可
                    If m_Target.TAX_PROC_FL = 0 Then                                                                    'インボイス対応（伝票立ての税区分が無、無、無の時は税表示消）
                        radGenkakeFl_Cash.Enabled = False                                                               'インボイス対応（原価計上区分変更不可）
                        radGenkakeFl_Cash.Visible = False                                                               'インボイス対応（原価計上区分非表示）
                    Else
                        radGenkakeFl_Cash.Enabled = True                                                                'インボイス対応（原価計上区分変更不可解除）
                        radGenkakeFl_Cash.Visible = True                                                                'インボイス対応（原価計上区分表示）
                    End If

                    grpBd.Enabled = True
                    grpBd.Visible = True

                    ' PI_Mode can never be Add_2 inside this case, so the test depends only on
                    ' whether the old slip number is 999999999.
                    If Not (PI_Mode = MyMode.Add_2) And (m_SirOld.DEN_NO = 999999999) Then
                        '未輸実績データの修正
                        With m_SpdInfo.Fld(32)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "消費税額"                                   '消費税額
                        End With
                        lblInpKinSum_Title.Visible = False                                                              '仕入金額を非表示
                        lblInpKinSum.Visible = False
                        lblZeiSum_Title.Visible = False                                                                 '消費税額を非表示
                        txtZeiSum.Visible = False
                    Else
                        With m_SpdInfo.Fld(32)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "仕入金額"                                   '仕入金額
                        End With
                        lblInpKinSum_Title.Visible = True                                                               '仕入金額を表示
                        lblInpKinSum.Visible = True
                    End If

                    ' Unlike the second-stage case, the lock applies for slip number 999999999 in
                    ' both quick modes, as well as when editing is not allowed.
                    If Not m_GamenKyoka.EditValue OrElse (m_SirOld.DEN_NO = 999999999) Then

                        SetChildCtrlEnabled(pnlHd, False)
                        ChangeEnabled_Panel(pnlKakouFl, False)
                        ChangeEnabled_Panel(pnlGenkakeFl, False)
                        txtZeiSum.Enabled = False
                    End If

                    '-------------------------------------------------------------------------------------------------------
                    '   ファンクションキーの制御
                    '-------------------------------------------------------------------------------------------------------
                    If PI_Mode = MyMode.QuickEditWithAutoUnload Then
                        ' Quick edit turns off F5. Quick delete lets it follow DbKousin.
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)                                          '伝票修正の場合は削除不可
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, m_GamenKyoka.DbKousin * -1)                                      'F5:表示された伝票を削除
                    End If
                    ' The confirm, add, F10 and F11 keys are all off, leaving only F5 and the key
                    ' for the current quick mode.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)                                              'F6:確認画面の表示
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)                                              'F7:伝票追加
                    SyoriBtnChg(SyoriBtnIdxCom.F8, PI_Mode = MyMode.QuickEditWithAutoUnload)                            'F8:伝票修正
                    SyoriBtnChg(SyoriBtnIdxCom.F9, PI_Mode = MyMode.QuickDeleteWithAutoUnload)                          'F9:伝票削除
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)                                             'F10:
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)                                             'F11:

                ' Both simultaneous-entry modes open the header and body at once. They set the
                ' slip number the same way as the first add stage, but they start from a locked
                ' key panel.
                Case MyMode.DoujiSir, MyMode.DoujiHtuSir
                    '-------------------------------------------------------------------------------------------------------
                    FK01_SetMenuItemEnable(titleMenu, "仕入先債務情報を表示(&U)", False)

                    grpKey.Enabled = True
                    grpKey.Visible = True

                    SetChildCtrlEnabled(pnlKey, False)

                    ' With manual numbering the slip number is enabled again. Otherwise only the
                    ' label and read-only flag change, and Enabled keeps what SetChildCtrlEnabled
                    ' left.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        lblDenNo_Title.Text = "伝票No"
                        txtDenNo.Enabled = True
                        txtDenNo.ReadOnly = False
                    Else
                        lblDenNo_Title.Text = "仮伝票No"
                        txtDenNo.ReadOnly = True
                    End If
                    txtSirskCd.Enabled = True                                                                           '仕入先コードは常に有効
                    txtSirskCd.ReadOnly = True
                    ' PI_Mode is never Delete_2 in this case, so the names are always opened.
                    If Not (PI_Mode = MyMode.Delete_2) Then
                        txtSirskNm1.Enabled = True
                        txtSirskNm1.ReadOnly = False
                        txtSirskNm2.Enabled = True
                        txtSirskNm2.ReadOnly = False
                    End If

                    grpHd.Enabled = True
                    grpHd.Visible = True

                    Dim msg As String = ""
                    ShrinkHeaderPanel(msg)

                    ' Only the edit permission decides this lock. The 999999999 slip-number case
                    ' used in the other modes plays no part here.
                    If Not m_GamenKyoka.EditValue Then
                        SetChildCtrlEnabled(pnlHd, False)
                        ChangeEnabled_Panel(pnlKakouFl, False)
                        ChangeEnabled_Panel(pnlGenkakeFl, False)
                        txtZeiSum.Enabled = False
                    End If
                    ' This runs after the lock above, so the value set here for radGenkakeFl_Cash
                    ' is the one that stays. In the two cases above, the lock comes after the
                    ' tax-flag setting.
                    If m_Target.TAX_PROC_FL = 0 Then                                                                    'インボイス対応（伝票立ての税区分が無、無、無の時は税表示消）
                        radGenkakeFl_Cash.Enabled = False                                                               'インボイス対応（原価計上区分変更不可）
                        radGenkakeFl_Cash.Visible = False                                                               'インボイス対応（原価計上区分非表示）
                    Else
                        radGenkakeFl_Cash.Enabled = True                                                                'インボイス対応（原価計上区分変更不可解除）
                        radGenkakeFl_Cash.Visible = True                                                                'インボイス対応（原価計上区分表示）
                    End If

                    grpBd.Enabled = True
                    grpBd.Visible = True

                    ' Add (F7) is in use, F5 follows DbKousin and F11 is usable. Edit, delete,
                    ' confirm and F10 are off.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, m_GamenKyoka.DbKousin * -1)                                          'F5:表示された伝票を削除
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)                                              'F6:確認画面の表示
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)                                                 'F7:伝票追加
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)                                              'F8:
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)                                              'F9:
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)                                             'F10:
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)                                               'F11:

                ' For an unknown mode only the message is set, and execution goes on.
                ' SetSokudenCheck runs, the mode label is blanked and m_Mode still takes the
                ' unknown value before Finally shows the message.
                Case Else
                    '-------------------------------------------------------------------------------------------------------
                    ErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            '速伝チェックの設定
            SetSokudenCheck(PI_Mode)

            '作業モードラベルの設定
            With lblMode
                ' The label text and color follow the mode's family, so first stage, second stage,
                ' quick and simultaneous variants share one appearance. InitErr falls to the
                ' blank, transparent case.
                Select Case PI_Mode
                    Case MyMode.Add_1, MyMode.Add_2, MyMode.DoujiSir, MyMode.DoujiHtuSir
                        .Text = "新規伝票"
                        .BackColor = gcolorModeNew
                    Case MyMode.Edit_1, MyMode.Edit_2, MyMode.QuickEditWithAutoUnload
                        .Text = "伝票修正"
                        .BackColor = gcolorModeEdt
                    Case MyMode.Delete_1, MyMode.Delete_2, MyMode.QuickDeleteWithAutoUnload
                        .Text = "伝票削除"
                        .BackColor = gcolorModeDel
                    Case Else
                        .Text = ""
                        .BackColor = Color.Transparent
                End Select
            End With

            '伝票情報のラベル設定
            Select Case PI_Mode
                ' Only the second edit and delete stages show the update date and time and the
                ' entry clerk of the loaded slip.
                Case MyMode.Edit_2, MyMode.Delete_2
                    lblDenpyoInfo.Text = "更新日時：" & m_SirOld.CHG_YMD & vbCrLf &
                                         "入力担当者：" & m_SirOld.INPMAN_RM
                ' Every other mode, including the quick ones, clears the slip-info text.
                Case Else
                    lblDenpyoInfo.Text = ""
            End Select

            '税区分変更フラグのクリア
            m_WRFileChangeFl = False
            ' The tax-class file flags are cleared and m_Mode is written after everything above,
            ' so the m_Mode test in the second-stage case sees the old mode. An exception anywhere
            ' above skips these resets and leaves m_Mode unchanged.
            m_WRFileClearFl = False
            '作業モードに新モードを記録
            m_Mode = PI_Mode

        Catch ex As Exception

            ' As in ChangeMenuEnabled, frame 0 names this method, so the message ends with the
            ' form type and SubChangeMode.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            ' Both the unknown-mode text and exception text are shown here. An empty ErrMsg means
            ' the switch ran without either.
            If ErrMsg <> "" Then MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
    End Sub

#End Region

End Class
