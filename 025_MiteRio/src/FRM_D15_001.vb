' Shows a single-screen form that collects a warehouse code, an item code and a sales-date range,
' checks them, and passes them to MDL_D15_001.RecalcSoukoMovingAvg, which recalculates and writes
' back the unit cost and cost of matching sales detail lines. The constructor checks execute
' permission and creates the shared MDL_D15_001.g_clsUri object. Load restores the saved window
' placement, seeds the date range and switches to condition-entry mode through SubChangeMode. F5
' runs SubMainProc: it disables the form, validates with ErrCheck_Joken, calls the module, and
' then reports counts or errors. FormClosing saves the window placement that Load reads back.
Public Partial Class FRM_D15_001
    Inherits FRM_COM01_001

    Private Const C_GAMEN_NAME As String = "移動平均原価再計算"
    Private Const C_JIKKOLOG_FILENAME As String = "移動平均原価再計算_実行ログ.log"

    Private Enum MyMode
        InitErr = 0
        Joken = 1
    End Enum
    ''' <summary>
    ''' Holds the mode last applied by SubChangeMode; it is assigned nowhere else in this class.
    ''' </summary>
    Private m_Mode As MyMode
    ''' <summary>
    ''' Window handle to bring to the front on close; FormClosing does this only when the value is
    ''' nonzero.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0
    ''' <summary>
    ''' Filled by FK01_GetHanbInfo during Load; its FROM_YMD and TO_YMD seed the two sales-date
    ''' fields.
    ''' </summary>
    Private m_HanbInfo As FK01.gtypHanbInfo = New FK01.gtypHanbInfo

    Public Event AfterBgwKick(ByRef sender As System.Object)
    ''' <summary>
    ''' Lets other code raise AfterBgwKick with this form as the sender argument.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

#Region "コンストラクタ"
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' Any non-empty message here makes the Finally block show it and set DialogResult to
        ' Abort, so one exit path handles both a refused permission and an exception.
        Dim strErrMsg As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            Call SetNrmCtlProperty()

            ' 実行権限チェック
            If Not FK01.FK01_Kengen_CanExecute(-1) Then
                strErrMsg = "移動平均原価再計算の実行権限がありません。"
                ' Leaves before g_clsUri is created, so no module object exists when permission is
                ' refused.
                Exit Try
            End If

            ' Stores the object in a module-level field rather than on the form, so MDL_D15_001
            ' code can reach it during the recalculation.
            MDL_D15_001.g_clsUri = New CLS_D11_Uri(FK01.gcnnMain)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' form's type name and the method name.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub
#End Region

    '------- イベントハンドラ -------

#Region "FRM_D15_001_Load バックグラウンドスレッド終了・ウィンドウの最大化はここ"
    Private Sub FRM_D15_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""
        ' Becomes True only after every Load step succeeds; otherwise Finally puts the screen in
        ' InitErr mode.
        Dim FlgSts As Boolean = False

        Try
            ' A negative return aborts Load with the message filled in by the call.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then Exit Try

            ' ショートカット設定
            If SetShortcutsAll(strErrMsg) <> 0 Then Exit Try

            'ウィンドウサイズの復元
            Dim strValue As String = ""
            ' A stored value is applied only when the read returns 0 and the text is numeric. For
            ' example, "2" (Maximized) maximizes the form, "1" (Minimized) is ignored so the form
            ' never opens minimized, and "0" (Normal) restores the four saved bounds.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = 0 Then
                If IsNumeric(strValue) Then
                    Select Case CInt(strValue)
                        Case FormWindowState.Minimized
                            '何もしない
                        Case FormWindowState.Maximized
                            WindowState = FormWindowState.Maximized
                        Case Else
                            ' Each bound is read and checked on its own, so one missing or
                            ' non-numeric key leaves only that dimension at its designer value.
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strValue) = 0 Then
                                If IsNumeric(strValue) Then Me.Left = CInt(strValue)
                            End If
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strValue) = 0 Then
                                If IsNumeric(strValue) Then Me.Top = CInt(strValue)
                            End If
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = 0 Then
                                If IsNumeric(strValue) Then Me.Width = CInt(strValue)
                            End If
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strValue) = 0 Then
                                If IsNumeric(strValue) Then Me.Height = CInt(strValue)
                            End If
                    End Select
                Else '数値以外
                    '何もしない
                End If
            Else
                '取得失敗
                '何もしない
            End If

            ' Clears the code fields and their name labels so each session starts with no
            ' warehouse or item filter.
            txtSoukoCd.Text = ""
            lblSoukoRm.Text = ""
            txtHinCd.Text = ""
            lblHinNm.Text = ""

            ' セッティング情報から売上日(自)と(至)の初期値を設定する
            If FK01.FK01_GetHanbInfo(FK01.gstrSetlYmd, m_HanbInfo, strErrMsg) <> 0 Then Exit Try
            txtDenYmd_Fr.Text = m_HanbInfo.FROM_YMD.Trim
            txtDenYmd_To.Text = m_HanbInfo.TO_YMD.Trim

            ' 画面を条件入力状態に遷移させる
            SubChangeMode(MyMode.Joken)
            ' Set only after SubChangeMode(Joken) returns, so the Finally block does not override
            ' condition-entry mode.
            FlgSts = True
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If FlgSts = False Then
                SubChangeMode(MyMode.InitErr)
            End If
            If strErrMsg <> "" Then
                ' The form is shown first so the error box appears over a visible window and not
                ' before it.
                Me.Show()
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "FRM_D15_001_EnabledChanged 画面Enable時に呼ばれるイベント"
    Private Sub FRM_D15_001_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' SubMainProc toggles Enabled around the recalculation, so this handler gives the wait
        ' cursor and progress animation for exactly as long as the form is disabled.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub
