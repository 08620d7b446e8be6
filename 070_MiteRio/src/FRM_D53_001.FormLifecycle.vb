' Handles the form's start-up, shutdown and the keyboard and focus plumbing shared by its input
' controls. Load runs a fixed chain of setup steps; a failing step records its reason in sErrMsg
' and leaves, and the Finally block puts the form into InitErr mode and shows that reason.
' FormClosing writes the window state and geometry to the same ini keys that Load reads back, then
' brings a calling window to the front if one was recorded at start-up. The key, drop-down and
' full-width-space handlers build a synthetic KeyEventArgs (F4, Space or Enter) and pass it to
' each control's own KeyDown handler, so mouse and keyboard lookups share one path.
' ModifiedChanged turns the update state on whenever a listed control reports an edit.
Imports System.Windows.Forms
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_D53_001

    Inherits FRM_COM01_001


#Region "定数定義"

#End Region

#Region "変数定義"

    '税関連関数用変数

    '初期値区分=担当者拠点の場合に値が設定されます。


#End Region

    ''' <summary>
    ''' Each setup step returns a code, and any failure leaves through Exit Try. loadFlg becomes
    ''' True only after a screen mode has been chosen, so any early exit or exception leaves it
    ''' False and Finally switches the form to InitErr.
    ''' </summary>
    Private Sub FRM_D53_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ret As Integer                                              '戻り値
        Dim sErrMsg As String = ""                                      'リターンメッセージ
        Dim sBuf As String = ""                                         '取得した値
        Dim loadFlg As Boolean = False

        Try
            '初期処理
            'アクティブページ設定
            ret = FK01.FK01_UpdateActivePG(gstrPgID, MyBase.Handle, sErrMsg)
            ' Only a negative result counts as failure for this call; the steps after it stop on
            ' any nonzero code.
            If ret < 0 Then Exit Try

            'ショートカット設定
            ret = SetShortcutsAll(sErrMsg)
            If ret <> 0 Then Exit Try

            '課税情報取得
            ret = MDL_FK14.FK14_SetKazeiInfo(g_Kazei, sErrMsg)
            ' When the lookup returns 15 (empty master), its message is replaced with a clearer
            ' one. Other nonzero codes keep whatever message the callee put in sErrMsg.
            If ret <> 0 Then
                If ret = 15 Then
                    sErrMsg = "システムエラーです。" & vbCrLf & "（課税区分マスタのデータが空です。）"
                End If
                Exit Try
            End If

            '伝区取得(売上:5)
            ret = FK07.FK07_SetDenkuLst("5", g_DenkuUriAll, Nothing, sErrMsg, 1, "", False)
            ' As with the tax lookup, only code 15 gets its own wording; any other failure keeps
            ' the callee's message.
            If ret <> 0 Then
                If ret = 15 Then
                    sErrMsg = "システムエラーです。" & vbCrLf & "（伝区マスタの売上伝区データが不足しています。）"
                End If
                Exit Try
            End If

            '商品マスタの取得
            If gstrSEIBI_HIN_CD <> "" Then
                ' Both item buffers are cleared before the search. The found record is taken from
                ' gusrFK02_Hin and copied into g_Seibi1Hin only when the search returns 0.
                g_Seibi1Hin.Initialize()
                gusrFK02_Hin.Initialize()
                ret = FK02.FK02_Search_Hin(gstrSEIBI_HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                If ret <> 0 Then
                    If ret = 15 Then sErrMsg = "運用設定で設定されている『整備商品コード』が商品マスタに存在しません。"
                    Exit Try
                Else
                    g_Seibi1Hin = gusrFK02_Hin
                End If
            Else
                sErrMsg = "『整備商品コード』が運用設定で設定されていません。" & vbCrLf _
                        & "整備の売上として使用する商品コードを運用設定に設定して下さい。"
                Exit Try
            End If

            '初期値設定
            With m_KjnDate
                .Initialize()

                '初期値設定
                .StartUpSysYmd = FK01.gcnnMain.GetSvrTime(True)	'税関連関数用変数
                .DefaultDenYmd = .StartUpSysYmd
            End With

            m_PreVal.Initialize()

            m_GamenKyoka.Initialize()

            '全社起動拠点=ログインIDの拠点区分の場合は
            '内部変数に代入しておく()
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                ' m_sKnskInitJigyouCd is assigned only in login-office mode; in any other mode
                ' this block leaves it untouched.
                m_sKnskInitJigyouCd = FK01.gstrInpJigyou
            End If

            '検収入力採番枝番取得
            ret = FK01_GetSaiban(False, "E", m_KjnDate.StartUpSysYmd, m_Saiban.SAIBANHOU, m_Saiban.DATA_NO, m_Saiban.DEN_NO, sErrMsg, m_Saiban.MIN_NO, m_Saiban.MAX_NO)
            If ret <> 0 Then Exit Try

            '電子入力区分、明細複製している場合の区分で非表示設定
            ret = DispSetting_By_DenpyoKinou(sErrMsg)
            If ret <> 0 Then Exit Try

            'スキップ設定
            ret = SkipSetting_By_C11_KOUMOKU(sErrMsg)
            If ret <> 0 Then Exit Try

            ' Clears the spread before the settings and SpdInitialize run, so no leftover rows
            ' meet the new layout.
            spd1_Main.RowCount = 0

            '設定を読み込む
            g_Settei.Initialize()
            ReadUnyo_Settei()
            ChangeFromSettei_Hyoji()
            ChangeFromSettei_FontSize(g_Settei.FromFontSize)

            'ヘッダ縮小
            ret = ShrinkHeaderPanel(sErrMsg)
            If ret <> 0 Then Exit Try

            'スポット初期化
            ret = SpdInitialize(sErrMsg)
            If ret <> 0 Then Exit Try

            '画面状態復元　状態
            ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", sBuf)
            If ret = 0 AndAlso IsNumeric(sBuf) Then
                Select Case CInt(sBuf)
                    Case FormWindowState.Minimized
                        '何もしない
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        '左
                        ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", sBuf)
                        If ret = 0 AndAlso IsNumeric(sBuf) Then
                            Me.Left = CInt(sBuf)
                        End If
                        '上
                        ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", sBuf)
                        If ret = 0 AndAlso IsNumeric(sBuf) Then
                            Me.Top = CInt(sBuf)
                        End If
                        '幅
                        ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", sBuf)
                        If ret = 0 AndAlso IsNumeric(sBuf) Then
                            Me.Width = CInt(sBuf)
                        End If
                        '高さ
                        ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", sBuf)
                        If ret = 0 AndAlso IsNumeric(sBuf) Then
                            Me.Height = CInt(sBuf)
                        End If
                End Select
            End If


            '検収一覧の操作権限区分取得
            ret = FK01_GetKengen("DL15", gstrInpMan, g_nKyokaKbn_KensyuLst, sErrMsg)
            If ret <> 0 Then Exit Try
            '得意先マスタの操作権限区分取得
            ret = FK01_GetKengen("M32", gstrInpMan, g_nKyokaKbn_TokMst, sErrMsg)
            If ret <> 0 Then Exit Try
            '現場の操作権限区分取得          
            ret = FK01_GetKengen("M33", gstrInpMan, g_nKyokaKbn_GenbaMst, sErrMsg)
            If ret <> 0 Then Exit Try
            '商品マスタの操作権限区分取得
            ret = FK01_GetKengen("M52", gstrInpMan, g_nKyokaKbn_HinMst, sErrMsg)
            If ret <> 0 Then Exit Try
            '仕入先の操作権限区分取得        
            ret = FK01_GetKengen("M42", gstrInpMan, g_nKyokaKbn_SirskMst, sErrMsg)
            If ret <> 0 Then Exit Try

            '参照ターゲット初期化
            m_Target.Initialize()
            m_TargetHanbai.Initialize()

            '初期表示
            txtKensyuNo.Text = ""
            txtHenkYmd.Text = ""

            '得意先、現場のバッファをクリアする
            g_Toksk.Initialize()
            g_GenbaRec.Initialize()

            ' Quick-edit launch needs exactly four parameters: element 1 a numeric caller handle,
            ' element 2 the literal mode word, element 3 a numeric value for SubModeQuickEdit_2,
            ' plus edit or view permission. Element 0 is not checked.
            If gstrAddParam.Length = 4 AndAlso
                    IsNumeric(gstrAddParam(1)) AndAlso
                    gstrAddParam(2) = "即時修正" AndAlso
                    IsNumeric(gstrAddParam(3)) AndAlso
                    (m_Kengen.Edit Or m_Kengen.Syokai) Then

                ' Keeping the caller's handle makes FormClosing return focus to that window; it
                ' stays 0 for any other launch.
                m_Yobidasimoto_Handle = CInt(gstrAddParam(1))
                '修正モード（即時修正）で起動
                SubModeQuickEdit_2(CInt(gstrAddParam(3)), MyMode.Edit_2)
            Else
                'モード設定
                If m_Kengen.Add Then
                    SubModeAdd_1()
                ElseIf m_Kengen.Edit Or m_Kengen.Syokai Then
                    SubModeEdit_1(MyMode.Edit_1)
                ElseIf m_Kengen.Delete Then
                    SubModeEdit_1(MyMode.Delete_1)
                Else
                    sErrMsg = "この画面の操作権限がありません。"
                    Exit Try
                End If
            End If

            loadFlg = True
        Catch ex As Exception
            ' Frame 0 of a freshly built StackTrace is this Load method. The message therefore
            ' names Load, not the method where the exception was raised.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' This runs after a normal exit, an early exit or a caught exception alike. Any path
            ' that did not reach loadFlg = True disables the form through InitErr.
            If loadFlg = False Then
                Call SubChangeMode(MyMode.InitErr)
            End If
            If sErrMsg <> "" Then
                ' The form is shown first so the warning appears over a visible screen. The form
                ' is not closed here.
                MyBase.Show()
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                '終了時の処理は、ボタンを押せなくしてCALLしている箇所でやる
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Enabled works as the busy indicator. Disabling the form shows the wait cursor and starts the
    ''' progress animation, and re-enabling it reverses both, so code elsewhere only has to toggle
    ''' Enabled.
    ''' </summary>
    Private Sub FRM_D53_001_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    Private Sub FRM_D53_001_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Closing is refused outright while the list print flag is set.
        If m_OnPrint_KensyuList = True Then
            MessageBox.Show("印刷処理中のためしばらくお待ち下さい", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
            Exit Sub
        End If

        ' Discard confirmation is asked only in Add_1 or Edit_1 and only while btnF5 is enabled.
        ' In every other mode the form closes without asking.
        Select Case m_Mode
            Case MyMode.Add_1, MyMode.Edit_1
                If btnF5.Enabled Then
                    If MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
        End Select

        ' Any exception during this cleanup is caught and ignored, so a failed ini write or
        ' reference-screen shutdown never blocks closing.
        Try
            '参照画面表示中の参照を全て閉じる。
            FK03Ken.EndSansyo()
            '画面状態 状態
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
            '画面状態 左
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            '画面状態 上
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            '画面状態 幅
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            '画面状態 高さ
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
            '呼び出し元が「メニュー」以外で作成した
            If m_Yobidasimoto_Handle <> 0 Then
                ' The integer handle saved at quick-edit launch is turned back into an IntPtr to
                ' bring the calling screen to the front.
                Dim hWnd As New IntPtr(m_Yobidasimoto_Handle)
                Dim sMsg As String = ""
                FK01.FK01_FncToTopGamenEx(hWnd, sMsg)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub FRM_D53_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Select Case True runs only the first matching case. The empty first two cases act as
        ' guards: nothing happens while a drop-down is open or the form is disabled. Enter is
        ' handled at form level as a no-op.
        Select Case True
            Case CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl)
            Case Me.Enabled = False
            Case Else
                Select Case e.KeyCode
                    Case Keys.Enter
                    Case Keys.F1
                        Dim ctl As Control
                        ctl = Me.ActiveControl
                        ' When focus is in txtKensyuNo, F1 first feeds it a synthetic Enter so the
                        ' typed number is processed by its own handler. It then moves focus to
                        ' btnHyoji and runs its click, all only while btnHyoji is enabled.
                        If btnHyoji.Enabled Then
                            Select Case ctl.Name
                                Case "txtKensyuNo"
                                    Dim eNew As New KeyEventArgs(Keys.Enter)
                                    txtKensyuNo_KeyDown(sender, eNew)
                            End Select
                            Me.ActiveControl = btnHyoji
                            btnHyoji_Click(Nothing, Nothing)
                        End If
                End Select
        End Select
    End Sub

    Private Sub pnlHd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlHd.Enter 'paneではenterイベントが発生しないため
        ' Restores the header to m_grpHdHeight when it has been collapsed to zero height, and only
        ' if the header is visible.
        If grpHd.Visible Then
            If grpHd.Height = 0 Then
                grpHd.Height = m_grpHdHeight
            End If
        End If

    End Sub

    Private Sub NrmCtrl_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles _
    txtTokskCd.DropDownOpening, _
    txtGenbaCd.DropDownOpening, _
    txtSoukoCd.DropDownOpening, _
    txtTanCd.DropDownOpening, _
    txtHanbai1HinCd.DropDownOpening, _
    txtHanbai2HinCd.DropDownOpening, _
    txtHanbai3HinCd.DropDownOpening, _
    txtHanbai1Tanka.DropDownOpening, _
    txtHanbai2Tanka.DropDownOpening, _
    txtHanbai3Tanka.DropDownOpening, _
    txtHanbai1SirskCd.DropDownOpening, _
    txtHanbai2SirskCd.DropDownOpening, _
    txtHanbai3SirskCd.DropDownOpening, _
    txtKensyuNo.DropDownOpening
        ' The control's own drop-down is cancelled and replaced by a synthetic F4 sent to that
        ' control's KeyDown handler. The drop-down button and the F4 key thus run the same lookup
        ' code. An unlisted sender does nothing.
        e.Cancel = True
        Dim ee As New System.Windows.Forms.KeyEventArgs(Keys.F4)
        Select Case CType(sender, Control).Name
            Case txtKensyuNo.Name
                txtKensyuNo_KeyDown(sender, ee)
            Case txtTokskCd.Name
                txtTokskCd_KeyDown(sender, ee)
            Case txtGenbaCd.Name
                txtGenbaCd_KeyDown(sender, ee)
            Case txtSoukoCd.Name
                txtSoukoCd_KeyDown(sender, ee)
            Case txtTanCd.Name
                txtTanCd_KeyDown(sender, ee)
            Case txtHanbai1HinCd.Name
                txtHanbai1HinCd_KeyDown(sender, ee)
            Case txtHanbai2HinCd.Name
                txtHanbai2HinCd_KeyDown(sender, ee)
            Case txtHanbai3HinCd.Name
                txtHanbai3HinCd_KeyDown(sender, ee)
            Case txtHanbai1Tanka.Name
                txtHanbai1Tanka_KeyDown(sender, ee)
            Case txtHanbai2Tanka.Name
                txtHanbai2Tanka_KeyDown(sender, ee)
            Case txtHanbai3Tanka.Name
                txtHanbai3Tanka_KeyDown(sender, ee)
            Case txtHanbai1SirskCd.Name
                txtHanbai1SirskCd_KeyDown(sender, ee)
            Case txtHanbai2SirskCd.Name
                txtHanbai2SirskCd_KeyDown(sender, ee)
            Case txtHanbai3SirskCd.Name
                txtHanbai3SirskCd_KeyDown(sender, ee)
        End Select
    End Sub

    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKensyuNo.GotFocus, txtTokskCd.GotFocus, txtTokskNm1.GotFocus, txtTokskNm2.GotFocus, _
        txtGenbaCd.GotFocus, txtSoukoCd.GotFocus, txtTanCd.GotFocus, txtKensyuYmd.GotFocus, txtLeaseEndYmd.GotFocus, txtHenkYmd.GotFocus, _
    txtHanbai1HinCd.GotFocus, txtHanbai1HinNm.GotFocus, txtHanbai1Sur.GotFocus, txtHanbai1Tanka.GotFocus, txtHanbai1GenTanka.GotFocus, txtHanbai1Bikou.GotFocus, txtHanbai1SirskCd.GotFocus, txtHanbai1SirskRm.GotFocus, _
    txtHanbai2HinCd.GotFocus, txtHanbai2HinNm.GotFocus, txtHanbai2Sur.GotFocus, txtHanbai2Tanka.GotFocus, txtHanbai2GenTanka.GotFocus, txtHanbai2Bikou.GotFocus, txtHanbai2SirskCd.GotFocus, txtHanbai2SirskRm.GotFocus, _
    txtHanbai3HinCd.GotFocus, txtHanbai3HinNm.GotFocus, txtHanbai3Sur.GotFocus, txtHanbai3Tanka.GotFocus, txtHanbai3GenTanka.GotFocus, txtHanbai3Bikou.GotFocus, txtHanbai3SirskCd.GotFocus, txtHanbai3SirskRm.GotFocus, _
    chkSokudenKensyu.GotFocus, _
    chkKensyuKakutei.GotFocus, _
    btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus, btnMemo.GotFocus
        ' Shows the help text for the focused control; -1, -1 pass no spread cell.
        ShowSetumei(CType(sender, Control).Name, -1, -1)
        If TypeOf sender Is Ctl_GcColorDate Then
            Dim txt As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)
            ' For a date control that holds a value, two characters starting at index 4 are
            ' preselected. An empty date gets no selection change.
            If Not IsNothing(txt.Value) Then

                txt.SelectionStart = 4
                txt.SelectionLength = 2
            End If
        End If
    End Sub

    Private Sub NrmCtl_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKensyuNo.ModifiedChanged, txtTokskCd.ModifiedChanged, txtTokskNm1.ModifiedChanged, txtTokskNm2.ModifiedChanged, _
        txtGenbaCd.ModifiedChanged, txtTanCd.ModifiedChanged, txtKensyuYmd.ModifiedChanged, txtLeaseEndYmd.ModifiedChanged, txtHenkYmd.ModifiedChanged, _
    txtHanbai1HinCd.ModifiedChanged, txtHanbai1HinNm.ModifiedChanged, txtHanbai1Sur.ModifiedChanged, txtHanbai1Tanka.ModifiedChanged, txtHanbai1GenTanka.ModifiedChanged, txtHanbai1Bikou.ModifiedChanged, txtHanbai1SirskCd.ModifiedChanged, _
    txtHanbai2HinCd.ModifiedChanged, txtHanbai2HinNm.ModifiedChanged, txtHanbai2Sur.ModifiedChanged, txtHanbai2Tanka.ModifiedChanged, txtHanbai2GenTanka.ModifiedChanged, txtHanbai2Bikou.ModifiedChanged, txtHanbai2SirskCd.ModifiedChanged, _
    txtHanbai3HinCd.ModifiedChanged, txtHanbai3HinNm.ModifiedChanged, txtHanbai3Sur.ModifiedChanged, txtHanbai3Tanka.ModifiedChanged, txtHanbai3GenTanka.ModifiedChanged, txtHanbai3Bikou.ModifiedChanged, txtHanbai3SirskCd.ModifiedChanged
        ' Only the six control types listed are checked, and any other sender leaves blnModified
        ' False. A True value turns the update state on, but a False value never turns it back
        ' off.
        Dim blnModified As Boolean = False
        Select Case True
            Case TypeOf sender Is Ctl_GcColorText
                blnModified = CType(sender, Ctl_GcColorText).Modified
            Case TypeOf sender Is Ctl_GcColorNum
                blnModified = CType(sender, Ctl_GcColorNum).Modified
            Case TypeOf sender Is Ctl_GcColorDate
                blnModified = CType(sender, Ctl_GcColorDate).Modified
            Case TypeOf sender Is Ctl_GcColorDate_NoFormat
                blnModified = CType(sender, Ctl_GcColorDate_NoFormat).Modified
            Case TypeOf sender Is Ctl_GcColorCombo
                blnModified = CType(sender, Ctl_GcColorCombo).Modified
            Case TypeOf sender Is Ctl_GcCdBox
                blnModified = CType(sender, Ctl_GcCdBox).Modified
        End Select
        If blnModified Then
            ChangeKosinBtnStateToCanUse()
        End If
    End Sub

    Private Sub NrmCtl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKensyuYmd.KeyDown, txtTokskNm1.KeyDown, txtTokskNm2.KeyDown, txtLeaseEndYmd.KeyDown, txtHenkYmd.KeyDown, _
   chkSokudenKensyu.KeyDown, chkKensyuKakutei.KeyDown, _
      txtHanbai1HinNm.KeyDown, txtHanbai1Sur.KeyDown, txtHanbai1GenTanka.KeyDown, txtHanbai1Bikou.KeyDown, _
        txtHanbai2HinNm.KeyDown, txtHanbai2Sur.KeyDown, txtHanbai2GenTanka.KeyDown, txtHanbai2Bikou.KeyDown, _
        txtHanbai3HinNm.KeyDown, txtHanbai3Sur.KeyDown, txtHanbai3GenTanka.KeyDown, txtHanbai3Bikou.KeyDown, btnMemo.KeyDown

        Select Case True
            Case CtlDef.GetCustomControlIsDroppedDown(sender)
            Case Else
                ' Enter moves focus to the next control, or to the previous one while Shift is
                ' held. Handled stops the control's default Enter behaviour. Other keys and an
                ' open drop-down pass through untouched.
                Select Case e.KeyCode
                    Case Keys.Enter
                        e.Handled = True
                        Com09.SetFocusToNextControl(Me, CType(sender, Control), (Not (e.Shift)), CType(sender, Control).TabStop, True)
                End Select
        End Select
    End Sub

    Private Sub txtNrmCtrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTokskCd.KeyPress, txtGenbaCd.KeyPress, txtSoukoCd.KeyPress, txtTanCd.KeyPress _
                        , txtHanbai1HinCd.KeyPress, txtHanbai1Tanka.KeyPress, txtHanbai1SirskCd.KeyPress _
                        , txtHanbai2HinCd.KeyPress, txtHanbai2Tanka.KeyPress, txtHanbai2SirskCd.KeyPress _
                        , txtHanbai3HinCd.KeyPress, txtHanbai3Tanka.KeyPress, txtHanbai3SirskCd.KeyPress
        ' A full-width (ideographic) space typed into a code or price box is swallowed and turned
        ' into a Space KeyDown for that box's handler. The handler then behaves as if the
        ' half-width Space key had been pressed.
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True
            Dim ek As New System.Windows.Forms.KeyEventArgs(Keys.Space)
            Select Case CType(sender, Control).Name
                Case txtTokskCd.Name
                    txtTokskCd_KeyDown(sender, ek)
                Case txtGenbaCd.Name
                    txtGenbaCd_KeyDown(sender, ek)
                Case txtSoukoCd.Name
                    txtSoukoCd_KeyDown(sender, ek)
                Case txtTanCd.Name
                    txtTanCd_KeyDown(sender, ek)
                Case txtHanbai1HinCd.Name
                    txtHanbai1HinCd_KeyDown(sender, ek)
                Case txtHanbai2HinCd.Name
                    txtHanbai2HinCd_KeyDown(sender, ek)
                Case txtHanbai3HinCd.Name
                    txtHanbai3HinCd_KeyDown(sender, ek)
                Case txtHanbai1Tanka.Name
                    txtHanbai1Tanka_KeyDown(sender, ek)
                Case txtHanbai2Tanka.Name
                    txtHanbai2Tanka_KeyDown(sender, ek)
                Case txtHanbai3Tanka.Name
                    txtHanbai3Tanka_KeyDown(sender, ek)
                Case txtHanbai1SirskCd.Name
                    txtHanbai1SirskCd_KeyDown(sender, ek)
                Case txtHanbai2SirskCd.Name
                    txtHanbai2SirskCd_KeyDown(sender, ek)
                Case txtHanbai3SirskCd.Name
                    txtHanbai3SirskCd_KeyDown(sender, ek)
            End Select
        End If


    End Sub


    Private Sub txtNrmCtl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
    txtTokskNm2.Validating, _
    txtTokskNm1.Validating, _
    txtHanbai3Bikou.Validating, _
    txtHanbai2Bikou.Validating, _
    txtHanbai1Bikou.Validating, _
    txtHanbai3HinNm.Validating, _
    txtHanbai2HinNm.Validating, _
    txtHanbai1HinNm.Validating
        ' Leading and trailing whitespace is stripped when leaving these name and remark boxes, so
        ' stored text never keeps padding.
        CType(sender, GcTextBox).Text = CType(sender, GcTextBox).Text.Trim()
    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only for combos attached to it with AddHandler. The
    ''' sender must be a Ctl_GcColorCombo, because DirectCast fails on any other type.
    ''' </summary>
    Private Sub cboUnEditableFirstBlank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case True
            Case CtlDef.GetCustomControlIsDroppedDown(sender)
            Case Else
                Select Case e.KeyCode
                    Case Keys.Back, Keys.Delete
                        e.Handled = True
                        Dim cbo As Ctl_GcColorCombo = DirectCast(sender, Ctl_GcColorCombo)
                        ' Back or Delete resets the selection to index 0 and sets Modified, so the
                        ' edit is registered. A disabled or read-only combo, or one already at
                        ' index 0, is left unchanged, though the key is still consumed.
                        If cbo.Enabled AndAlso cbo.ReadOnly = False AndAlso cbo.SelectedIndex <> 0 Then
                            cbo.SelectedIndex = 0
                            cbo.Modified = True
                        End If
                End Select
        End Select
    End Sub

End Class
