' Switches the order input screen between its modes and keeps the grid editor and the row menu in
' step with the current cell. SubChangeMode sets which of the key, header and body groups are
' visible and editable, the state of the F5 to F11 function buttons, the menu item, and the mode
' label, and then stores the mode in m_Mode. ChangeMenuEnabled treats the grid as records of
' m_SpdInfo.DanSuu rows each. It uses m_curRow and m_curCol, which ShowEditor writes, to move the
' editor and to enable the insert, move and copy menu items. The recursive helpers walk container
' controls to enable inputs, clear Modified flags or allow drop on dropdowns. Errors are caught
' and become message text, either shown in a message box or returned through PO_ErrMsg.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001


#Region "メニューの使用可否の制御"
    ''' <summary>
    ''' Returns 0 on success, or -255 if an exception occurs; on failure PO_ErrMsg holds the
    ''' message, the class name and the method name. The editor moves to the same sub-row inside the
    ''' newly selected record, and then the four row menu items are set.
    ''' </summary>
    Private Function ChangeMenuEnabled(ByVal PI_Row As Integer, _
                                      ByRef PO_ErrMsg As String) As Integer

        ' The return value starts at the failure code, so an exception thrown at any step leaves
        ' -255.
        Dim RtnVal As Integer = -255
        Try
            PO_ErrMsg = ""

            Dim intROW_KEY_Old As Integer           'Keyの開始行
            Dim intROW_KEY_New As Integer           'Keyの開始行
            Dim intChk_Bottom As Integer            '行操作可能な最終行
            Dim genmSyukkaFl As FKDef.genmSyukkaFl  '出荷完了フラグ
            Dim DataKbn As Integer
            Dim KAKUTEI_DATE As Integer             '確定日
            Dim RENKEI_FL As Integer                '連携完了

            '初期化
            intROW_KEY_Old = 0                      'Key値の現在の開始位置
            intROW_KEY_New = 0                      'Key値の現在の開始位置

            '選択行のセットアップ
            intROW_KEY_Old = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            ' Rounding down to a multiple of DanSuu gives the first grid row of the record. For
            ' example, with DanSuu 3 and PI_Row 7, this gives 7 - 1 = 6.
            intROW_KEY_New = PI_Row - (PI_Row Mod m_SpdInfo.DanSuu)

            '選択した行移動
            HideEditor(True)
            ' This keeps the editor's offset inside the record. With DanSuu 3, m_curRow 4 (record
            ' start 3) and PI_Row 7 (record start 6), the editor goes to 4 + 3 = 7. ShowEditor
            ' overwrites m_curRow, so the old record start must be computed before this call.
            ShowEditor(m_curRow + (intROW_KEY_New - intROW_KEY_Old), m_curCol)

            '削除行チェック
            intChk_Bottom = Me.spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                ' When row adding is allowed, the last DanSuu rows are excluded from row
                ' operations. For example, with RowCount 12 and DanSuu 3, the bottom row goes from
                ' 11 to 8.
                intChk_Bottom = intChk_Bottom - Me.m_SpdInfo.DanSuu
            End If

            '行挿入の終了条件設定
            If m_GamenKyoka.EditValue And m_GamenKyoka.RowAdd And PI_Row <= intChk_Bottom Then
                Me.mnuRowIns.Enabled = True                           '行挿入
            Else
                Me.mnuRowIns.Enabled = False                          '行挿入
            End If

            '上へ移動の終了条件設定
            If m_GamenKyoka.EditValue And m_GamenKyoka.RowMov And _
                    PI_Row > (m_SpdInfo.DanSuu - 1) And PI_Row <= intChk_Bottom Then
                ' Moving up needs the row to lie outside the first record (PI_Row >= DanSuu) and
                ' within the operable range.
                Me.mnuRowUp.Enabled = True                          '上へ移動
            Else
                Me.mnuRowUp.Enabled = False                         '上へ移動
            End If

            '下へ移動の終了条件設定
            If m_GamenKyoka.EditValue And m_GamenKyoka.RowMov And _
                    PI_Row >= 0 And PI_Row <= intChk_Bottom - m_SpdInfo.DanSuu Then
                ' Moving down needs a whole record below that still lies within range. With a
                ' bottom row of 8 and DanSuu 3, rows 0 to 5 qualify.
                Me.mnuRowDown.Enabled = True                          '下へ移動
            Else
                Me.mnuRowDown.Enabled = False                         '下へ移動
            End If

            'コピーチェック
            genmSyukkaFl = FKDef.genmSyukkaFl.Mi    '出荷完了fl
            ' These defaults apply when the selected record is the first one (record start 0),
            ' because no earlier record exists to read.
            KAKUTEI_DATE = 0
            ' The flags are read from the record just before the selected one: that record's start
            ' plus the field's Dan offset, at the field's Retu column. For example, with DanSuu 3,
            ' a record start of 6 and Dan 1, the value comes from row 4.
            If intROW_KEY_New <> 0 Then
                '出荷完了fl

                genmSyukkaFl = CType(SpdComm.GetCellValue_Integer( _
                   spd1_Main, intROW_KEY_New - m_SpdInfo.DanSuu + m_SpdInfo.Fld(58).Dan, m_SpdInfo.Fld(58).Retu), FKDef.genmSyukkaFl)

                '確定日
                KAKUTEI_DATE = CType(SpdComm.GetCellValue_Integer( _
                   spd1_Main, intROW_KEY_New - m_SpdInfo.DanSuu + m_SpdInfo.Fld(45).Dan, m_SpdInfo.Fld(45).Retu), Integer)

                '連携完了
                RENKEI_FL = CType(SpdComm.GetCellValue_Integer( _
                   spd1_Main, intROW_KEY_New - m_SpdInfo.DanSuu + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu), Integer)

            End If

            ' Copy is enabled only with edit and move permission and a row above 0, and only when
            ' the earlier record is unshipped (Mi), has a zero confirmation date and a zero
            ' linkage flag, and DataKbn is 0.
            If m_GamenKyoka.EditValue And m_GamenKyoka.RowMov And PI_Row > 0 And _
               genmSyukkaFl = FKDef.genmSyukkaFl.Mi And KAKUTEI_DATE = 0 And _
               RENKEI_FL = 0 And DataKbn = 0 Then
                Me.mnuRowCopy.Enabled = True
            Else
                Me.mnuRowCopy.Enabled = False
            End If

            RtnVal = 0  'OK

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method where the error was caught.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & _
                        vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnVal

    End Function
#End Region
#Region "モードの変更"
    ''' <summary>
    '''     モード変更を行う。
    ''' </summary>
    ''' <param name="PI_Mode">モード</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Each mode case sets the groups, buttons and menu item. The steps after the Select still
        ' run when PI_Mode is not recognised, so that mode is stored in m_Mode before the message
        ' box appears.
        Dim ErrMsg As String = ""
        Try
            'モード処理
            Select Case PI_Mode
                ' The error state hides and disables all three groups and marks every button from
                ' F5 to F11 OutOfUse.
                Case MyMode.InitErr     'エラー時（メニューも禁止）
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

                    '保存
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)

                    '照会
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                    ' 新規
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)

                    ' 訂正
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)

                    '削除
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    '行追加
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)

                    '行削除
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)


                ' New entry start: only the key group is shown, F7 is InUse, and F8 and F9 depend
                ' on permissions.
                Case MyMode.AddNew
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)

                    With grpKey     'キー部
                        .Enabled = True
                        .Visible = True
                        SetChildCtrlEnabled(pnlKey, True)   'キー部を使用可能にする。
                        '（キーを最初から入力可能な場合のみ）
                        If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                            lblJyuNo_Title.Text = "受注No"
                            OrderNoEditor.ReadOnly = False   '受注No
                        Else
                            lblJyuNo_Title.Text = "仮受注No"
                            OrderNoEditor.ReadOnly = True    '受注No
                        End If
                        txtMitNo.ReadOnly = False   '見積No
                        ' The customer code stays editable only while the estimate number is
                        ' blank. Once an estimate number is entered, the customer code is locked.
                        If Trim(txtMitNo.Text) = "" Then
                            txtTokskCd.ReadOnly = False '得意先コード
                        Else
                            txtTokskCd.ReadOnly = True  '得意先コード
                        End If
                        txtTokskNm1.ReadOnly = False       '得意先名１
                        txtTokskNm2.ReadOnly = False       '得意先名2
                    End With

                    With grpHd   'ヘッダー部
                        .Enabled = False
                        .Visible = False
                    End With

                    With grpBd   'ボディー部
                        .Enabled = False
                        .Visible = False
                    End With

                    '保存
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)

                    '照会
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                    ' 新規
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)

                    ' 訂正
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1, SyoriBtnState))

                    '削除
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(m_Kengen.Delete) * -1, SyoriBtnState))

                    '行追加
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)

                    '行削除
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)


                ' Edit and delete selection: only the order number can be typed in the key group,
                ' and the header and body stay hidden.
                Case MyMode.Edit2, MyMode.Delete2                         '訂正・削除モード表示（モード表示画面）
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)

                    With grpKey     'キー部
                        .Enabled = True
                        .Visible = True
                        SetChildCtrlEnabled(pnlKey, True)   'キー部を使用可能にする。
                        lblJyuNo_Title.Text = "受注No"
                        OrderNoEditor.ReadOnly = False   '受注No
                        txtMitNo.ReadOnly = True    '見積No
                        txtTokskCd.ReadOnly = True  '得意先コード
                        txtTokskNm1.ReadOnly = True       '得意先名
                        txtTokskNm2.ReadOnly = True       '得意先名2
                    End With

                    With grpHd   'ヘッダー部
                        .Enabled = False
                        .Visible = False
                    End With

                    With grpBd   'ボディー部
                        .Enabled = False
                        .Visible = False
                    End With

                    '保存
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)

                    '照会
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                    ' 新規
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CType(CInt(m_Kengen.Add) * -1, SyoriBtnState))

                    ' 訂正
                    If PI_Mode = MyMode.Edit2 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)
                        ' CInt(True) is -1 in VB, so multiplying by -1 maps True to 1 and False to
                        ' 0 before the cast to SyoriBtnState. The button for the active mode is
                        ' InUse, while the other of F8 and F9 follows the user's rights.
                        SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(m_Kengen.Delete) * -1, SyoriBtnState))
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1, SyoriBtnState))
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
                    End If

                    '行追加
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)

                    '行削除
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Data entry modes show all three groups. The key inputs are locked except the
                ' order number (only for Add2 with input numbering) and the customer names (not in
                ' Delete_2).
                Case MyMode.Add2, MyMode.Edit3, MyMode.Delete_2 '新規・訂正・削除モード表示（データエントリー画面）
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", True)

                    With grpKey     'キー部
                        .Enabled = True
                        .Visible = True
                        ' The key panel is disabled as a whole first, and the lines below
                        ' re-enable selected controls. Reversing this order would undo those
                        ' exceptions.
                        SetChildCtrlEnabled(pnlKey, False)  'キー部を使用不能にする。
                        '受注No
                        If PI_Mode = MyMode.Add2 And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                            OrderNoEditor.Enabled = True
                            OrderNoEditor.ReadOnly = False
                        End If
                        '得意先コード
                        txtTokskCd.Enabled = True
                        txtTokskCd.ReadOnly = True
                        If Not PI_Mode = MyMode.Delete_2 Then
                            txtTokskNm1.Enabled = True
                            txtTokskNm1.ReadOnly = False
                            txtTokskNm2.Enabled = True
                            txtTokskNm2.ReadOnly = False
                        End If
                    End With

                    With grpHd   'ヘッダー部
                        .Enabled = True
                        .Visible = True

                        '全体
                        Dim strMsg As String = ""
                        ShrinkHeaderPanel(strMsg)

                        lblFilePath.TabStop = False

                        ' Without edit permission, the header inputs, the pnlGenkakeFl panel, the
                        ' tax total and both customer names are disabled. This overrides the name
                        ' settings made in the key group above.
                        If m_GamenKyoka.EditValue = False Then  '変更権がない
                            SetChildCtrlEnabled(HeaderPanel, False)   'ヘッダーを使用不能にする。
                            ChangeEnabled_Panel(pnlGenkakeFl, False)  '原価 and 掛/現金区分
                            txtZeiSum.Enabled = False '消費税集計
                            txtTokskNm1.Enabled = False '得意先名１
                            txtTokskNm2.Enabled = False '得意先名２
                        End If

                        ' The cash option is shown and usable only when m_Target.TAX_PROC_FL is
                        ' nonzero.
                        If m_Target.TAX_PROC_FL = 0 Then
                            radGenkakeFl_Cash.Enabled = False
                            radGenkakeFl_Cash.Visible = False
                        Else
                            radGenkakeFl_Cash.Enabled = True
                            radGenkakeFl_Cash.Visible = True
                        End If
                    End With

                    With grpBd              'ボディー部
                        .Enabled = True
                        .Visible = True
                    End With

                    ' In Edit3, save starts OutOfUse. ChangeKosinBtnStateToCanUse is what later
                    ' makes it usable. In the other data entry modes, save follows DbKousin
                    ' through the same -1 mapping.
                    If PI_Mode = MyMode.Edit3 Then
                        '保存
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Else
                        '保存
                        SyoriBtnChg(SyoriBtnIdxCom.F5, CType(CInt(m_GamenKyoka.DbKousin) * -1, SyoriBtnState))
                    End If
                    '照会
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)

                    ' 新規
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CType(CInt(PI_Mode = MyMode.Add2), SyoriBtnState))

                    ' 訂正
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(PI_Mode = MyMode.Edit3), SyoriBtnState))

                    '削除
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(PI_Mode = MyMode.Delete_2), SyoriBtnState))

                    '行追加
                    If PI_Mode = MyMode.Edit3 And m_Kengen.Add Then
                        ' Row adding is offered only when correcting an existing record and the
                        ' user has the add right.
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    '行削除
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                Case Else
                    ErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                        "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            '速報比較ボタン
            SetSokudenCheck(PI_Mode)

            'モード表示
            With Me.lblMode
                ' The label text and color follow the mode family, and an unknown mode leaves the
                ' label empty with a transparent background.
                Select Case PI_Mode
                    Case MyMode.AddNew, MyMode.Add2
                        .Text = "新規伝票"
                        .BackColor = FK01.gcolorModeNew
                    Case MyMode.Edit2, MyMode.Edit3
                        .Text = "伝票修正"
                        .BackColor = FK01.gcolorModeEdt
                    Case MyMode.Delete2, MyMode.Delete_2
                        .Text = "伝票削除"
                        .BackColor = FK01.gcolorModeDel

                    Case Else
                        .Text = ""
                        .BackColor = Color.Transparent
                End Select

                'MOD S 2013/02/20
                Select Case PI_Mode
                    ' Only the correction and deletion entry screens show the loaded record's
                    ' update time and input person from m_JyuOld.
                    Case MyMode.Edit3, _
                         MyMode.Delete_2
                        'モード表示超詳細
                        Me.lblDenpyoInfo.Text =
                            "更新日時：" & m_JyuOld.CHG_YMD & vbCrLf &
                            "入力担当者：" & m_JyuOld.INPMAN_RM
                    Case Else
                        Me.lblDenpyoInfo.Text = ""
                End Select
                'MOD E 2013/02/20

            End With

            '最後にモードを保存
            m_WRFileChangeFl = False
            ' The flags are reset and the mode is saved only after all UI changes. An exception
            ' before this point leaves m_Mode at its previous value.
            m_WRFileClearFl = False
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & _
                        vbCrLf & sf.GetMethod.Name
        Finally
            ' One message box covers both an invalid mode and a caught exception.
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show( _
                        ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region
#Region "子コントロールを使用可能・使用不能にする。"
    ''' <summary>
    ''' Controls are matched by runtime class name through TypeName, so a derived class with a
    ''' different name is skipped, as are labels. Panels and GroupBoxes are recursed into, except
    ''' pnlGenkakeFl, which is switched as a whole through ChangeEnabled_Panel.
    ''' </summary>
    Private Sub SetChildCtrlEnabled( _
                            ByRef PI_Container As System.Windows.Forms.Control, _
                            ByVal PI_ChildEnabled As Boolean)                         '使用可否
        With PI_Container
            For Each ctrlChild As Control In .Controls
                Select Case TypeName(ctrlChild)
                    Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", _
                         "Ctl_GcColorCombo", "Ctl_GcCdBox", _
                         "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"
                        ctrlChild.Enabled = PI_ChildEnabled
                    Case "Panel", "GroupBox"
                        If ctrlChild.Name = pnlGenkakeFl.Name Then
                            ChangeEnabled_Panel(CType(ctrlChild, Panel), PI_ChildEnabled)
                        ElseIf ctrlChild.HasChildren = True Then
                            SetChildCtrlEnabled(ctrlChild, PI_ChildEnabled)
                        End If
                End Select
            Next
        End With
    End Sub

    ''' <summary>
    ''' Disabling also paints the locked background color, and enabling restores a transparent
    ''' background.
    ''' </summary>
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As Panel, ByVal PI_Enabled As Boolean)   '使用可否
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
#End Region
#Region "変更有りを初期化"
    ''' <summary>
    ''' Clears the Modified flag on the custom input types in every container passed, recursing into
    ''' nested Panels and GroupBoxes. The recursive call passes one control as a single-element
    ''' ParamArray.
    ''' </summary>
    Private Sub InitChildCtrlModified(ByVal ParamArray PI_Container() As Control)
        For i As Integer = 0 To PI_Container.Length - 1

            For Each ctrlChild As Control In CType(PI_Container(i), Control).Controls
                Select Case TypeName(ctrlChild)
                    Case "Ctl_GcColorText"
                        CType(ctrlChild, Ctl_GcColorText).Modified = False
                    Case "Ctl_GcColorNum"
                        CType(ctrlChild, Ctl_GcColorNum).Modified = False
                    Case "Ctl_GcColorDate"
                        CType(ctrlChild, Ctl_GcColorDate).Modified = False
                    Case "Ctl_GcColorCombo"
                        CType(ctrlChild, Ctl_GcColorCombo).Modified = False
                    Case "Ctl_GcCdBox"
                        CType(ctrlChild, Ctl_GcCdBox).Modified = False
                    Case "Panel", "GroupBox"
                        If ctrlChild.HasChildren = True Then
                            InitChildCtrlModified(ctrlChild)
                        End If
                End Select
            Next
        Next
    End Sub

#End Region
#Region "ドロップを有効にする。"
    ''' <summary>
    ''' TypeOf also matches derived classes, unlike the TypeName checks in the helpers above. Drop
    ''' is enabled only on text controls whose first side button is shown.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        Dim i As Integer

        For i = 0 To PI_Container.Length - 1
            For Each ctrlChild As Control In PI_Container(i).Controls

                Select Case True
                    Case TypeOf (ctrlChild) Is Ctl_GcColorText
                        With CType(ctrlChild, Ctl_GcColorText)
                            ' AndAlso stops before SideButtons(0) is read when the control has no
                            ' side buttons.
                            If .SideButtons.Count > 0 AndAlso _
                               .SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                .DropDown.AllowDrop = True
                            End If
                        End With
                    Case TypeOf (ctrlChild) Is Panel, TypeOf (ctrlChild) Is GroupBox
                        If ctrlChild.HasChildren = True Then
                            InitChildCtrlAllowDrop(ctrlChild)
                        End If
                End Select
            Next
        Next
    End Sub
