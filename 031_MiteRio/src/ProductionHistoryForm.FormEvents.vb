' Event handling for a form that looks up a production slip and shows its update history. The
' constructor prepares the spread styles and the product master, and Load restores the saved
' window geometry, clears the slip fields and enters key-input mode. A slip is chosen in the
' slip-number box, either through the lookup dialog (Space, F4, the dropdown, or Enter on an empty
' box) or by typing a number that Validating reads back. Either way the code fills m_nDataNo and
' the product labels, then SubModeRirekiDsp displays the history. Ctrl+arrow keys and the four
' move buttons share SubMoveBtnSyori, and closing saves the geometry and reactivates the calling
' window.
Option Explicit On

Imports GrapeCity.Win.Editors

Partial Public Class ProductionHistoryForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Set True when the lookup dialog returns a slip and False when it does not return RTN_OK.
    ''' </summary>
    Private m_bAutoDenpyoBox As Boolean = False
    ''' <summary>
    ''' Data number of the slip on screen, taken from DATA_NO of the chosen record; 0 after any
    ''' clear or failed read.
    ''' </summary>
    Private m_nDataNo As Int32 = 0
    ''' <summary>
    ''' Window handle of the calling screen; when it is nonzero, FormClosing casts it to IntPtr and
    ''' brings that window to the front.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Int32 = 0

    Private m_Rireki As New List(Of HeaderRecord)

    'フォント

    Public Sub RaiseEvent_AfterBgwKick()
        ' Passes the form itself as the event argument, so handlers can reach this instance.
        RaiseEvent AfterBgwKick(Me)
    End Sub

