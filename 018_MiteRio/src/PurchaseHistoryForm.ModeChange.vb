' Drives the purchase history inquiry screen through four modes: key input, history display,
' one-record quick display and an initialization-error state. SubModeKeyInp, SubModeRirekiDsp and
' SubModeQuickDsp each clear or load the shared history list m_Rireki, its position m_nRirekiPos
' and the supplier record m_Sirsk. Each then fills the labels and ends by calling SubChangeMode,
' which shows or hides the screen groups, sets F6 and records m_Mode. SubModeInit reads m_Mode to
' step back from history display to key input. Every routine catches its own exceptions into an
' error string that a message box shows in Finally, so no error reaches the caller; the two check
' functions instead hand back 0 or -255 plus a message and, for ValidateInput, a control to focus.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001


#Region "サブプロシージャ"

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     画面表示モードの統括制御を行います </summary>
    ''' <param name="PI_Mode">  (I )画面表示モード </param>
    ''' --------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Stays empty unless the mode is unknown or an exception occurs; the Finally block shows a
        ' message only when it has text.
        Dim sErrMsg As String = ""

        Try
            '-------------------------------------------------------------------------------
            '   共通前処理
            '-------------------------------------------------------------------------------
            Select Case PI_Mode
                ' --- 初期処理でエラーが発生した ---
                Case MyMode.InitErr
                    ' The error state hides and disables every group, including the key group, so
                    ' nothing can be entered; only the function key buttons remain.
                    With grpKey
                        .Enabled = False
                        .Visible = False
                    End With
                    With HeaderGroup
                        .Enabled = False
                        .Visible = False
                    End With
                    With StockGroupBox
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With pnlRireki
                        .Enabled = False
                        .Visible = False
                    End With

                    ' F6 returns to slip entry, as its help text in ShowSetumei says, so it is out
                    ' of use whenever there is nothing to go back from.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)


                ' --- キー情報入力状態 ---
                Case MyMode.KeyInp
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    ' The key group may have been locked by RirekiDsp or QuickDsp, so its input
                    ' controls are unlocked again recursively; enabling grpKey alone would leave
                    ' them disabled.
                    SetChildCtrlEnabled(Me.pnlKey, True)

                    With HeaderGroup
                        .Enabled = False
                        .Visible = False
                    End With
                    With StockGroupBox
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With pnlRireki
                        .Enabled = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)


                ' --- 履歴表示モード ---
                Case MyMode.RirekiDsp
                    ' The key group stays visible, so the slip number remains on screen, but its
                    ' inputs are locked below so it can't be edited while history is shown.
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(Me.pnlKey, False)
                    With HeaderGroup
                        .Enabled = True
                        .Visible = True
                    End With
                    With StockGroupBox
                        .Enabled = True
                        .Visible = True
                    End With
                    With grpBd
                        .Enabled = True
                        .Visible = True
                    End With
                    With pnlRireki
                        .Enabled = True
                        .Visible = True
                    End With

                    ' History display is the only mode that enables F6; SubModeInit likewise acts
                    ' only when m_Mode is RirekiDsp.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)


                    ' --- クイックで一行表示 ---
                Case MyMode.QuickDsp
                    '---------------------------------------------------------------------------
                    '   画面モード別オブジェクト表示タイプ設定
                    '---------------------------------------------------------------------------
                    With grpKey
                        ' Quick display matches history display except that pnlRireki stays hidden
                        ' and F6 stays out of use; it shows a single record with no way back to
                        ' key input.
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(Me.pnlKey, False)
                    With HeaderGroup
                        .Enabled = True
                        .Visible = True
                    End With
                    With StockGroupBox
                        .Enabled = True
                        .Visible = True
                    End With
                    With grpBd
                        .Enabled = True
                        .Visible = True
                    End With
                    With pnlRireki
                        .Enabled = False
                        .Visible = False
                    End With

                    ' With F6 out of use, SubModeQuickDsp moves focus to F12 instead.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)


                ' An unknown mode changes no controls and only builds a message; m_Mode is still
                ' assigned below and the message then appears from Finally.
                Case Else
                    sErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            '-------------------------------------------------------------------------------
            '   変数にモードをセット
            '-------------------------------------------------------------------------------
            m_Mode = PI_Mode

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and method, not the place where the exception was thrown.
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            ' The message box sits in Finally so that both the invalid-mode path and the exception
            ' path report; the exception is not rethrown.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     コンテナ直下のコントロールの状態を設定します </summary>
    ''' <param name="PI_Container">     (I )コンテナコントロール </param>
    ''' <param name="PI_ChildEnabled">  (I )コントロールの状態 </param>
    ''' <remarks>
    '''     コンテナ直下のコントロールのうち、通常画面処理で使用する以下の種類のコントロールを
    '''     PI_ChildEnabledの値に応じて使用可/不可に設定する。
    '''     ・Ctl_GcColorText       (カラー表示の文字列型)</br>
    '''     ・Ctl_GcColorNum        (カラー表示の数値型)</br>
    '''     ・Ctl_GcColorDate       (カラー表示の日付型)</br>
    '''     ・Ctl_GcColorCombo      (カラー表示のコンボボックス)</br>
    '''     ・Ctl_GcCdBox           (カラー表示の文字列型＋ガイド付き)</br>
    '''     ・Ctl_ColorCheck        (カラーチェックボックス)</br>
    '''     ・Ctl_ColorRadio        (カラーラジオボタン)</br>
    '''     ・Button                (ボタン)</br>
    '''     ・Panel                 (パネル：配下のコントロールに再帰して設定)</br>
    '''     ・GroupBox              (グループボックス：配下のコントロールに再帰して設定)</br>
    '''     ※モード毎の各コンテナ内の使用不可にするコントロールより上記処理は実施</br>
    '''     　してください。</br>
    '''     ※主にキー情報入力コンテナ内の使用可/不可の設定処理で使用します。</br>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)

        ' Controls are matched by the exact name TypeName returns, so only the listed types are
        ' switched; any other type, including a subclass of one of them, is left alone. A Panel or
        ' GroupBox is never disabled itself: it is only searched, so it stays enabled while its
        ' inputs change.
        Dim ctl As Control

        ' Only the direct children are visited here; deeper levels are reached through the
        ' recursive call for Panel and GroupBox. For example, a button inside a GroupBox inside
        ' pnlKey gets switched two calls down.
        For Each ctl In PI_Container.Controls
            '以下の種類のコントロールは値に応じて状態を設定する
            Select Case TypeName(ctl)
                '-------------------------------------------------------------------
                ' カラー表示系コントロール一式
                ' ボタン系コントロール一式
                '-------------------------------------------------------------------
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", _
                     "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"

                    '-------------------------------------------------------------------------------
                    '   コントロールの状態を設定
                    '-------------------------------------------------------------------------------
                    ctl.Enabled = PI_ChildEnabled

                    '-------------------------------------------------------------------
                    ' パネル・グループボックス
                    '-------------------------------------------------------------------
                Case "Panel", "GroupBox"
                    ' Recursion happens only when the container actually holds controls.
                    If ctl.HasChildren Then
                        SetChildCtrlEnabled(ctl, PI_ChildEnabled) '再帰呼出し
                    End If

            End Select

        Next

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     説明を表示します </summary>
    ''' <param name="PI_CtrlName">  (I )コントロール名称 </param>
    ''' <param name="PI_Row">       (I )行 </param>
    ''' <param name="PI_Col">       (I )列 </param>
    ''' --------------------------------------------------------------------------------
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, _
                   Optional ByVal PI_Row As Integer = -1, _
                   Optional ByVal PI_Col As Integer = -1)

        '-------------------------------------------------------------------------------
        '   説明初期化
        '-------------------------------------------------------------------------------
        lblSetumei.Text = ""

        ' The incoming name is compared with each control's Name property. Because the label was
        ' cleared first, a name that matches nothing, or that hits one of the empty Case branches,
        ' leaves the help text blank.
        Select Case PI_CtrlName

            '-------------------------------------------------------------------------------------------------------------------------
            '   キー情報項目の説明
            '-------------------------------------------------------------------------------------------------------------------------
            Case txtDenNo.Name '伝票No'
                ' Each Case writes one fixed help text into lblSetumei; when a control is added to
                ' the form, its text goes in as another Case here.
                lblSetumei.Text = "【伝票No】対象の伝票Noを入力します"

                '-------------------------------------------------------------------------------------------------------------------------
                '   ヘッダー情報項目の説明
                '-------------------------------------------------------------------------------------------------------------------------
            Case btnSyosai.Name '商愛情報'
                lblSetumei.Text = "【商愛情報】詳細情報の内容を表示します"

                '-------------------------------------------------------------------------------------------------------------------------
                '   明細情報項目の説明
                '-------------------------------------------------------------------------------------------------------------------------
            Case Spread.Name '明細情報'
                lblSetumei.Text = "【明細情報】明細の内容を表示しています。表示しきれていない列や行がある場合は、矢印キー等でスクロールします"

            Case btnMoveFirst.Name '先頭に移動'
                lblSetumei.Text = "【先頭に移動】最初の履歴データに移動します。ショートカットキーは Ctrl＋↑ です"

            Case btnMovePrevious.Name '前に移動'
                lblSetumei.Text = "【前に移動】一つ前の履歴データに移動します。ショートカットキーは Ctrl＋← です"

            Case btnMoveNext.Name '次に移動'
                lblSetumei.Text = "【次に移動】一つ後の履歴データに移動します。ショートカットキーは Ctrl＋→ です"

            Case btnMoveLast.Name '最終に移動'
                lblSetumei.Text = "【最終に移動】最後の履歴データに移動します。ショートカットキーは Ctrl＋↓ です"

                '-------------------------------------------------------------------------------------------------------------------------
                '   共通ボタン一式(Ctrl_ButtonFkey)の説明
                '-------------------------------------------------------------------------------------------------------------------------
            Case btnF5.Name
            ' Visual Basic Select Case does not fall through, so the empty Case for F5 and for F7
            ' to F11 keeps the cleared, blank text rather than picking up the text of the next
            ' branch.
            Case btnF6.Name '取消'
                lblSetumei.Text = "【取消】伝票指定に戻ります"
            Case btnF7.Name
            Case btnF8.Name
            Case btnF9.Name
            Case btnF10.Name
            Case btnF11.Name
            Case btnF12.Name '終了'
                lblSetumei.Text = "【終了】この画面を終了します"

        End Select


    End Sub