#End Region
#Region "訂正ボタンを押下可にする。"
    ''' <summary>
    ''' F5 becomes CanUse only in Edit3, with database updates allowed and the edit right held, and
    ''' only while btnF5 is still disabled. This pairs with SubChangeMode leaving save OutOfUse in
    ''' Edit3.
    ''' </summary>
    Private Sub ChangeKosinBtnStateToCanUse()

        If m_Mode = MyMode.Edit3 AndAlso _
           m_GamenKyoka.DbKousin = True AndAlso _
           Me.btnF5.Enabled = False AndAlso _
           m_Kengen.Edit = True Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If

    End Sub
#End Region
#Region "エディタを表示する。"
    ''' <summary>
    ''' Records the target cell, lets SetEditor choose the editor for it, copies the cell value into
    ''' that editor, sizes it, and then shows and optionally focuses it. If the cell has no editor,
    ''' the method exits after activating the cell.
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, _
                           ByVal PI_Col As Integer, _
                           Optional ByVal PI_EditorFocus As Boolean = True, _
                           Optional ByVal PI_AutoSansyo As Boolean = False)
        Dim ErrMsg As String = ""

        Try
            m_curCol = PI_Col
            m_curRow = PI_Row
            ' Clearing the editor before SetEditor lets the Nothing check below detect a cell with
            ' no editor, instead of reusing the previous editor.
            m_curEditor = Nothing

            If PI_EditorFocus = True Then   'エディターがフォーカスを取る。
                ShowSetumei("", PI_Row, PI_Col) '一旦説明ラベルを更新する一度もエディタへのShowEditorメソッドを行っていない場合、Spreadのレイアウトが狂う
            End If

            '変更セルをアクティブにする。
            '  これがないとエディタのサイズがセル内からはみ出る恐れがある。
            If m_curRow >= 0 And m_curCol >= 0 Then
                With Me.DetailSpread
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                End With
            End If

            'エディターの選択
            SetEditor()

            'エディタがない場合は終了する。
            '（エディタがない場所を保存時などにクリックした場合等）
            If m_curEditor Is Nothing Then Exit Sub

            'エディターを選択した場合のみ
            'エディターにセルのデータを転送する。
            '（キーダウンイベントなどですでに転送している場合もある。）
            EditorUpdateFromCell()

            'エディターのサイズを合わせる。
            ResizeEditor()

            m_curEditor.Show()     'エディターを表示
            m_curEditor.BringToFront()      '最前面にする
            If PI_EditorFocus = True Then   'エディターがフォーカスを取る。
                m_curEditor.Focus()
            End If
            '------------------Mod Start   2016/10/12------------------
            If FK01.gkinoJYU_AUTO_TANKABOX And _
               IsNumeric(m_curEditor.Tag) AndAlso _
               CType(m_curEditor.Tag(), Integer) = 34 AndAlso _
               m_curEditor.Focused = True Then
                If PI_AutoSansyo = True Then
                    Dim ee As New KeyEventArgs(Keys.F4)
                    Me.txtEditorNum_KeyDown(txtEditorNum, ee)
                End If
            End If
            '------------------Mod End     2016/10/12------------------


        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & _
                        vbCrLf & sf.GetMethod.Name
        Finally
            ' Errors are shown here rather than thrown, so callers such as ChangeMenuEnabled carry
            ' on after a failed ShowEditor.
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(
                        ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

End Class
