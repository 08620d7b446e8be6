' Switches a production-history inquiry screen between four modes and loads the data each mode
' shows. SubChangeMode sets which groups are visible, whether the key inputs can be edited and
' whether F6 can be used. Entering a slip number leads to SubModeRirekiDsp, which clears the form,
' calls CheckHistoryLoad to fill and trim m_Rireki, and then shows the record at m_nRirekiPos.
' SubModeQuickDsp takes a data number instead, checks it with ErrCheck_QuickDsp, and fills the
' labels and grid from the first list entry. These methods share m_Rireki, m_nRirekiPos, m_nDataNo
' and m_Mode, and each reports its errors in a message box from its Finally block.
Partial Class ProductionHistoryForm
    Inherits FRM_COM01_001

#Region "変数"
    '-----------------------------------
    '変数
    '-----------------------------------

#End Region

#Region "コントロール"
#End Region

#Region "モード設定"
    '-----------------------------------
    'モード設定
    '-----------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' An empty message means success. The Finally block shows a dialog only when the Case Else
        ' branch or the Catch has filled it, so an unknown mode is reported rather than thrown.
        Dim strErrMsg As String = ""

        Try
            ' Every mode assigns the same set of controls, so each transition leaves a complete
            ' layout whatever the previous mode was. InitErr hides everything. KeyInp shows only
            ' the key group, with its inputs editable. RirekiDsp and QuickDsp both lock the key
            ' inputs and show the header and body; they differ only in HistoryPanel and F6.
            Select Case PI_Mode
                Case MyMode.InitErr
                    With grpKey : .Enabled = False : .Visible = False : End With
                    With HeaderGroup : .Enabled = False : .Visible = False : End With
                    With BodyGroup : .Enabled = False : .Visible = False : End With
                    With HistoryPanel : .Enabled = False : .Visible = False : End With
                    MaintenanceProgramIdLabel.Visible = False
                    MaintenancePcNameLabel.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)

                Case MyMode.KeyInp
                    With grpKey : .Enabled = True : .Visible = True : End With
                    ' Re-enables the key inputs that both display modes disable.
                    SetChildCtrlEnabled(pnlKey, True)
                    With HeaderGroup : .Enabled = False : .Visible = False : End With
                    With BodyGroup : .Enabled = False : .Visible = False : End With
                    With HistoryPanel : .Enabled = False : .Visible = False : End With
                    MaintenanceProgramIdLabel.Visible = False
                    MaintenancePcNameLabel.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)

                Case MyMode.RirekiDsp
                    With grpKey : .Enabled = True : .Visible = True : End With
                    ' grpKey itself stays enabled and only its inner input controls are disabled,
                    ' so the entered slip number stays visible but cannot be edited.
                    SetChildCtrlEnabled(pnlKey, False)
                    With HeaderGroup : .Enabled = True : .Visible = True : End With
                    With BodyGroup : .Enabled = True : .Visible = True : End With
                    With HistoryPanel : .Enabled = True : .Visible = True : End With
                    MaintenanceProgramIdLabel.Visible = True
                    MaintenancePcNameLabel.Visible = True
                    ' ShowSetumei describes F6 as returning to slip entry, and this is the only
                    ' mode in which it can be used.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse)

                Case MyMode.QuickDsp
                    With grpKey : .Enabled = True : .Visible = True : End With
                    SetChildCtrlEnabled(pnlKey, False)
                    With HeaderGroup : .Enabled = True : .Visible = True : End With
                    With BodyGroup : .Enabled = True : .Visible = True : End With
                    ' The quick view shows a single record, so the history navigation panel stays
                    ' hidden.
                    With HistoryPanel : .Enabled = False : .Visible = False : End With
                    MaintenanceProgramIdLabel.Visible = True
                    MaintenancePcNameLabel.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)


                ' The numeric mode value is included in the message for diagnosis.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf &
                                "PI_Mode = " & CStr(PI_Mode) &
                                "  SubChangeModeプロシージャ"
            End Select

            ' The mode is stored after the Select, so SubModeInit later branches on the last value
            ' passed here.
            m_Mode = PI_Mode

        Catch ex As Exception
            ' A StackTrace created inside the Catch has the current method at frame 0. The message
            ' therefore names this class and method, not the frame where ex was raised.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "入力状態制御処理"
    '----------------------------------
    '入力状態制御処理
    '----------------------------------
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As System.Windows.Forms.Control,
                                    ByVal PI_ChildEnabled As Boolean)

        ' Only direct children are visited here; children of nested Panel and GroupBox controls
        ' are reached by recursion. Matching uses TypeName, the runtime type's simple name, so a
        ' control of any unlisted type, including a subclass of a listed type, keeps its current
        ' Enabled state.
        For Each ctl As System.Windows.Forms.Control In PI_Container.Controls
            Select Case TypeName(ctl)
                Case "Ctl_GcColorText",
                     "Ctl_GcColorNum",
                     "Ctl_GcColorDate",
                     "Ctl_GcColorCombo",
                     "Ctl_GcCdBox",
                     "Ctl_ColorCheck",
                     "Ctl_ColorRadio",
                     "Button"
                    ctl.Enabled = PI_ChildEnabled

                Case "Panel",
                     "GroupBox"
                    ' Empty containers are skipped, and containers of any type other than Panel or
                    ' GroupBox are not searched.
                    If ctl.HasChildren = True Then
                        SetChildCtrlEnabled(ctl, PI_ChildEnabled)
                    End If

            End Select
        Next

    End Sub