#End Region

#Region "FRM_D15_001_KeyDown キーイベント呼出し用テンプレ"
    Private Sub FRM_D15_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
            Case Keys.F6
            Case Keys.F7
            Case Keys.F8
            Case Keys.F9
            Case Keys.F10
            Case Keys.F11
        End Select
    End Sub
#End Region

#Region "FRM_D15_001_FormClosing 終了時処理"

    Private Sub FRM_D15_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' CStr on the enum stores its number, for example "2" for Maximized, which is the form
            ' Load's IsNumeric and CInt path expects. When maximized, the saved bounds are the
            ' maximized ones, but Load ignores them in that case.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            ' FK01_FncToTopGamenEx receives the stored handle converted to IntPtr, plus an empty
            ' string.
            If Not m_Yobidasimoto_Handle = 0 Then
                Dim myHandle As IntPtr = CType(m_Yobidasimoto_Handle, IntPtr)
                FK01.FK01_FncToTopGamenEx(myHandle, "")
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "txtSansyo_GotFocus"
    Private Sub NrmCtl_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtDenYmd_Fr.GotFocus, txtHinCd.GotFocus, txtDenYmd_To.GotFocus, txtSoukoCd.GotFocus, _
                btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, _
                btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus
        ' Updates the help label for whichever control or function button received focus.
        Call ShowSetumei(CType(sender, System.Windows.Forms.Control).Name)

        ' Matches the control's runtime type name, so only date controls get the partial
        ' selection.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                If IsNothing(.Value) = False Then
                    ' Selects the two characters at index 4 and 5 of the shown text, and only when
                    ' the control holds a value.
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub
#End Region

#Region "テキスト等の値変更不可コントロールでのValidating処理は呼ばない"
    Private Sub txtNrmCtl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim txtNrm As GrapeCity.Win.Editors.GcTextBox = CType(sender, GrapeCity.Win.Editors.GcTextBox)
        ' Trims surrounding spaces from the text box contents.
        txtNrm.Text = txtNrm.Text.Trim
    End Sub
#End Region

#Region "ファンクションボタンに機能が定義されていれば、その先頭行でSubErrClearZ()を呼ぶこと"
    '【F5】
    Protected Overrides Sub SubF5Syori()
        ' F5 is the only function key with a handler in this class, which matches SubChangeMode
        ' enabling only F5 in condition mode.
        Call SubMainProc()
    End Sub
    '【F6】
    Protected Overrides Sub SubF6Syori()

    End Sub
    '【F7】
    Protected Overrides Sub SubF7Syori()

    End Sub
    '【F8】
    Protected Overrides Sub SubF8Syori()

    End Sub
    '【F9】
    Protected Overrides Sub SubF9Syori()

    End Sub
    '【F10】
    Protected Overrides Sub SubF10Syori()

    End Sub
    '【F11】
    Protected Overrides Sub SubF11Syori()

    End Sub
#End Region

    '------- プロシージャ -------

