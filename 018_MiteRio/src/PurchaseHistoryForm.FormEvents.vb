' Drives the purchase update history inquiry screen: it wires the form's lifecycle, keyboard and
' control events to mode routines such as SubModeKeyInp, SubModeQuickDsp, SubModeRirekiDsp and
' SubModeInit. Load runs a chain of setup steps that stop at the first failure, restores the
' window from ini keys that FormClosing writes back, and picks quick display or slip number input
' from the start-up arguments. The slip number box resolves a typed number through
' FK03Mac.GetDenpyoLstWithLog, or a picked record through FK03Mac.ShowSansyo, fills the header
' labels and m_nDataNo, then switches to history display. The navigation buttons and Ctrl+arrow
' keys share SubMoveBtnSyori.
Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001

#Region "フォームレベル変数"

#End Region

#Region "フォームロード"
    '------------------------------------------------------------------------------------------------------------
    '　機能｜フォームロード
    '------------------------------------------------------------------------------------------------------------
    Private Sub PurchaseHistoryForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'お約束-------------------------------------------
        Dim strErrMsg As String = ""    'エラーメッセージを格納

        ' Reused as the output buffer for every ini read; each Com05_IniGet overwrites it, so its
        ' content only counts when that call returned 0.
        Dim strVal As String = ""
        ' Set True only after every setup step has succeeded; Finally reads it to put the form
        ' into InitErr mode after an early Exit Try or an exception.
        Dim flgSts As Boolean = False   'フォーム初期表示ステータス

        'お約束終了---------------------------------------

        Try
            'プログラムＩＤ更新
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                ' Exit Try skips the remaining setup but still runs Finally, which switches to
                ' InitErr and shows whatever message the failing call put in strErrMsg. This call
                ' fails on a negative result, while the steps below fail on any nonzero result.
                Exit Try
            End If

            'ショートカットキー設定
            If SetShortcutsAll(strErrMsg) <> 0 Then
                Exit Try
            End If

            ' Layout steps run in this order, each returning 0 on success and filling strErrMsg
            ' otherwise; SpdInitialize comes after the header panel is shrunk.
            If DispSetting_By_Unyou(strErrMsg) <> 0 Then
                Exit Try
            End If

            If DispSetting_By_DenpyoKinou(strErrMsg) <> 0 Then
                Exit Try
            End If

            If ShrinkHeaderPanel(strErrMsg) <> 0 Then
                Exit Try
            End If

            If SpdInitialize(strErrMsg) <> 0 Then
                Exit Try
            End If

            'ウィンドウ状態復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 Then

                ' The IsNumeric guard keeps a missing or hand-edited ini value from making CInt
                ' throw, which would end the load in InitErr mode.
                If IsNumeric(strVal) = True Then

                    ' The stored value is the FormWindowState number written by CStr in
                    ' FormClosing, e.g. "2" for Maximized. A saved Minimized state restores
                    ' nothing, so neither the window state nor the saved bounds are applied.
                    Select Case CInt(strVal)
                        Case FormWindowState.Minimized
                            'なし
                        Case FormWindowState.Maximized
                            ' A maximized restore applies no saved bounds; the
                            ' GamenLeft/Top/Width/Height keys are read only in the Case Else
                            ' branch.
                            Me.WindowState = FormWindowState.Maximized
                        ' Normal, or any other number, restores left, top, width and height one by
                        ' one; a key that is missing or not numeric keeps the current value for
                        ' that property only.
                        Case Else

                            'メインフォームの位置復元
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 Then
                                If IsNumeric(strVal) = True Then
                                    Me.Left = CInt(strVal)
                                End If
                            End If

                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 Then
                                If IsNumeric(strVal) = True Then
                                    Me.Top = CInt(strVal)
                                End If
                            End If

                            'メインフォームの幅と高さを復元
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 Then
                                If IsNumeric(strVal) = True Then
                                    Me.Width = CInt(strVal)
                                End If
                            End If

                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 Then
                                If IsNumeric(strVal) = True Then
                                    Me.Height = CInt(strVal)
                                End If
                            End If

                    End Select

                End If

            End If

            'フォント設定
            m_fntBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style Or FontStyle.Bold)
            ' Both fonts derive from btnMoveFirst's font and keep its other style bits: one sets
            ' Bold, the other masks it out, e.g. Bold Or Italic gives Italic for m_fntUnBold.
            m_fntUnBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style And (Not FontStyle.Bold))

            'その他フォームレベル変数
            m_nDataNo = 0

            '項目クリア---------------------------------------
            'ヘッダーコントロールのクリア
            txtDenNo.Text = ""
            ' Header labels start empty so nothing shows until a lookup or a mode routine fills
            ' them.
            OrderNoLabel.Text = ""
            lblSirskCd.Text = ""
            m_Sirsk.Initialize(False)
            lblSirskNm1.Text = ""
            lblSirskNm2.Text = ""


            '制御項目設定-------------------------------------
            ' 起動引数(呼出元ハンドル, データNo)付きで呼ばれた時はクイック表示、それ以外は伝票No入力
            If FK01.gstrAddParam.Length >= 3 AndAlso IsNumeric(FK01.gstrAddParam(2)) Then
                ' Quick display needs at least three arguments with a numeric data number at index
                ' 2; a numeric index 1 is kept as the caller's window handle for FormClosing.
                ' Example: arguments (x, "1234", "56") store handle 1234 and quick-display data
                ' 56; index 0 is not read here.
                If IsNumeric(FK01.gstrAddParam(1)) Then m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                Call SubModeQuickDsp(CInt(FK01.gstrAddParam(2)))
            Else
                ' Fewer than three arguments, or a non-numeric data number, starts slip number
                ' input mode.
                Call SubModeKeyInp()               '入力モードへ移行
            End If


            '終了処理-----------------------------------------
            '正常終了

            flgSts = True

            '終了処理-----------------------------------------

        Catch ex As Exception
            '予期せぬエラー

            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' The message adds the type and name from frame 0 of a new StackTrace, which is this
            ' Load method, not the place the exception was raised.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name


        Finally
            If flgSts = False Then
                ' Reached both after an early Exit Try and after an exception, so either failure
                ' leaves the form in InitErr mode.
                Call SubChangeMode(MyMode.InitErr)
            End If

            If strErrMsg <> "" Then
                ' Makes the form visible before the message box opens during Load.
                MyBase.Show()
                MessageBox.Show(strErrMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "フォーム有効"
    '--------------------------------------------------------------------
    '　機能｜フォームの Enabled プロパティが変わったときのイベント
    '--------------------------------------------------------------------
    Private Sub PurchaseHistoryForm_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' Ties the cursor and the progress animation to Enabled, so code that disables the form
        ' during long work gets the wait cursor and animation, and re-enabling restores both.
        If Me.Enabled = True Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            'アニメーション終了
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            'アニメーション表示
            Ani_ProgressRev1.StartDsp()

        End If

    End Sub
#End Region

#Region "キーダウン処理"
    '--------------------------------------------------------------------
    '　機能｜フォームのキー押下処理
    '--------------------------------------------------------------------
    Private Sub PurchaseHistoryForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Ctrl+arrow maps to the four navigation buttons and acts only when the target button is
        ' enabled, so the keys follow the same limits as the buttons; without Ctrl the keys pass
        ' on untouched.
        Select Case e.KeyCode
            Case Keys.Up
                'Ｃｔｒｌ＋↑キーで最初のレコードへ
                If e.Control = True And btnMoveFirst.Enabled = True Then         '2015.05.20
                    e.Handled = True
                    btnMoveFirst.Focus()
                    ' Focus moves to the button first so the form ends up as after a click; the
                    ' button itself is passed, just as btnMove_Click passes its sender.
                    Call SubMoveBtnSyori(btnMoveFirst)
                End If
            Case Keys.Left
                'Ｃｔｒｌ＋←キーで前のレコードへ
                If e.Control = True And btnMovePrevious.Enabled = True Then
                    e.Handled = True
                    btnMovePrevious.Focus()
                    Call SubMoveBtnSyori(btnMovePrevious)
                End If
            Case Keys.Right
                'Ｃｔｒｌ＋→キーで次のレコードへ
                If e.Control = True And btnMoveNext.Enabled = True Then
                    e.Handled = True
                    btnMoveNext.Focus()
                    Call SubMoveBtnSyori(btnMoveNext)
                End If
            Case Keys.Down
                'Ｃｔｒｌ＋↓キーで最後のレコードへ
                If e.Control = True And btnMoveLast.Enabled = True Then          '2015.05.20
                    e.Handled = True
                    btnMoveLast.Focus()
                    Call SubMoveBtnSyori(btnMoveLast)
                End If

        End Select
    End Sub
#End Region

#Region "フォームクロージング"
    '--------------------------------------------------------------------
    '　機能｜フォームクロージング
    '--------------------------------------------------------------------
    Private Sub PurchaseHistoryForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Steps run in order inside one Try whose Catch is empty: closing is never cancelled,
            ' but if a step throws, e.g. EndSansyo, the log line and all ini saves after it are
            ' skipped.
            Call FK03Mac.EndSansyo()

            'ログ出力
            Call FK01.FK01_WriteOpeLog("終了", "")

            'ウィンドウ状態保存
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))

            'メインフォームの位置保存
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            ' Bounds are saved in every state, including maximized, but Load applies them only
            ' when the saved state is neither Minimized nor Maximized.
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))

            'メインフォームの幅と高さを保存
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            If m_Yobidasimoto_Handle <> 0 Then
                ' Brings the window whose handle came from start-up argument 1 back to the front;
                ' a handle of 0 skips this.
                Call FK01.FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), "")
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "コントロールイベント処理"

    ''' <summary>
    ''' Cancels the drop-down and raises a synthetic F4 KeyDown on txtDenNo instead, so the
    ''' drop-down button opens the reference picker exactly as F4 does.
    ''' </summary>
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtDenNo.DropDownOpening

        'ドロップダウンは使わせない
        e.Cancel = True

        Dim kea As KeyEventArgs
        kea = New KeyEventArgs(Keys.F4)

        If DirectCast(sender, Control).Name = txtDenNo.Name Then
            Call txtDenNo_KeyDown(sender, kea)
        End If

    End Sub

    ''' <summary>
    ''' Focus on any of these controls shows the description keyed by that control's Name.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenNo.GotFocus, btnF5.GotFocus,
                                                                                              btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus,
                                                                                              btnSyosai.GotFocus, btnMovePrevious.GotFocus, btnMoveNext.GotFocus, btnMoveFirst.GotFocus, btnMoveLast.GotFocus


        Call ShowSetumei(DirectCast(sender, Control).Name, -1, -1)
    End Sub
    ''' <summary>
    ''' If the custom control reports it is dropped down, the keys are left to it; otherwise Enter
    ''' moves focus forward and Shift+Enter backward, passing the sender's TabStop as the
    ''' tab-stop-only flag.
    ''' </summary>
    Private Sub NrmCtl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnSyosai.KeyDown
        'ドロップダウン可（かつ現在ドロップダウンしていない）場合は SelectNextControl はコントロールに処理させる
        If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
            Exit Sub
        End If

        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                ' ※EnterKey=EnterだとSelectNextControlできないため手動
                Me.SelectNextControl(DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True, True)
        End Select

    End Sub

    ''' <summary>
    ''' A full-width space from IME input is swallowed and replayed as a Space KeyDown, so it opens
    ''' the picker like a half-width space instead of entering the text.
    ''' </summary>
    Private Sub txtNrmCtrl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDenNo.KeyPress
        '全角スペース
        If e.KeyChar = "　" Then
            e.Handled = True

            Dim kea As KeyEventArgs

            kea = New KeyEventArgs(Keys.Space)

            If DirectCast(sender, Control).Name = txtDenNo.Name Then
                Call txtDenNo_KeyDown(sender, kea)
            End If

        End If
    End Sub

    ''入力モード　コントロール
    ''伝票番号
    '------------------------------------------------------------------------------------------------------------
    '　機能｜伝票no　テキストボックスキーダウン
    '------------------------------------------------------------------------------------------------------------
    Private Sub txtDenNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenNo.KeyDown

        ' Filled by ShowSansyo; only element 0 is read, and only when the call returns 0.
        Dim colDenpyoLst As New List(Of FK03Mac.gtypFK03Mac)

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' Runs the validation first, with Nothing as the CancelEventArgs, which Validating
                ' never reads; a typed number is thus resolved, or the box is cleared, before the
                ' blank check below.
                Call txtDenNo_Validating(sender, Nothing)

                '空欄でエンターを押下した場合、参照ビューを呼び出す
                If Trim(txtDenNo.Text) = "" Then

                    ' A box that is blank after validation opens the picker. On return 0 the
                    ' fields come from the chosen record and Modified is reset so the next
                    ' Validating does not look the number up again; m_bAutoDenpyoBox records
                    ' whether the picker supplied the value.
                    Dim nRtnEnter As Integer = FK03Mac.ShowSansyo(Me, colDenpyoLst, FK03Mac.genmFK03InitialCond_KakouFl.Any, False, False, FK03Mac.genmFK03MacInitialCond_LogData.Include)
                    ' Brings this form back to the front after the picker closes, whatever its
                    ' result.
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")

                    If nRtnEnter = 0 Then
                        With colDenpyoLst(0)
                            txtDenNo.Text = .DEN_NO
                            txtDenNo.Modified = False
                            m_nDataNo = .DATA_NO
                            OrderNoLabel.Text = .JYU_NO
                            lblSirskCd.Text = .SIRSK_CD
                            lblSirskNm1.Text = .SIRSK_NM1
                            lblSirskNm2.Text = .SIRSK_NM2
                        End With

                        m_bAutoDenpyoBox = True

                    Else
                        m_bAutoDenpyoBox = False
                    End If

                End If

                ' History display starts only when the box holds a number, whether typed and
                ' resolved or picked; a failed lookup has already cleared the box, so the mode
                ' stays.
                If Trim(txtDenNo.Text) <> "" Then

                    SubModeRirekiDsp()
                End If

            Case Keys.Space, Keys.F4
                ' While the box is read-only the picker is not opened and Handled stays False, so
                ' the key passes on.
                If txtDenNo.ReadOnly = True Then
                    Exit Sub
                End If

                e.Handled = True

                '参照ビュー呼出
                Dim nRtn As Integer = FK03Mac.ShowSansyo(Me, colDenpyoLst, FK03Mac.genmFK03InitialCond_KakouFl.Any, False, False, FK03Mac.genmFK03MacInitialCond_LogData.Include)
                Call FK01.FK01_FncToTopGamen(Me.Handle, "")

                ' Return 0 means a record was chosen; any other result leaves the box and labels
                ' as they were and only clears m_bAutoDenpyoBox.
                If nRtn = 0 Then

                    txtDenNo.Text = colDenpyoLst(0).DEN_NO
                    txtDenNo.Modified = False
                    m_nDataNo = colDenpyoLst(0).DATA_NO

                    With colDenpyoLst(0)
                        OrderNoLabel.Text = .JYU_NO
                        lblSirskCd.Text = .SIRSK_CD
                        lblSirskNm1.Text = .SIRSK_NM1
                        lblSirskNm2.Text = .SIRSK_NM2
                    End With

                    m_bAutoDenpyoBox = True

                    'モード変更
                    Call SubModeRirekiDsp()

                Else
                    m_bAutoDenpyoBox = False
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Acts only when the text was edited since the last reset of Modified, so a second call after
    ''' Enter, e.g. when focus leaves, does not look the same number up twice.
    ''' </summary>
    Private Sub txtDenNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDenNo.Validating

        Dim rtn As Integer
        Dim strMsg As String = ""
        Dim idx As Integer
        Dim colDenpyoLst As New List(Of FK03Mac.gtypFK03Mac)

        '伝票no
        If txtDenNo.Modified = True Then

            If Not txtDenNo.Text = "" Then

                ' The text is converted to Integer, e.g. "00123" becomes 123; on success DEN_NO
                ' from the record then replaces the typed text.
                rtn = FK03Mac.GetDenpyoLstWithLog(CType(txtDenNo.Text, Integer), colDenpyoLst, strMsg)

                Select Case rtn
                    Case 0
                        '未処理で最大のデータを表示対象データとする
                        idx = 0

                        ' idx is fixed at 0, so the order of the returned list decides which
                        ' record is shown.
                        With colDenpyoLst(idx)

                            txtDenNo.Text = .DEN_NO
                            m_nDataNo = .DATA_NO
                            OrderNoLabel.Text = .JYU_NO
                            lblSirskCd.Text = .SIRSK_CD
                            lblSirskNm1.Text = .SIRSK_NM1
                            lblSirskNm2.Text = .SIRSK_NM2


                        End With

                    ' Any nonzero code clears the box, m_nDataNo and all header labels, the same
                    ' as an emptied box.
                    Case Else
                        txtDenNo.Text = ""
                        'フォームをクリアしてメッセージ表示
                        m_nDataNo = 0

                        OrderNoLabel.Text = ""
                        lblSirskCd.Text = ""
                        lblSirskNm1.Text = ""
                        lblSirskNm2.Text = ""


                        ' Code 15 clears the fields without a message box; every other failure
                        ' code shows strMsg.
                        If rtn <> 15 Then
                            MessageBox.Show(strMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                End Select
            Else
                txtDenNo.Text = ""
                m_nDataNo = 0

                OrderNoLabel.Text = ""
                lblSirskCd.Text = ""
                lblSirskNm1.Text = ""
                lblSirskNm2.Text = ""

            End If

            'フォーマット
            txtDenNo.Modified = False

        End If

    End Sub
#End Region

#Region "参照ビュー　仕入情報"

    '------------------------------------------------------------------------------------------------------------
    '　機能｜詳細　ボタン押下時処理
    '------------------------------------------------------------------------------------------------------------
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        ' Opens ProcessHistoryDetailForm modally, owned by this form. The normal path disposes it
        ' and sets frm to Nothing so Finally does not dispose it again; after an exception,
        ' Finally disposes it.
        Dim strErrMsg As String = "" 'エラーメッセージを格納

        Dim frm As ProcessHistoryDetailForm = Nothing

        Try

            '詳細用のフォームの生成
            frm = New ProcessHistoryDetailForm

            '詳細フォームの表示
            frm.ShowDialog(Me)
            frm.Dispose()
            frm = Nothing
            ' After the dialog closes, focus moves forward from the detail button.
            SelectNextControl(btnSyosai, True, True, True, True)

        Catch ex As Exception
            '予期せぬエラー

            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            If Not frm Is Nothing Then
                Try
                    frm.Dispose()
                    frm = Nothing
                Catch ex As Exception
                End Try
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "その他コントロールイベント処理"

    Private Sub spd1_EnabledChanged(sender As Object, e As System.EventArgs) Handles Spread.EnabledChanged

    End Sub
    ''' <summary>
    ''' The grid shows its focus description like the other controls.
    ''' </summary>
    Private Sub spd1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Spread.GotFocus
        Call ShowSetumei(DirectCast(sender, Control).Name, -1, -1)
    End Sub
#End Region

#Region "表示データ　移動ボタン情報"

    '------------------------------------------------------------------------------------------------------------
    '　機能｜引数で渡されたボタンに応じた処理を行う
    '------------------------------------------------------------------------------------------------------------
    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveNext.Click, btnMovePrevious.Click, btnMoveFirst.Click, btnMoveLast.Click
        ' All four navigation buttons share one handler; the sender is cast to Button and passed
        ' on to decide the direction.
        Call SubMoveBtnSyori(DirectCast(sender, Button))
    End Sub

#End Region

#Region "Functionキー押下処理"
    '------------------------------------------------------------------------------------------------------------
    '　機能｜Ｆ５キー押下処理
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '　機能｜Ｆ６キー押下処理
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()
        ' F6 returns the screen to its initial mode; the F5 and F7 through F11 overrides in this
        ' class have empty bodies.
        SubModeInit()
    End Sub

    '------------------------------------------------------------------------------------------------------------
    '　機能｜Ｆ７キー押下処理
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF7Syori()

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '　機能｜Ｆ８キー押下処理
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '　機能｜Ｆ９キー押下処理
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '　機能｜Ｆ１０キー押下処理
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '　機能｜Ｆ１１キー押下処理
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()

    End Sub

#End Region

End Class