#End Region


#Region "部品制御処理"
    '----------------------------------
    '部品制御処理
    '----------------------------------
    Private Sub ShowSetumei(ByVal PI_CtrlName As String,
                            Optional ByVal PI_Row As Integer = -1,
                            Optional ByVal PI_Col As Integer = -1)

        ' The label is cleared first, so a control with no text below (F5, F7 to F11, or any
        ' unmatched name) leaves the help line blank rather than showing the previous text.
        lblSetumei.Text = ""

        ' The comparison is against each control's Name property, so callers pass the control's
        ' name string.
        Select Case PI_CtrlName
            Case txtDenNo.Name
                lblSetumei.Text = "【伝票No】対象の伝票Noを入力します"

            Case btnMemo.Name
                lblSetumei.Text = "【メモ表示】メモ入力の内容を表示します"

            Case DetailSpread.Name
                lblSetumei.Text = "【明細情報】明細の内容を表示しています。表示しきれていない列や行がある場合は、矢印キー等でスクロールします"

            Case btnMoveFirst.Name
                lblSetumei.Text = "【先頭に移動】最初の履歴データに移動します。ショートカットキーは Ctrl＋↑ です"

            Case btnMovePrevious.Name
                lblSetumei.Text = "【前に移動】一つ前の履歴データに移動します。ショートカットキーは Ctrl＋← です"

            Case btnMoveNext.Name
                lblSetumei.Text = "【次に移動】一つ後の履歴データに移動します。ショートカットキーは Ctrl＋→ です"

            Case btnMoveLast.Name
                lblSetumei.Text = "【最終に移動】最後の履歴データに移動します。ショートカットキーは Ctrl＋↓ です"

            Case btnF5.Name

            Case btnF6.Name
                lblSetumei.Text = "【取消】伝票指定に戻ります"

            Case btnF7.Name

            Case btnF8.Name

            Case btnF9.Name

            Case btnF10.Name

            Case btnF11.Name

            Case btnF12.Name
                lblSetumei.Text = "【終了】この画面を終了します"

            Case Else

        End Select
    End Sub
#End Region