#Region "SetNrmCtlProperty"
    Private Sub SetNrmCtlProperty()

        With txtDenYmd_Fr                       '売上日(自)
            ' Bounds the accepted range of both sales-date controls.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtDenYmd_To                       '売上日(至)
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

    End Sub
#End Region

#Region "SetShortcutsAll"
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' Returns -255 unless the shortcut setup completes, in which case it returns 0.
        SetShortcutsAll = -255

        ' The list is left empty, so SetShortcuts gets no control names, only the form,
        ' GcShortcut1 and True.
        Dim myctls As New List(Of String)

        Try
            PO_ErrMsg = ""

            ' <==== ショートカットを使用したいCtl_GcCdBox等の変数名をここに追記して下さい ====>
            myctls.Clear()
            ' <=============================================================================>

            CtlDef.SetShortcuts(Me, GcShortcut1, myctls.ToArray, True)

            SetShortcutsAll = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().Name
        End Try
    End Function
#End Region

#Region "SubChangeMode"
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""

        Try
            ' InitErr hides the condition group and turns off F5 to F11, so nothing can be run
            ' after a failed start. Joken shows and enables the group and turns on F5 only.
            Select Case PI_Mode
                Case MyMode.InitErr
                    With grpJoken
                        .Enabled = False
                        .Visible = False
                    End With

                    '画面遷移時でもFキーの使用可能状態が維持されてしまう為、明示的に使用不可にするように変更
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.Joken
                    ' 条件
                    With grpJoken
                        .Enabled = True
                        .Visible = True
                        ' Setting the group's Enabled alone would not re-enable inner controls a
                        ' previous call may have disabled, so the panel's children are walked
                        ' explicitly.
                        SetChildCtrlEnabled(Me.pnlJoken, True)
                    End With

                    'Ｆキー使用可能/不可設定
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)


                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case Else
                    ' Reached only by a value outside the two enum members. m_Mode is still
                    ' assigned below, because the assignment follows the Select.
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            ' 画面モードの設定
            m_Mode = PI_Mode

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Recurses through Panel and GroupBox children and sets Enabled only on the listed input and
    ''' button type names. Other control types, and other kinds of container, are left untouched.
    ''' </summary>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)
        Dim jj As Control
        For Each jj In PI_Container.Controls
            Select Case TypeName(jj)
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo" _
                    , "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"
                    jj.Enabled = PI_ChildEnabled
                Case "Panel", "GroupBox"
                    If jj.HasChildren Then
                        SetChildCtrlEnabled(jj, PI_ChildEnabled)
                    End If
            End Select
        Next
    End Sub

    Private Sub ShowSetumei(ByVal PI_CtrlName As String)
        ' Clears the label first, so F6 to F11, which have no text, show an empty help line.
        lblSetumei.Text = ""

        Select Case PI_CtrlName
            Case txtSoukoCd.Name
                lblSetumei.Text = "【倉庫】再計算対象の倉庫を入力します"
            Case txtHinCd.Name
                lblSetumei.Text = "【商品】再計算対象の商品を入力します"
            Case txtDenYmd_Fr.Name, txtDenYmd_To.Name
                lblSetumei.Text = "【売上日】再計算対象の売上日の範囲を入力します"

            Case btnF5.Name
                lblSetumei.Text = "【実行】再計算処理を行います"
            Case btnF6.Name

            Case btnF7.Name

            Case btnF8.Name

            Case btnF9.Name

            Case btnF10.Name

            Case btnF11.Name

            Case btnF12.Name
                lblSetumei.Text = "【終了】この画面を終了します"
        End Select
    End Sub