Public Sub New()

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。

    Dim strErrorMessage As String = ""

    ' Each setup step returns RTN_OK or leaves text in strErrorMessage; Exit Try skips the
    ' remaining steps and goes straight to Finally.
    Try

        Me.Text = lblFrmTitle.Text  'フォームタイトル
        lblSetumei.Text = ""        '説明

        Call SetNrmCtlProperty()    '各種コントロール共通設定

        '名前付きセルスタイル登録
        If Me.SpdMakeNamedStyle(strErrorMessage) <> Com01Def.RtnCode.RTN_OK Then Exit Try


        'スプレッド現在設定されている情報を保存する
        If Me.SetSpdInfo(strErrorMessage) <> Com01Def.RtnCode.RTN_OK Then Exit Try


        ' Created with the shared connection gcnnMain, and only when both spread steps succeeded.
        _productMaster = New CLS_M52_Hin(gcnnMain)


    Catch ex As Exception

        ' Frame 0 of a fresh StackTrace is the running method, so the message ends with the
        ' declaring type and method name under the exception text.
        Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
        strErrorMessage = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

    Finally

        ' A non-empty message covers both a failed step and an exception; either way the dialog
        ' result becomes Abort.
        If strErrorMessage <> "" Then
            MessageBox.Show(strErrorMessage, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.DialogResult = DialogResult.Abort
        End If

    End Try

End Sub

''' <summary>
''' Load steps run in a fixed order: the active-program update comes first, then shortcuts, display
''' settings, header shrink and spread init. Any failure skips the geometry restore and the field
''' clearing.
''' </summary>
Private Sub ProductionHistoryForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

    Dim strErrorMessage As String = ""      'エラーメッセージ

    Dim strValue As String = ""

    Dim ScreenInitializeFlg As Boolean = False

    Try

        'アクティブフォーム更新とウィンドウロック
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrorMessage) < 0 Then Exit Try

        'ショートカットキー設定
        If SetShortcutsAll(strErrorMessage) <> Com01Def.RtnCode.RTN_OK Then Exit Try

        '運用設定に従う
        If Me.DispSetting_By_Unyou(strErrorMessage) <> Com01Def.RtnCode.RTN_OK Then Exit Try

        '伝票機能の有無に従う
        If Me.DispSetting_By_DenpyoKinou(strErrorMessage) <> Com01Def.RtnCode.RTN_OK Then Exit Try

        'ヘッダ部をタイトルまで縮める
        If Me.ShrinkHeaderPanel(strErrorMessage) <> Com01Def.RtnCode.RTN_OK Then Exit Try

        'スプレッド初期化
        If Me.SpdInitialize(strErrorMessage) <> Com01Def.RtnCode.RTN_OK Then Exit Try

        '画面展開条件に応じて初期化
        '(初期化済み)

        '自動起動設定に従う
        '(初期処理なし)

        'ユーザー規定のメニュー並び順で初期化（メニュー選択画面でShowメソッドを呼ぶ場合のみ必要）
        '(初期処理なし)

        '標準メニューバーを表示するか
        '(初期処理なし)

        '最後に終了した時のサイズを復元
        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = Com01Def.RtnCode.RTN_OK Then
            ' The IsNumeric check keeps CInt from throwing on a damaged ini value; non-numeric
            ' text leaves the designer size and position.
            If IsNumeric(strValue) = True Then
                ' The value is the numeric FormWindowState that FormClosing wrote with CStr. For
                ' example "2" maximizes and ignores the position keys, while "0" falls to Case
                ' Else and restores all four geometry keys.
                Select Case CInt(strValue)
                Case FormWindowState.Minimized
                    'ウィンドウ最小化して起動すると、タスクバーでの表示もなくなり、
                    '復旧する方法がなくなってしまう
                Case FormWindowState.Maximized
                    Me.WindowState = FormWindowState.Maximized
                Case Else
                    'リストに上がった前回の位置に表示するため
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strValue) = Com01Def.RtnCode.RTN_OK Then
                        If IsNumeric(strValue) = True Then
                            ' Each geometry key is applied on its own, so a missing or bad key
                            ' keeps only that dimension at its default.
                            Me.Left = CInt(strValue)
                        End If
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strValue) = Com01Def.RtnCode.RTN_OK Then
                        If IsNumeric(strValue) = True Then
                            Me.Top = CInt(strValue)
                        End If
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = Com01Def.RtnCode.RTN_OK Then
                        If IsNumeric(strValue) = True Then
                            Me.Width = CInt(strValue)
                        End If
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strValue) = Com01Def.RtnCode.RTN_OK Then
                        If IsNumeric(strValue) = True Then
                            Me.Height = CInt(strValue)
                        End If
                    End If
                End Select
            End If

        End If

        'フォント生成
        m_fntBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style Or FontStyle.Bold)
        ' And Not clears only the Bold bit; for example a Bold|Italic font becomes Italic, and a
        ' Bold one becomes Regular.
        m_fntUnBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style And Not FontStyle.Bold)

        'データを全てクリア
        m_nDataNo = 0
        txtDenNo.Text = ""                                                      '伝票№
        lblKanseihinCd.Text = ""                                               '完成品コード(スプレッド外)
        _product.Initialize(False) '品名構造体初期化
        lblKanseihinNm1.Text = ""                                              '品名(スプレッド外)
        lblKanseihinNm2.Text = ""

        '機能の使用環境に合わせてコントロールの表示状態を設定する
        '（スプレッド列の表示状態は上で設定済み）
        Call SubModeKeyInp()

        ' Reached only when every step succeeded; otherwise Finally switches the screen to InitErr
        ' mode.
        ScreenInitializeFlg = True

    Catch ex As Exception

        Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
        strErrorMessage = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

    Finally

        If ScreenInitializeFlg = False Then
            SubChangeMode(MyMode.InitErr)
        End If

        If strErrorMessage <> "" Then
            ' The form is shown before the message box so the error appears over a visible window.
            MyBase.Show()
            MessageBox.Show(strErrorMessage, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Try

End Sub
Private Sub ProductionHistoryForm_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged

    ' Disabling the form doubles as a busy indicator: any code that sets Enabled False gets a wait
    ' cursor and the progress animation, and re-enabling clears both.
    If Me.Enabled = True Then
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Ani_ProgressRev1.EndDsp()
    Else
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Ani_ProgressRev1.StartDsp()
    End If

End Sub
Private Sub ProductionHistoryForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    ' Ctrl+Up, Left, Right and Down act as first, previous, next and last, but only while the
    ' matching button is enabled. Focus moves to the button before the shared move routine runs;
    ' keys without Ctrl pass through.
    Select Case e.KeyCode

        Case Keys.Up

            If e.Control = True And btnMoveFirst.Enabled = True Then
                e.Handled = True
                btnMoveFirst.Focus()
                Call SubMoveBtnSyori(btnMoveFirst)
            End If

        Case Keys.Left

            If e.Control = True And btnMovePrevious.Enabled = True Then
                e.Handled = True
                btnMovePrevious.Focus()
                Call SubMoveBtnSyori(btnMovePrevious)
            End If

        Case Keys.Right

            If e.Control = True And btnMoveNext.Enabled = True Then
                e.Handled = True
                btnMoveNext.Focus()
                Call SubMoveBtnSyori(btnMoveNext)
            End If

        Case Keys.Down

            If e.Control = True And btnMoveLast.Enabled = True Then
                e.Handled = True
                btnMoveLast.Focus()
                Call SubMoveBtnSyori(btnMoveLast)
            End If

        Case Else
    End Select

End Sub
''' <summary>
''' フォーム閉
''' </summary>
Private Sub ProductionHistoryForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    ' The empty Catch discards any exception, so the close goes ahead even if logging or saving
    ' fails.
    Try

        '更新、参照用クラスの開放
        Call FK03PRD.EndSansyo()

        '終了ログ出力
        Call FK01_WriteOpeLog("終了", "")

        '最後に終了した時のサイズを保存
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        ' These keys are read back in Load, which uses them only when the saved state is neither
        ' minimized nor maximized.
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

        'メニューから呼び出された場合は、呼び出し元アクティブ化
        If m_Yobidasimoto_Handle <> 0 Then
            ' The stored Int32 is widened to IntPtr for the call; the returned error message is
            ' not used.
            Dim lngFormHandle As IntPtr = CType(m_Yobidasimoto_Handle, IntPtr)
            Dim strErrorMessage As String = ""
            FK01_FncToTopGamenEx(lngFormHandle, strErrorMessage)
        End If

    Catch ex As Exception

    End Try

End Sub

Private Sub NrmCtrl_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtDenNo.DropDownOpening
    ' The editor's own dropdown is cancelled, and a synthetic F4 key is sent to txtDenNo_KeyDown,
    ' so the dropdown button opens the lookup dialog instead.
    e.Cancel = True
    Dim eKeys = New System.Windows.Forms.KeyEventArgs(Keys.F4)

    Select Case DirectCast(sender, Control).Name
    Case txtDenNo.Name : Call txtDenNo_KeyDown(sender, eKeys)
    End Select
End Sub

Private Sub NrmCtl_GotFocus(ByVal sender As Object, e As System.EventArgs) Handles txtDenNo.GotFocus, btnMemo.GotFocus, btnMoveFirst.GotFocus, btnMovePrevious.GotFocus, btnMoveLast.GotFocus, btnMoveNext.GotFocus, btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus
    ' Shows the description for the focused control, keyed by the control's name, with the same -1
    ' arguments as the spread's GotFocus handler.
    Call Me.ShowSetumei(DirectCast(sender, Control).Name, -1, -1)
End Sub

Private Sub NrmCtl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnMemo.KeyDown
    '編集可能コントロールでEnter＝次のコントロールへ

    If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
        ' While a dropdown is open, Enter is left to the dropdown instead of moving focus.
        Exit Sub
    End If

    Select Case e.KeyCode

        Case Keys.Return

            e.Handled = True
            ' Not e.Shift sets the direction, so Shift+Enter moves backward. The sender's TabStop
            ' decides whether only tab-stop controls count, and nested controls and wrap-around
            ' are included.
            SelectNextControl(DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True, True)

        Case Else

    End Select

End Sub

Private Sub txtNrmCtrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDenNo.KeyPress

    ' A full-width space typed through an input method is swallowed and treated as the half-width
    ' Space key, which opens the lookup dialog.
    If e.KeyChar = "　" Then
        e.Handled = True

        Dim eKeys = New System.Windows.Forms.KeyEventArgs(Keys.Space)
        Select Case DirectCast(sender, Control).Name
        Case txtDenNo.Name : Call txtDenNo_KeyDown(sender, eKeys)
        End Select
    End If
End Sub
''' <summary>
''' 伝票Box_キーダウン
''' </summary>
Private Sub txtDenNo_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDenNo.KeyDown

    ' Filled by the lookup dialog; only element 0 is used after RTN_OK.
    Dim aryDen As New List(Of gtypFK03PRD)

    Select Case e.KeyCode
        Case Keys.Space, Keys.F4

            ' In a read-only box Space and F4 are not handled, so the key falls through unchanged.
            If txtDenNo.ReadOnly = False Then

                e.Handled = True
                Dim intRtn As Int32 = FK03PRD.ShowSansyo(Me, aryDen, False, False, _
                        genmFK03PRDInitialCond_LogData.Include)
                ' Brings this form back to the front after the dialog closes.
                Call FK01_FncToTopGamen(Me.Handle, "")

                If intRtn = Com01Def.RtnCode.RTN_OK Then

                    '格納アレー（aryDen）0番目に格納されているDBレコードの伝票№,入力データ№表示
                    txtDenNo.Text = aryDen(0).DEN_NO
                    ' Clearing Modified stops the next Validating from re-reading the slip that
                    ' was just set from the dialog.
                    txtDenNo.Modified = False
                    m_nDataNo = aryDen(0).DATA_NO

                    With aryDen(0)

                        '品名情報
                        lblKanseihinCd.Text = .KANSEIHIN_CD                 '品名コード
                        lblKanseihinNm1.Text = .KANSEIHIN_NM1               '品名1
                        lblKanseihinNm2.Text = .KANSEIHIN_NM2               '品名2

                    End With

                    m_bAutoDenpyoBox = True

                    ' This path shows history only when the dialog returned a slip; the Enter path
                    ' below shows it whenever the box is non-empty.
                    Call SubModeRirekiDsp()
                Else
                    m_bAutoDenpyoBox = False
                End If

            End If

        Case Keys.Return

            e.Handled = True
            ' Runs validation first with Nothing as e, which the Validating body never reads. For
            ' example, typed "123" is loaded, then the box is non-empty and history is shown; an
            ' empty box opens the dialog instead.
            Call txtDenNo_Validating(sender, Nothing)
            '未入力の場合は生産照会を呼ぶ
            If Trim(txtDenNo.Text) = "" Then

                Dim intRtn As Int32 = FK03PRD.ShowSansyo(Me, aryDen, False, False, _
                        genmFK03PRDInitialCond_LogData.Include)
                Call FK01_FncToTopGamen(Me.Handle, "")

                If intRtn = Com01Def.RtnCode.RTN_OK Then

                    With aryDen(0)

                        '格納アレー（aryDen）0番目に格納されているDBレコードの伝票№,入力データ№表示
                        txtDenNo.Text = .DEN_NO
                        txtDenNo.Modified = False
                        m_nDataNo = .DATA_NO

                        '品名情報
                        lblKanseihinCd.Text = .KANSEIHIN_CD                 '品名コード
                        lblKanseihinNm1.Text = .KANSEIHIN_NM1               '品名1
                        lblKanseihinNm2.Text = .KANSEIHIN_NM2               '品名2

                    End With

                    m_bAutoDenpyoBox = True
                Else
                    m_bAutoDenpyoBox = False
                End If

            End If
            ' Checked after the dialog as well, so a cancelled dialog on an empty box displays
            ' nothing.
            If Trim(txtDenNo.Text) <> "" Then

                Call SubModeRirekiDsp()

            End If
    End Select

End Sub


''' <summary>
''' 伝票Box_Validating
''' </summary>
Private Sub txtDenNo_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtDenNo.Validating

    Dim strErrorMessage As String = ""
    Dim intRtn As Int32

    Dim aryDen As New List(Of gtypFK03PRD)

    ' Only user edits trigger a read, because every programmatic fill resets Modified.
    If txtDenNo.Modified = True Then

        If txtDenNo.Text <> "" Then
            ' The box text is converted to an integer slip number, and the read includes log
            ' records.
            intRtn = FK03PRD.GetDenpyoLstWithLog(CInt(txtDenNo.Text), aryDen, strErrorMessage)
            If intRtn = Com01Def.RtnCode.RTN_OK Then '読込成功

                Dim idx As Integer = 0
                ' If several records share the slip number, the list and idx go to
                ' ShowSansyoForDenNo, and the record at idx afterwards is displayed; a single
                ' record means element 0.
                If aryDen.Count > 1 Then
                    ShowSansyoForDenNo(aryDen, idx)

                End If
                With aryDen(idx)

                    '品名情報
                    txtDenNo.Text = .DEN_NO                             '伝票№
                    m_nDataNo = .DATA_NO                                'データ№
                    lblKanseihinCd.Text = .KANSEIHIN_CD                 '品名コード
                    lblKanseihinNm1.Text = .KANSEIHIN_NM1               '品名1
                    lblKanseihinNm2.Text = .KANSEIHIN_NM2               '品名2


                End With

            Else               '読込失敗

                ' Every failure code clears the box and labels; only the message box depends on
                ' the code.
                txtDenNo.Text = "" '伝票№
                m_nDataNo = 0
                lblKanseihinCd.Text = ""
                lblKanseihinNm1.Text = ""
                lblKanseihinNm2.Text = ""
                'データ無しは許容する
                If intRtn <> 15 Then
                    MessageBox.Show(strErrorMessage, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        Else
            txtDenNo.Text = "" '伝票№
            m_nDataNo = 0
            lblKanseihinCd.Text = ""
            lblKanseihinNm1.Text = ""
            lblKanseihinNm2.Text = ""
        End If
        ' Reset at the end so leaving the box again without editing does not repeat the read.
        txtDenNo.Modified = False
    End If

End Sub

''' <summary>
''' Opens the memo form modally, then moves focus to the control after the memo button.
''' </summary>
Private Sub btnMemo_Click(sender As System.Object, e As System.EventArgs) Handles btnMemo.Click

    Dim strErrorMessage As String = ""

    Dim frm As FRM_DR61_002 = Nothing

    Try

        frm = New FRM_DR61_002()

        frm.ShowDialog(Me)

        'frmのDispose
        frm.Dispose()
        frm = Nothing

        Me.SelectNextControl(btnMemo, True, True, True, True)

    Catch ex As Exception

        'エラーが発生したら、エラーメッセージ表示して呼び元に戻る
        Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
        strErrorMessage = ex.Message & _
            vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

    Finally

        ' frm is still set here only if an exception occurred before the normal Dispose, so the
        ' form is disposed exactly once.
        If Not frm Is Nothing Then
            Try
                'frmのDispose
                frm.Dispose()
                frm = Nothing
            Catch ex As Exception
            End Try
        End If

        If strErrorMessage <> "" Then
            MessageBox.Show(strErrorMessage, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Try

End Sub


Private Sub DetailSpread_EnabledChanged(sender As System.Object, e As System.EventArgs) Handles DetailSpread.EnabledChanged

End Sub

Private Sub DetailSpread_GotFocus(sender As System.Object, e As System.EventArgs) Handles DetailSpread.GotFocus
    Call Me.ShowSetumei(DirectCast(sender, Control).Name, -1, -1)
End Sub


''' <summary>
''' All four move buttons use one routine, which receives the clicked button to know the direction;
''' the Ctrl+arrow keys call the same routine.
''' </summary>
Private Sub btnMove_Click(sender As System.Object, e As System.EventArgs) Handles btnMoveFirst.Click, btnMovePrevious.Click, btnMoveLast.Click, btnMoveNext.Click
    Call SubMoveBtnSyori(DirectCast(sender, Button))

End Sub

Protected Overrides Sub SubF5Syori()

End Sub

Protected Overrides Sub SubF6Syori()
    ' F6 returns the screen to its initial mode.
    Call SubModeInit()
End Sub

Protected Overrides Sub SubF7Syori()

End Sub


Protected Overrides Sub SubF8Syori()

End Sub

Protected Overrides Sub SubF9Syori()

End Sub


Protected Overrides Sub SubF10Syori()

End Sub


Protected Overrides Sub SubF11Syori()

End Sub

Private Sub SetNrmCtlProperty()
    ' Only the grpKey container is passed, so its child controls get the drop setting.
    Call Me.InitChildCtrlAllowDrop(New Control() {Me.grpKey})
End Sub

End Class