#Region "キー入力状態処理"
    '----------------------------------
    'キー入力状態処理
    '----------------------------------
    Private Sub SubModeKeyInp()
        Dim strErrMsg As String = ""
        Dim FocusCtrl As System.Windows.Forms.Control = Nothing

        Try
            '初期化処理
            With txtDenNo : .Text = "" : .Modified = False : End With
            ' Setting the data number to zero drops any number left over from an earlier quick
            ' view.
            m_nDataNo = 0

            lblKanseihinCd.Text = ""
            _product.Initialize(False)
            lblKanseihinNm1.Text = ""
            lblKanseihinNm2.Text = ""

            '初期カーソル
            FocusCtrl = txtDenNo

            'モード設定
            SubChangeMode(MyMode.KeyInp)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name
        Finally
            Try
                ' The form is shown before focusing, because Focus has no effect on a control that
                ' is not yet visible.
                Me.Show()
                If FocusCtrl IsNot Nothing AndAlso FocusCtrl.Enabled = True Then
                    FocusCtrl.Focus()
                Else
                    ' As a fallback, this selects the next tab-stop control after pnlKey,
                    ' searching forward through nested controls and wrapping around. ActiveControl
                    ' can be Nothing here, and the inner Catch swallows the resulting error.
                    Me.SelectNextControl(pnlKey, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                FocusCtrl = Nothing
            Catch ex As Exception
                '画面表示前の場合、ActiveControlに対しフォーカス設定ができない場合があるため、
                'エラーをトラップのみしてメッセージは表示しない。
            End Try
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "履歴照会状態処理"
    '----------------------------------
    '履歴照会状態処理
    '----------------------------------
    Private Sub SubModeRirekiDsp()
        Dim sErrMsg As String = ""
        Dim ctlFocus As System.Windows.Forms.Control = Nothing

        Try
            ' The form stays disabled for the whole load so no second action can start. The
            ' Finally block re-enables it, including on the early Exit Sub paths.
            Me.Enabled = False

            ' The log entry is written before validation, so an attempt is recorded even when the
            ' slip number proves missing or invalid.
            FK01.FK01_WriteOpeLog("表示", "生産No: " & txtDenNo.Text & ",  完成品コード: " & lblKanseihinCd.Text)

            '----------------------------------------------------------------------
            '   画面クリア処理
            '----------------------------------------------------------------------

            HensuuClear_On_DataInput()

            '----------------------------------------------------------------------
            '   入力されたデータにエラーがないか調べる
            '----------------------------------------------------------------------
            If CheckHistoryLoad(ctlFocus, sErrMsg) Then Exit Sub

            '----------------------------------------------------------------------
            '   画面表示内容設定
            '----------------------------------------------------------------------
            lblKanseihinCd.Text = m_Rireki(m_nRirekiPos).KANSEIHIN_CD               '完成品コード
            ' Any nonzero result from CheckHistoryLoad, such as its default -255, converts to True
            ' and exits before this point. On success it has set m_nRirekiPos to the last index,
            ' so the product code comes from the newest entry. The count is taken after a possible
            ' removal of the trailing entry.
            lblRirekiCnt.Text = CStr(m_Rireki.Count)
            lblNotice.Visible = False


            '----------------------------------------------------------------------
            '   履歴データ表示
            '----------------------------------------------------------------------
            If RefreshRireki(sErrMsg) Then Exit Sub


            '----------------------------------------------------------------------
            '   状態遷移
            '----------------------------------------------------------------------
            SubChangeMode(MyMode.RirekiDsp)
            ' Focus is set only after every step succeeds. On an early exit ctlFocus holds what
            ' CheckHistoryLoad chose (txtDenNo) or Nothing, and the Finally block then falls back
            ' to the first tab stop after HeaderPanel.
            ctlFocus = btnMovePrevious


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            ' Unlike the quick view, a failed load here does not change the mode. Only the cleared
            ' fields and the message show the failure.
            Me.Enabled = True

            Try
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    Me.SelectNextControl(HeaderPanel, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                ctlFocus = Nothing
            Catch ex As Exception
                '画面表示前の場合、ActiveControlに対しフォーカス設定ができない場合があるため、
                'エラーをトラップのみしてメッセージは表示しない。
            End Try

            '----------------------------------------------------------------------
            '   終了処理
            '----------------------------------------------------------------------
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "クイック表示状態処理"
    '----------------------------------
    'クイック表示状態処理
    '----------------------------------
    Private Sub SubModeQuickDsp(ByVal PI_DataNo As Integer)
        Dim sErrMsg As String = ""
        Dim ctlFocus As System.Windows.Forms.Control = Nothing
        ' bRteStOk becomes True only at the end of the Try, so any early Exit Sub or exception
        ' sends the form to InitErr in the Finally block.
        Dim bRteStOk As Boolean = False

        Try
            Me.Enabled = False

            '----------------------------------------------------------------------
            '   画面クリア処理
            '----------------------------------------------------------------------

            HensuuClear_On_DataInput()

            '----------------------------------------------------------------------
            '   入力されたデータにエラーがないか調べる
            '----------------------------------------------------------------------
            m_nDataNo = PI_DataNo
            ' m_nDataNo is set first because ErrCheck_QuickDsp passes it to both read routines. A
            ' nonzero result exits here, and the Finally block then applies InitErr.
            If ErrCheck_QuickDsp(sErrMsg) Then Exit Sub

            '----------------------------------------------------------------------
            '   画面表示項目取得
            '----------------------------------------------------------------------
            Dim Hd As HeaderRecord = m_Rireki(0)

            ' Key and product fields come from the first list entry; ErrCheck_QuickDsp has set
            ' m_nRirekiPos to 0 to match.
            txtDenNo.Text = Hd.DEN_NO
            lblKanseihinCd.Text = Hd.KANSEIHIN_CD               '完成品コード
            lblKanseihinNm1.Text = Hd.KANSEIHIN_NM1             '完成品名１
            lblKanseihinNm2.Text = Hd.KANSEIHIN_NM2             '完成品名２

            Hd = New HeaderRecord

            ' Reads the same first entry again into a second local for the remaining header
            ' fields.
            Dim HdFix As HeaderRecord = m_Rireki(0)        '確定している内容をテンポラリへコピー

            ' All four dates use the slash-separated year/month/day format.
            SlipDateLabel.Text = Com06.ToYMDFormat(HdFix.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)     '伝票日付（西暦）
            lblTanCd.Text = HdFix.TAN_CD                    '担当者コード
            lblTanRm.Text = HdFix.TAN_RM                    '担当者名略称
            BusinessNameLabel.Text = HdFix.JIGYOU_RM        '事業所名略称
            ' The order No and line No are written only when the line No is nonzero; otherwise the
            ' label is cleared.
            If HdFix.JYU_LINE_NO <> 0 Then
                lblJyuNo_LineNo.Text = HdFix.JYU_NO & "-" & HdFix.JYU_LINE_NO      '受注No-行No
            Else
                lblJyuNo_LineNo.Text = ""
            End If
            ' A PRD_STATE outside the three listed values checks no radio button, so the one
            ' checked before stays checked.
            Select Case HdFix.PRD_STATE
                Case FKDef.genmPrdState.Mi
                    radPrdState_Mi.Checked = True

                Case FKDef.genmPrdState.Start
                    radPrdState_Start.Checked = True

                Case FKDef.genmPrdState.Finish
                    radPrdState_Finish.Checked = True

            End Select
            PlannedDateLabel.Text = Com06.ToYMDFormat(HdFix.YOTEI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)   '予定日
            lblStartYmd.Text = Com06.ToYMDFormat(HdFix.START_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)   '開始日
            lblEndYmd.Text = Com06.ToYMDFormat(HdFix.END_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)       '終了日

            lblSoukoCd.Text = HdFix.SOUKO_CD                        '倉庫コード
            lblSoukoRm.Text = HdFix.SOUKO_RM                        '倉庫名略称
            LotNoLabel.Text = HdFix.Hd_LOT_NO                       'ロットNo
            lblLotRenban.Text = CStr(HdFix.Hd_LOT_RENBAN)             '枝番
            ' Each numeric label uses a format string held in a shared variable, so the decimal
            ' places follow those settings, not the stored value. The amount uses the same format
            ' as the four dimensions.
            AmountLabel.Text = Format(HdFix.Hd_KIN, gstrFmtSunpouSyosuDisp)        '金額
            FractionLabel1.Text = Format(HdFix.Hd_SUNPOU_1, gstrFmtSunpouSyosuDisp)  '寸法１
            FractionLabel2.Text = Format(HdFix.Hd_SUNPOU_2, gstrFmtSunpouSyosuDisp)  '寸法２
            FractionLabel3.Text = Format(HdFix.Hd_SUNPOU_3, gstrFmtSunpouSyosuDisp)  '寸法３
            FractionLabel4.Text = Format(HdFix.Hd_SUNPOU_4, gstrFmtSunpouSyosuDisp)  '寸法４
            lblTaniJur.Text = Format(HdFix.Hd_TANI_JUR, gstrFmtTaniJurSyosuDisp)        '単位重量
            lblInsu.Text = Format(HdFix.Hd_INSU, gstrFmtSurSyosuDisp)       '数量用少数桁数設定
            QuantityLabel.Text = Format(HdFix.Hd_JUR, gstrFmtJurSyosuDisp)         '重量用桁数設定
            lblTankaInsu.Text = Format(HdFix.Hd_TANKA_INSU, gstrFmtTankaSyosuDisp)  '単価（数量あたり）
            lblTankaJur.Text = Format(HdFix.Hd_TANKA_JUR, gstrFmtTankaSyosuDisp)    '単価（重量あたり）

            'メモボタン表示
            g_sMemo = HdFix.MEMO                                      'メモ
            ' g_sMemo keeps the memo as stored, including line breaks. Only the button state uses
            ' the trimmed text, so a memo of spaces alone counts as empty.
            If HdFix.MEMO.Trim = "" Then
                btnMemo.Text = "メモ 無"
                btnMemo.BackColor = CtlDef.btnColorMemoOff
            Else
                btnMemo.Text = "メモ 有"
                btnMemo.BackColor = CtlDef.btnColorMemoOn
            End If

            ' Each CR and each LF becomes its own space, so a CRLF pair appears as two spaces in
            ' the one-line label.
            lblMemo.Text = HdFix.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")    'メモ(一覧上は改行不可)

            HdFix = New HeaderRecord


            '----------------------------------------------------------------------
            '   単行情報の表示
            '----------------------------------------------------------------------
            If SetSpdFromList(m_Rireki(0).Bd, sErrMsg) Then Exit Sub


            '----------------------------------------------------------------------
            '   状態遷移
            '----------------------------------------------------------------------
            SubChangeMode(MyMode.QuickDsp)

            ' ShowSetumei describes F12 as closing the screen, and that is where the cursor lands,
            ' since the history navigation panel is hidden in this mode.
            ctlFocus = btnF12
            bRteStOk = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            ' On any failure, InitErr hides every group and disables F6, so no partly filled
            ' record stays on screen.
            If bRteStOk = False Then
                SubChangeMode(MyMode.InitErr)
            End If
            Me.Enabled = True
            ' Show is called before focusing, for the same reason as in SubModeKeyInp.
            Me.Show()

            Try
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    Me.SelectNextControl(HeaderPanel, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                ctlFocus = Nothing
            Catch ex As Exception
                '画面表示前の場合、ActiveControlに対しフォーカス設定ができない場合があるため、
                'エラーをトラップのみしてメッセージは表示しない。
            End Try

            '----------------------------------------------------------------------
            '   終了処理
            '----------------------------------------------------------------------
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "初期化処理"
    '----------------------------------
    '初期化処理
    '----------------------------------
    Private Sub SubModeInit()
        Dim sErrMsg As String = ""

        Try
            ' Only the history display mode has a reset path; in every other mode this method does
            ' nothing.
            Select Case m_Mode
                Case MyMode.RirekiDsp
                    ' This returns to key entry without clearing txtDenNo, so the previous slip
                    ' number stays in the box, unlike SubModeKeyInp, which blanks it.
                    SubChangeMode(MyMode.KeyInp)
                    txtDenNo.Focus()

                    If m_bAutoDenpyoBox = True Then
                        ' The key handler is called directly with a synthetic F4 KeyEventArgs, so
                        ' txtDenNo's F4 handling runs without a real keystroke.
                        txtDenNo_KeyDown(txtDenNo, New System.Windows.Forms.KeyEventArgs(Keys.F4))
                    End If
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "変数クリア処理（I = データ入力時）"
    '----------------------------------
    '変数クリア処理（I = データ入力時）
    '----------------------------------
    Private Sub HensuuClear_On_DataInput()
        Dim sErrMsg As String = ""

        Try
            ' Setting RowCount to zero empties spd1_Main. The history list is cleared here, so the
            ' count that CheckHistoryLoad checks reflects only entries added during the current
            ' load.
            spd1_Main.RowCount = 0
            m_Rireki.Clear()
            m_nRirekiPos = 0
            lblRirekiPos.Text = ""
            lblRirekiCnt.Text = ""
            InputStaffNameLabel.Text = ""
            MaintenanceDateLabel.Text = ""
            lblLogFl.Text = ""
            MaintenanceProgramIdLabel.Text = ""
            MaintenancePcNameLabel.Text = ""

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "エラーチェック処理（1 = 伝票Noの入力チェック）"
    '--------------------------------------------------------------
    'エラーチェック処理（1 = 伝票Noの入力チェック）
    '--------------------------------------------------------------
    Private Function CheckHistoryLoad(ByRef PO_FocusCtl As System.Windows.Forms.Control,
                                      ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 on every GoTo PROC_EXIT and on exceptions; only completing all
        ' checks sets 0. Callers treat the Integer as a Boolean, so any nonzero value means
        ' failure.
        CheckHistoryLoad = -255

        Try
            Dim nRtCd As Integer = 0

            ' The outputs are reset so that a successful check returns Nothing as the focus
            ' control and an empty message.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""


            '-----------------------------------
            '入力必須チェック
            '-----------------------------------
            If txtDenNo.Text = "" Then
                PO_FocusCtl = txtDenNo
                PO_ErrMsg = "伝票Noを入力して下さい。"
                GoTo PROC_EXIT
            End If

            '生産データヘッダ履歴読込（データ）
            nRtCd = Read_DR61_PRD_HD_LOG(m_nDataNo, PO_ErrMsg, False)
            ' Only negative return codes count as failures here; a positive code from either read
            ' passes on to the count check.
            If nRtCd < 0 Then
                PO_FocusCtl = txtDenNo
                GoTo PROC_EXIT
            End If
            '生産データヘッダ読込（確定分）
            nRtCd = Read_D61_PRD_HD(m_nDataNo, PO_ErrMsg)
            If nRtCd < 0 Then
                PO_FocusCtl = txtDenNo
                GoTo PROC_EXIT
            Else
                '読込エラーがない場合
                '取得した生産データヘッダ履歴と確定分の比較
                If m_Rireki.Count = 0 Then
                    ' m_Rireki was emptied before this call, so a zero count means nothing was
                    ' added during the two reads.
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "入力された伝票Noは存在しません。"
                    GoTo PROC_EXIT
                End If
                ' With at least two entries and LOG_FL 0 on the last, the last two entries are
                ' compared. A result of 50 keeps both, 0 drops the last, and anything else fails
                ' with CompareDataList's message. For example, 3 entries compared as 0 leave 2 and
                ' set m_nRirekiPos to 1, while a single entry skips the comparison and gives
                ' position 0.
                If m_Rireki.Count > 1 Then
                    If m_Rireki(m_Rireki.Count - 1).LOG_FL = 0 Then     '確定状態の場合
                        Select Case CompareDataList(m_Rireki(m_Rireki.Count - 1), m_Rireki(m_Rireki.Count - 2), PO_ErrMsg)
                            Case 50
                                Exit Select
                            Case 0
                                m_Rireki.RemoveAt(m_Rireki.Count - 1)
                            Case Else
                                PO_FocusCtl = txtDenNo
                                GoTo PROC_EXIT
                        End Select
                    End If
                End If
            End If

            '最後まで来た場合
            m_nRirekiPos = m_Rireki.Count - 1
            CheckHistoryLoad = 0

' The label is inside the Try, so each GoTo skips the success assignment but still leaves through
' the normal End Try.
PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                    & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                                    & sf.GetMethod().Name
        End Try
    End Function
#End Region

#Region "エラーチェック処理（クイック表示）"
    '--------------------------------------------------------------
    'クイック表示用エラーチェック処理
    '--------------------------------------------------------------
    Private Function ErrCheck_QuickDsp(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every step succeeds, so callers exit on any early jump or exception.
        ErrCheck_QuickDsp = -255

        Try
            Dim nRtCd As Integer = 0
            PO_ErrMsg = ""

            '生産データヘッダ読込（確定分）
            nRtCd = Read_D61_PRD_HD(m_nDataNo, PO_ErrMsg)
            ' Code 15 from the confirmed-header read leads to a second read of the history with
            ' the flag True. Any other nonzero code fails with the message the read left. For
            ' example, 15 then 0 succeeds; 15 then 15 replaces the message with a not-found text
            ' naming the data number; 15 then another nonzero code keeps the read's own message.
            If nRtCd <> 0 Then
                If nRtCd = 15 Then
                    nRtCd = Read_DR61_PRD_HD_LOG(m_nDataNo, PO_ErrMsg, True)
                    If nRtCd <> 0 Then
                        If nRtCd = 15 Then
                            PO_ErrMsg = "指定された生産伝票は存在しません。" & vbCrLf &
                                        "（生産データヘッダ　データNo[" & CStr(m_nDataNo) & "]）"
                            GoTo PROC_EXIT
                        End If
                        GoTo PROC_EXIT
                    End If
                Else
                    GoTo PROC_EXIT
                End If
            End If

            ' Position 0 matches SubModeQuickDsp, which reads only m_Rireki(0).
            m_nRirekiPos = 0

            '最後まで来た場合
            ErrCheck_QuickDsp = 0

PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                    & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                                    & sf.GetMethod().Name
        End Try
    End Function
#End Region

End Class