#Region "SubMainProc"
#Region "【内部メソッド】メイン処理"
    Private Sub SubMainProc()
        Dim intRet As Integer
        Dim strErrMsg As String = ""
        Dim objFocus As Control = Nothing
        Dim strLogFile As String = ""
        Dim udtSijiJoken As New MDL_D15_001.gtypSijiJoken

        Dim numTargetCnt As Integer = 0
        Dim numHenkoTargetCnt As Integer = 0

        Try
            ' Disabling the form fires EnabledChanged, which starts the wait cursor and progress
            ' animation for the whole run. Finally re-enables it on every path.
            Me.Enabled = False

            'エラーチェック
            intRet = ErrCheck_Joken(objFocus, strErrMsg)
            ' On failure, objFocus and strErrMsg come from ErrCheck_Joken, and Finally uses them
            ' to focus the offending field and show the message.
            If Not intRet = Com01Def.C_OK Then
                Exit Try
            End If

            ' ログファイルパスを作成する
            Com05.Com05_PathBuild(FK01.gstrMyLogDirNm, C_JIKKOLOG_FILENAME, strLogFile)

            ' 条件指定
            udtSijiJoken.Initialize()
            ' Codes are trimmed before being passed on, but the date texts go through as
            ' displayed.
            udtSijiJoken.SOUKO_CD = txtSoukoCd.Text.Trim
            udtSijiJoken.HIN_CD = txtHinCd.Text.Trim
            udtSijiJoken.DEN_YMD_Fr = txtDenYmd_Fr.Text
            udtSijiJoken.DEN_YMD_To = txtDenYmd_To.Text

            '■MDL
            intRet = MDL_D15_001.RecalcSoukoMovingAvg _
                                (Me, udtSijiJoken, strLogFile, numTargetCnt, numHenkoTargetCnt, strErrMsg)
            ' Only -150 and -100 add the retry prompt. For example, a -100 result with message M
            ' shows M, a blank line, and the prompt to press the execute button again. Any other
            ' non-OK code shows the module's message as it is, or nothing if that message is
            ' empty.
            Select Case intRet
                Case -150, -100
                    '処理中にエラーが発生した
                    strErrMsg = strErrMsg & vbCrLf & vbCrLf & _
                            "再度実行ボタンを押して下さい。"
                    Exit Try

                Case Com01Def.C_OK


                Case Else
                    Exit Try
            End Select

            '■ 画面上の完了オブジェクトの表示
            MessageBox.Show("" & numTargetCnt & "件の売上明細の原単価と原価を再計算値で更新しました。（売上伝票は" & numHenkoTargetCnt & "件）" _
                            , C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Runs on every path: the window is brought to the front, shown and re-enabled before
            ' focus is restored, because a disabled form cannot take focus.
            Dim myHandle As IntPtr = Me.Handle
            FK01.FK01_FncToTopGamenEx(myHandle, "")
            Me.Show()
            Me.Enabled = True

            '終了処理
            Try
                ' Errors while focusing are swallowed so they cannot stop the error message below
                ' from appearing.
                If Not objFocus Is Nothing Then
                    If objFocus.Enabled Then
                        objFocus.Focus()
                    End If
                    objFocus = Nothing
                End If
            Catch ex As Exception

            End Try

            ' Shown last, after the form is active again, so the box is owned by a usable window.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "エラーチェック"
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ' Returns -255 unless every check passes. On the first failing check it sets the message
        ' and the control to focus, and stops.
        ErrCheck_Joken = -255

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            ' 必須チェック ------------------
            If Not txtDenYmd_Fr.Value.HasValue Then
                PO_FocusCtl = txtDenYmd_Fr
                PO_ErrMsg = "売上日の範囲を入力して下さい。"
                Exit Try
            End If
            If Not txtDenYmd_To.Value.HasValue Then
                PO_FocusCtl = txtDenYmd_To
                PO_ErrMsg = "売上日の範囲を入力して下さい。"
                Exit Try
            End If

            ' Compares the date texts as strings, relying on their ordinal order to match date
            ' order. A reversed range puts focus on the end date.
            If txtDenYmd_Fr.Text > txtDenYmd_To.Text Then
                PO_FocusCtl = txtDenYmd_To
                PO_ErrMsg = "売上日の範囲指定が不正です。"
                Exit Try
            End If

            '入力可能年月日（自）チェック
            If Not Trim(FK01.gunyINP_MIN_YMD) = "" Then
                If FK01.gunyINP_MIN_YMD > txtDenYmd_Fr.Text Then
                    PO_FocusCtl = txtDenYmd_Fr
                    ' Com06.ToYMDFormat with SLASH_YMD formats the limit for the message text.
                    PO_ErrMsg = "売上日の範囲は、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    Exit Try
                End If
            End If
            '入力可能年月日（至）チェック
            If Not Trim(FK01.gunyINP_MAX_YMD) = "" Then
                If txtDenYmd_To.Text > FK01.gunyINP_MAX_YMD Then
                    PO_FocusCtl = txtDenYmd_To
                    PO_ErrMsg = "売上日の範囲は、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    Exit Try
                End If
            End If

            ErrCheck_Joken = Com01Def.C_OK

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().Name
        End Try
    End Function
#End Region
#End Region

End Class