#Region "モード別処理"

    ''' --------------------------------------------------------------------------------------
    ''' <summary>
    '''     キー情報入力 処理モードの画面処理を行う </summary>
    ''' --------------------------------------------------------------------------------------
    Private Sub SubModeKeyInp()

        ' eSetFocus is only set once the reset has succeeded; if an exception occurs before that,
        ' Finally falls back to the first control after pnlKey.
        Dim sErrMsg As String = ""
        Dim eSetFocus As Control = Nothing

        Try

            '--------------------------------------------------------------------------------------
            '   初期表示(キー情報入力)用にデータを変換する
            '--------------------------------------------------------------------------------------

            With txtDenNo
                ' The edit flag is cleared with the text, so the emptied box does not count as
                ' modified.
                .Text = ""
                .Modified = False
            End With

            ' m_nDataNo is the record number passed to the header reads in ValidateInput and
            ' ErrCheck_QuickDsp; zero means no record is selected.
            m_nDataNo = 0

            OrderNoLabel.Text = ""
            OrderNoLabel.Text = ""

            lblSirskCd.Text = ""
            ' The supplier record is reset along with its labels; ValidateInput or
            ' ErrCheck_QuickDsp fills it again, either from the master or with blank values when
            ' status 15 is returned.
            m_Sirsk.Initialize(False)
            lblSirskNm1.Text = ""
            lblSirskNm2.Text = ""

            '-------------------------------------------------------------------------------
            '   画面モード設定 : キー情報入力中
            '-------------------------------------------------------------------------------
            eSetFocus = Me.txtDenNo
            ' The mode switch comes after the clearing, so the key group is re-enabled only once
            ' it is empty.
            SubChangeMode(MyMode.KeyInp)

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            Try
                ' The form is shown before focusing because Focus has no effect on a control that
                ' is not yet visible.
                Me.Show()
                ' The Enabled check avoids focusing a disabled control. Otherwise
                ' SelectNextControl starts from pnlKey, moves forward through tab stops and nested
                ' controls, wraps around, and then the resulting active control is focused.
                If eSetFocus IsNot Nothing AndAlso eSetFocus.Enabled Then
                    eSetFocus.Focus()
                Else
                    Me.SelectNextControl(Me.pnlKey, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                ' A failure while focusing is swallowed on purpose, so it cannot hide the real
                ' error message shown next.
                eSetFocus = Nothing
            Catch exFocus As Exception
                'フォーカスセット処理でエラーが発生した場合は、処理を続行する
            End Try
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' --------------------------------------------------------------------------------------
    ''' <summary>
    '''     明細一覧表示 処理モードの画面処理を行う </summary>
    ''' --------------------------------------------------------------------------------------
    Private Sub SubModeRirekiDsp()

        Dim sErrMsg As String = ""
        Dim eSetFocus As Control = Nothing

        Try
            ' The whole form is disabled while data loads, to block input; Finally re-enables it
            ' on every path, including Exit Try and exceptions.
            Me.Enabled = False

            ' The operation log is written before any check, so failed attempts are logged too. At
            ' this point lblSirskCd still holds the value it had before the load, which is empty
            ' after SubModeKeyInp.
            FK01_WriteOpeLog("表示", "加工No: " & Me.txtDenNo.Text _
                                            & ",  加工先コード: " & Me.lblSirskCd.Text)

            '--------------------------------------------------------------------------------------
            '   画面クリア
            '--------------------------------------------------------------------------------------
            HensuuClear_On_DataInput() '一応クリアしておく

            '--------------------------------------------------------------------------------------
            '   入力チェック
            '--------------------------------------------------------------------------------------
            If ValidateInput(eSetFocus, sErrMsg) <> 0 Then Exit Try

            ' By this point HensuuClear_On_DataInput has emptied m_Rireki and the grid, so no
            ' records from an earlier slip remain. ValidateInput has then refilled m_Rireki, set
            ' m_nRirekiPos to the last index and loaded m_Sirsk; on a nonzero return it has
            ' already set sErrMsg and the focus target. For example, 3 records give position 2, so
            ' the supplier code shown comes from the third record.
            lblSirskCd.Text = m_Rireki(m_nRirekiPos).SIRSK_CD
            ' The count is taken after ValidateInput may have removed an unchanged trailing
            ' record, so it reflects the records that are actually browsable.
            lblRirekiCnt.Text = m_Rireki.Count

            ' The notice is hidden before RefreshRireki runs. If RefreshRireki fails, the mode is
            ' not changed, so the screen stays in key input rather than falling back to InitErr as
            ' quick display does.
            lblNotice.Visible = False

            '--------------------------------------------------------------------------------------
            '   明細一覧表示用のデータを変換し、明細にデータ設定する
            '--------------------------------------------------------------------------------------
            If RefreshRireki(sErrMsg) <> 0 Then Exit Try

            '-------------------------------------------------------------------------------
            '   画面モード設定 : 明細一覧表示
            '-------------------------------------------------------------------------------
            SubChangeMode(MyMode.RirekiDsp)

            ' The position starts at the last record, so focus goes to the move-previous button.
            eSetFocus = Me.btnMovePrevious

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            ' The form is re-enabled before focusing, because no control on a disabled form can
            ' take focus.
            Me.Enabled = True
            Try
                If eSetFocus IsNot Nothing AndAlso eSetFocus.Enabled Then
                    eSetFocus.Focus()
                Else
                    ' On failure eSetFocus is usually txtDenNo. When it is null or disabled, the
                    ' search for the next tab stop starts from HeaderPanel instead.
                    Me.SelectNextControl(Me.HeaderPanel, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                eSetFocus = Nothing
            Catch exFocus As Exception
                'フォーカスセット処理でエラーが発生した場合は、処理を続行する
            End Try
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' --------------------------------------------------------------------------------------
    ''' <summary>
    '''     履歴一行表示 処理モードの画面処理を行う </summary>
    ''' <param name="PI_DataNo">    (I )履歴データNo </param>
    ''' --------------------------------------------------------------------------------------
    Private Sub SubModeQuickDsp(ByVal PI_DataNo As Integer)

        Dim sErrMsg As String = ""
        Dim eSetFocus As Control = Nothing
        ' This flag becomes True only on the last line of the Try block. Any Exit Try or exception
        ' leaves it False, and Finally then switches to InitErr, which hides every group.
        Dim bOutSuccess As Boolean = False

        Try
            Me.Enabled = False

            '-------------------------------------------------------------------------------
            '   各変数をクリア
            '-------------------------------------------------------------------------------
            HensuuClear_On_DataInput()

            ' The record number must be set before ErrCheck_QuickDsp runs, because both of its
            ' reads use m_nDataNo.
            m_nDataNo = PI_DataNo

            '--------------------------------------------------------------------------------------
            '   入力チェック
            '--------------------------------------------------------------------------------------
            If ErrCheck_QuickDsp(sErrMsg) <> 0 Then Exit Try

            '--------------------------------------------------------------------------------------
            '   クイック表示用データ変換処理(ヘッダー情報他)
            '--------------------------------------------------------------------------------------
            With m_Rireki(0)
                ' ErrCheck_QuickDsp sets the position to 0, so quick display always uses the first
                ' record in m_Rireki, whichever table it came from.
                txtDenNo.Text = .DEN_NO
                OrderNoLabel.Text = .JYU_NO

                lblSirskCd.Text = .SIRSK_CD
                lblSirskNm1.Text = .SIRSK_NM1
                lblSirskNm2.Text = .SIRSK_NM2

            End With

            With m_Rireki(0)
                ' A flag of 0 selects the request radio button; any other value, not just 1,
                ' selects the result button.
                Select Case .KAKOU_FL
                    Case 0

                        radKakouFl_Irai.Checked = True
                    Case Else

                        radKakouFl_Jisseki.Checked = True
                End Select

                SlipDateLabel.Text = ToYMDFormat(.DEN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) '伝票日付

                ProcessCodeLabel.Text = .KAKOUSYU_CD
                ProcessNameLabel.Text = .KAKOUSYU_NM

                ProcessDeliveryLabel.Text = ToYMDFormat(.NOUKI_YMD, FORMAT_DATE_TYPE.SLASH_YMD)         '加工納期
                FinishDateLabel.Text = ToYMDFormat(.KANRYO_YMD, FORMAT_DATE_TYPE.SLASH_YMD)           '完了日

                chkScrapFl.Checked = .SCRAP_FL

                chkScrapJurGenkaPlus.Checked = .SCRAPJUR_GENKA_PLUS

                lblTanCd.Text = .TAN_CD
                lblTanRm.Text = .TAN_RM
                BusinessRemarksLabel.Text = .JIGYOU_RM           '事業マスター
                lblGotantou.Text = .GOTANTOU

                '---------------------------------------------------------------------------
                '   納入先マスター
                '---------------------------------------------------------------------------
                DeliverySupplierCodeLabel.Text = .NOUNYU_CD
                DeliverySupplierName1Label.Text = .NOUNYU_NM1
                DeliverySupplierName2Label.Text = .NOUNYU_NM2

                '---------------------------------------------------------------------------
                '   詳細項目
                '---------------------------------------------------------------------------
                g_SyosaiKoumoku.KakouSyosai_Remarks_1 = .REMARKS_1
                ' The twelve remarks and the header note go into the shared g_SyosaiKoumoku object
                ' rather than into controls on this form.
                g_SyosaiKoumoku.KakouSyosai_Remarks_2 = .REMARKS_2
                g_SyosaiKoumoku.KakouSyosai_Remarks_3 = .REMARKS_3
                g_SyosaiKoumoku.KakouSyosai_Remarks_4 = .REMARKS_4
                g_SyosaiKoumoku.KakouSyosai_Remarks_5 = .REMARKS_5
                g_SyosaiKoumoku.KakouSyosai_Remarks_6 = .REMARKS_6
                g_SyosaiKoumoku.KakouSyosai_Remarks_7 = .REMARKS_7
                g_SyosaiKoumoku.KakouSyosai_Remarks_8 = .REMARKS_8
                g_SyosaiKoumoku.KakouSyosai_Remarks_9 = .REMARKS_9
                g_SyosaiKoumoku.KakouSyosai_Remarks_10 = .REMARKS_10
                g_SyosaiKoumoku.KakouSyosai_Remarks_11 = .REMARKS_11
                g_SyosaiKoumoku.KakouSyosai_Remarks_12 = .REMARKS_12
                g_SyosaiKoumoku.HeaderNote = .HD_BIKOU

                ' GetLength is called before bInputData is read; the detail button's color then
                ' shows whether any detail item holds content.
                g_SyosaiKoumoku.GetLength()

                If Not g_SyosaiKoumoku.bInputData Then
                    '商愛項目に何もデータが入っていない場合
                    btnSyosai.BackColor = btnColorMemoOff
                Else
                    btnSyosai.BackColor = btnColorMemoOn
                End If

            End With

            '--------------------------------------------------------------------------------------
            '   ここまで
            '--------------------------------------------------------------------------------------

            '--------------------------------------------------------------------------------------
            '   包材データ設定
            '--------------------------------------------------------------------------------------
            ZaiFieldClear_On_DataInput()

            ' The material fields were cleared just before this call, so items missing from the
            ' list show as blank. A nonzero return from this call or from SetSpdFromList stops the
            ' load, and Finally switches to InitErr.
            If SetZaiFromList(m_Rireki(0).Zai, sErrMsg) <> 0 Then Exit Try

            '--------------------------------------------------------------------------------------
            '   明細
            '--------------------------------------------------------------------------------------
            If SetSpdFromList(m_Rireki(0).Bd, sErrMsg) <> 0 Then Exit Try

            '--------------------------------------------------------------------------------------
            '   明細集計
            '--------------------------------------------------------------------------------------

            With m_Rireki(0)

                ' The notice appears only when the record's LOG_FL equals the Delete log kind;
                ' every other value hides it.
                lblNotice.Visible = .LOG_FL = FKDef.genmLogKbn.Delete

                ' The seven totals are taken from the record's stored sums rather than being
                ' recalculated from the grid rows.
                SetNumericLabelText(lblZaiInsuSum, .ZAI_INSU_Sum)       '材料・インスウ
                SetNumericLabelText(lblZaiJurSum, .ZAI_JUR_Sum)         '材料・重量
                SetNumericLabelText(lblSeiInsuSum, .SEI_INSU_Sum)       '製品・インスウ
                SetNumericLabelText(lblSeiJurSum, .SEI_JUR_Sum)         '製品・重量
                SetNumericLabelText(lblScrapJur, .SCRAP_JUR)           'スクラップ・重量
                SetNumericLabelText(lblScrapGentanka, .SCRAP_GENTANKA)    'スクラップ・減単価
                SetNumericLabelText(lblScrapGenka, .SCRAP_GENKA)       'スクラップ・減額

            End With

            '-------------------------------------------------------------------------------
            '   画面モード設定 : クイック表示
            '-------------------------------------------------------------------------------
            SubChangeMode(MyMode.QuickDsp)

            ' F12, which closes the screen, gets focus because F6 and navigation are unavailable
            ' in quick display.
            eSetFocus = Me.btnF12

            ' Success is marked only after the mode switch; if SubChangeMode itself raised an
            ' error it would report it itself, so this line is still reached.
            bOutSuccess = True

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            ' A failed quick display leaves nothing usable on screen, so every group is hidden
            ' instead of showing partial data.
            If Not bOutSuccess Then
                SubChangeMode(MyMode.InitErr)
            End If

            Me.Enabled = True
            Me.Show()

            Try
                If eSetFocus IsNot Nothing AndAlso eSetFocus.Enabled Then
                    eSetFocus.Focus()
                Else
                    Me.SelectNextControl(Me.HeaderPanel, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                eSetFocus = Nothing
            Catch exFocus As Exception
                'フォーカスセット処理でエラーが発生した場合は、処理を続行する
            End Try
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#End Region

#Region "画面制御 サブプロシージャ"

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     F2キーの処理(初期表示) </summary>
    ''' --------------------------------------------------------------------------------
    Private Sub SubModeInit()

        Dim sErrMsg As String = ""

        Try
            ' This routine acts only during history display; in any other mode it does nothing.
            Select Case m_Mode
                '-------------------------------------------------------------------------------
                '   明細一覧表示中
                '-------------------------------------------------------------------------------
                Case MyMode.RirekiDsp
                    '-------------------------------------------------------------------------------
                    '   キー情報入力中
                    '-------------------------------------------------------------------------------
                    SubChangeMode(MyMode.KeyInp)
                    ' Focus is set after the mode change because the key inputs are enabled only
                    ' by it. SubChangeMode is called directly rather than through SubModeKeyInp,
                    ' so the slip number and header labels are kept, not cleared.
                    Me.txtDenNo.Focus()

                    ' When the flag is set, txtDenNo's own KeyDown handler is called with a
                    ' synthetic F4, just as if the user had pressed F4 in the box.
                    If m_bAutoDenpyoBox Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If

            End Select

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

#End Region

#End Region


#Region "ファンクション"

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     収集したデータをクリアする必要のある変数をクリアする </summary>
    ''' --------------------------------------------------------------------------------
    Private Sub HensuuClear_On_DataInput()

        Dim sErrMsg As String = ""

        Try
            ' Setting RowCount to 0 removes all grid rows, so a later load never shows rows left
            ' from the previous slip.
            spd1_Main.RowCount = 0

            ' The history list and position are reset together; this keeps m_nRirekiPos from
            ' pointing beyond an empty list.
            m_Rireki.Clear()
            m_nRirekiPos = 0
            lblRirekiPos.Text = ""
            lblRirekiCnt.Text = ""
            InputPersonRemarksLabel.Text = ""
            MaintenanceDateLabel.Text = ""
            lblLogFl.Text = ""
            MaintenanceProgramIdLabel.Text = ""
            MaintenancePcNameLabel.Text = ""

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     入力項目のチェック(メンバー項目全て) </summary>
    ''' <param name="PO_FocusCtl">  (O )エラー時フォーカスセット対象コントロール </param>
    ''' <param name="PO_ErrMsg">    (O )エラー時の内容 </param>
    ''' <returns> 0   : 正常終了 </br>
    '''           <0  : エラー発生 </returns>
    ''' --------------------------------------------------------------------------------
    Private Function ValidateInput(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer

        ' The result starts at -255 and becomes 0 only at the end, so every Exit Try and every
        ' exception returns -255.
        Dim iRtn As Integer = -255

        Try
            ' Both outputs are reset on entry, so the caller never sees a focus target or a
            ' message left from an earlier call.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '-------------------------------------------------------------------------------
            '   伝票No
            '-------------------------------------------------------------------------------
            If txtDenNo.Text = "" Then
                ' An empty slip number fails before any read, with the focus going back to the
                ' slip box.
                PO_FocusCtl = txtDenNo
                PO_ErrMsg = "伝票Noを入力して下さい。"
                Exit Try
            End If

            '履歴ヘッダー取得
            Dim iSts As Integer = Read_DR65_KAKOU_HD_LOG(m_nDataNo, PO_ErrMsg, False)
            ' Only a negative status counts as failure here; a non-negative status from either
            ' read carries on, and an empty list is caught by the count check below.
            If iSts < 0 Then
                PO_FocusCtl = txtDenNo
                Exit Try
            End If

            ' The second read uses the same record number and the same negative-only failure rule.
            iSts = Read_D65_SIR_HD(m_nDataNo, PO_ErrMsg)
            If iSts < 0 Then
                PO_FocusCtl = txtDenNo
                Exit Try
            End If

            ' An empty list after both reads means neither read returned a record, which is
            ' reported as a slip number that does not exist.
            If m_Rireki.Count = 0 Then
                PO_FocusCtl = txtDenNo
                PO_ErrMsg = "入力された伝票Noは存在しません。"
                Exit Try
            End If

            ' This applies only with at least two records and a last record whose LOG_FL is 0.
            ' That last record is compared with the one before it: status 50 keeps both, 0 drops
            ' the last one as a duplicate, and any other status fails with the comparison's
            ' message. Example: 3 records, where the third matches the second, leaves 2 records
            ' and position 1.
            If m_Rireki.Count > 1 AndAlso m_Rireki(m_Rireki.Count - 1).LOG_FL = 0 Then

                iSts = CompareDataList(m_Rireki(m_Rireki.Count - 1), m_Rireki(m_Rireki.Count - 2), PO_ErrMsg)

                ' Status 50 is the only result of the comparison that keeps both records
                ' unchanged.
                Select Case iSts
                    Case 50

                        '何もしない
                    Case 0

                        '差がないヘッダーはコレクションから削除
                        m_Rireki.RemoveAt(m_Rireki.Count - 1)
                    ' Any status from the comparison other than 50 or 0 is treated as an error;
                    ' its message was already placed in PO_ErrMsg.
                    Case Else

                        PO_FocusCtl = txtDenNo
                        Exit Try
                End Select
            End If

            ' The position is set after any removal, so it always points to the last record still
            ' in the list.
            m_nRirekiPos = m_Rireki.Count - 1

            '加工先マスター取得
            iSts = m_clsSirsk.GetOneSirsk(Me.m_Rireki(m_nRirekiPos).SIRSK_CD, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
            ' Status 0 copies the supplier master record and status 15 blanks it, so a missing
            ' supplier does not fail the check; any other status fails with the message from
            ' GetOneSirsk.
            If iSts = 0 Then
                m_Sirsk = m_clsSirsk.myData
            ElseIf iSts = 15 Then
                m_Sirsk.Initialize(False)
            Else
                PO_FocusCtl = txtDenNo
                Exit Try
            End If

            ' Success is reached only after the header reads, the duplicate check and the supplier
            ' lookup have all passed.
            iRtn = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        End Try

        Return iRtn

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     入力項目のチェック(メンバー項目全て) </summary>
    ''' <param name="PO_ErrMsg"> (O )エラー時の内容 </param>
    ''' <returns> 0   : 正常終了 </br>
    '''           <0  : エラー発生 </returns>
    ''' --------------------------------------------------------------------------------
    Private Function ErrCheck_QuickDsp(ByRef PO_ErrMsg As String) As Integer

        Dim iRtn As Integer = -255

        Try
            ' Unlike ValidateInput, there is no focus output here, because quick display has no
            ' input to send the user back to.
            PO_ErrMsg = ""


            ' The live header is read first; on status 0 the log read is skipped entirely.
            Dim iSts As Integer = Read_D65_SIR_HD(m_nDataNo, PO_ErrMsg)
            ' Status 15 from the live read triggers a fallback to the log table, read this time
            ' with True.
            If iSts = 15 Then

                ' A log status of 0 jumps to the shared code below. Status 15 replaces the message
                ' with a not-found text that includes the record number; for example, 120 yields a
                ' message ending with data No[120]. Any other status keeps the reader's message
                ' and fails.
                iSts = Read_DR65_KAKOU_HD_LOG(m_nDataNo, PO_ErrMsg, True)

                If iSts = 0 Then GoTo 次
                If iSts = 15 Then
                    PO_ErrMsg = "指定された加工伝票は存在しません。" _
                                & vbCrLf & "（加工データヘッダ　データNo[" _
                                & m_nDataNo & "]）"
                End If
                Exit Try

            ElseIf iSts <> 0 Then
                ' Any status other than 0 or 15 from the live read fails at once, with whatever
                ' message the reader set.
                Exit Try
            End If
次:

            ' Quick display always uses index 0, while history display starts at the last record.
            m_nRirekiPos = 0

            '加工先マスター取得
            iSts = m_clsSirsk.GetOneSirsk(Me.m_Rireki(m_nRirekiPos).SIRSK_CD, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
            ' The same status rules as in ValidateInput apply: 0 copies the master, 15 blanks it,
            ' and any other status fails.
            If iSts = 0 Then
                m_Sirsk = m_clsSirsk.myData
            ElseIf iSts = 15 Then
                m_Sirsk.Initialize(False)
            Else
                Exit Try
            End If

            ' 0 is returned only when a record was read from one of the two tables and the
            ' supplier lookup did not fail.
            iRtn = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        End Try

        Return iRtn

    End Function


#End Region

End Class
