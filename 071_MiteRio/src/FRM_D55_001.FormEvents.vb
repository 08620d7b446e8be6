' Sets up and drives the form and routes input on its header fields. The constructor builds the
' grid styles, reads the screen permissions and creates the two data classes on the main
' connection. The Load handler then runs setup steps in order, and any step that returns a failing
' status ends loading. It also restores the saved window placement and chooses the starting mode
' from the launch arguments and permissions; if loading does not finish, the form switches to the
' init-error mode. The key, drop-down and full-width-space handlers all call each field's KeyDown
' lookup code. The slip-number handlers store the chosen record keys in m_Target before moving to
' the second edit or delete phase.
Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001

#Region " クラスの宣言 "

    Private m_curRow As Integer = -1
    Private m_curCol As Integer = -1
    Private m_SpdMouseDownFlg As Boolean = False        'スプレッド上でマウスダウンされたかフラグ
    ''' <summary>
    ''' Set to True when a slip lookup returns a selection and to False when the lookup returns a
    ''' nonzero status.
    ''' </summary>
    Private m_bAutoDenpyoBox As Boolean = False      '/* 20160815 added
    ''' <summary>
    ''' Holds the caller's window handle taken from the quick-edit launch arguments. It stays 0 on a
    ''' normal launch, and only a nonzero value makes closing bring that window to the front.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0      '/* 20161219 added

    ''' <summary>
    ''' Gets the login office code only when the setting equals LoginJigyou; otherwise it keeps its
    ''' empty start value.
    ''' </summary>
    Private m_sKnskInitJigyouCd As String = "" '/* 20190319 added// 保守機器製作所初期事業所用

#End Region

    ''' <summary>
    ''' Raises AfterBgwKick with this form as the sender, so code outside the form can trigger the
    ''' event.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

    '==============================================================================
    '   機能：  新規作成呼出処理
    '   備考：　
    '==============================================================================
    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim ErrMsg As String = ""

        ' Each setup call writes its own message into ErrMsg, and on a nonzero status the method
        ' exits. The Finally block then shows that message and marks the form as aborted.
        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            ' 通常入力コントロールの初期設定
            SetNrmCtlProperty()

            '/-- 20150212 Com02.UrikakeZndk_Searchに合わせて動的作成
            If SpdMakeNamedStyle(ErrMsg) <> 0 Then Exit Sub
            '--------------------- ここから SpreadのInitialize
            If SetSpdInfo(ErrMsg) <> 0 Then Exit Sub

            '-- 画面権限を取得
            With m_Kengen
                ' The permission flags read here later decide the starting mode in Load and
                ' whether the quick-edit launch is accepted.
                .Syokai = FK01_Kengen_CanSyokai(-1)
                .Add = FK01_Kengen_CanAdd(-1)
                .Edit = FK01_Kengen_CanEdit(-1)
                .Delete = FK01_Kengen_CanDelete(-1)
            End With

            ' Both data classes share gcnnMain. m_clsSeibi is also the class txtDenNo_Validating
            ' uses to search slips by number.
            m_clsSeibi = New CLS_D55_Seibi(gcnnMain)
            m_clsKensyu = New CLS_D53_Kensyu(gcnnMain)

            '/-- 20180315 CK_D55_001に合わせて追加
            titleMenu.Visible = True
            SetMyTitleMenu()
            '==============================================================================

        Catch ex As Exception
            ' Frame 0 of a new stack trace is the current method, so the message ends with this
            ' type and method name.
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                            sf.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is set only when a message exists, which lets the opener tell that
                ' construction failed.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort '/* 20171012 added
            End If
        End Try

    End Sub

#Region " フォームLoad(Activated) "
    Private Sub FRM_D55_001_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim ret As Integer
        Dim ErrMsg As String = ""
        Dim sTmp As String = ""
        Dim bLoaded As Boolean = False

        Try

            'アクティブ情報
            ret = FK01_UpdateActivePG(gstrPgID, Me.Handle, ErrMsg)
            ' Only a negative status stops loading here, while the steps below stop on any nonzero
            ' status.
            If ret < 0 Then Exit Sub

            ret = SetShortcutsAll(ErrMsg)
            If ret <> 0 Then Exit Sub

            '-- 画面に表示する伝区レコードセット
            ret = FK07_SetDenkuLst("F", m_DenkuSebAll, Nothing, ErrMsg, 1, "", False)
            If ret <> 0 Then
                ' Any other nonzero status keeps the message that the call already placed in
                ' ErrMsg.
                If ret = 15 Then '-- 伝区マスタ.検索・該当なし
                    ErrMsg = "システムエラーです。" & ControlChars.CrLf & _
                             "（伝区マスタのデータが不足しています。）"
                End If
                Exit Sub
            End If

            '//======== ここから初期化処理
            With m_KjnDate
                .Initialize()              '初期化
                ' The server time is read once and used both as the startup date and as the
                ' default slip date. The same startup date keys the numbering lookup below.
                .StartUpSysYmd = gcnnMain.GetSvrTime(True)
                .DefaultDenYmd = .StartUpSysYmd
            End With
            m_PreVal.Initialize()      '初期化

            m_GamenKyoka.Initialize()  '/* 20171215 added
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = FK01.gstrInpJigyou
            End If
            '\\======== ここまで初期化処理

            '-- 採番情報を取得
            With m_Saiban
                ' The numbering data for type "F" is fetched for the startup date, and the call
                ' fills the method, data number, slip number and min/max fields of m_Saiban by
                ' reference.
                ret = FK01_GetSaiban(False, "F", m_KjnDate.StartUpSysYmd, _
                                .SAIBANHOU, .DATA_NO, .DEN_NO, ErrMsg, .MIN_NO, .MAX_NO)
                If ret <> 0 Then Exit Sub
            End With

            '-- 伝票入力・出力機能によって、画面の表示を変更
            ret = DispSetting_By_DenpyoKinou(ErrMsg)
            If ret <> 0 Then Exit Sub
            'コード変更による移動項目のスキップ設定追加
            ret = SkipSetting_By_C11_KOUMOKU(ErrMsg)
            If ret <> 0 Then Exit Sub
            '＞＞＞20170228 build-start
            '-- スプレッド初期化
            Me.spd1_Main.RowCount = 0

            ' The order of these calls matters: the settings are reset, then read, then applied to
            ' the display. The font size passed in comes from g_Settei after it has been read.
            g_Settei.Initialize()
            ReadUnyo_Settei()
            ChangeFromSettei_Hyoji()
            ChangeFromSettei_FontSize(g_Settei.FromFontSize)
            '＜＜＜20170228 build-end
            '-- 担当者マスタ
            ret = FK02.FK02_Search_Tanto(gstrInpMan, False, FK02.FK02Siyokbn.SiyoAll, "", "")
            ' A failed staff lookup does not stop loading; m_Tanto is replaced only when the
            ' search returns 0.
            If ret = 0 Then
                m_Tanto = gusrFK02_Tanto     '/* 20180326 added RINJI_UPD
            End If

            ''-- ヘッダー部分は閉じておく
            ret = ShrinkHeaderPanel(ErrMsg)
            If ret <> 0 Then Exit Sub

            '/-- 20190314 COM01_001 CK_GenbariLst_001, CK_Gyousa_001に合わせて追加
            '-- グリッドを初期化
            ret = SpdInitialize(ErrMsg)
            If ret <> 0 Then Exit Sub

            '-- WindowState
            Dim state As FormWindowState
            ' The placement keys live in the INI section named after the form, which is the same
            ' section FormClosing writes. Example: a stored "2" maximizes the form without
            ' touching its bounds. A stored "1" matches the empty Minimized case, so the form
            ' opens with its default placement. "0" applies each of left, top, width and height,
            ' but only those that are present and numeric.
            ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", sTmp)
            If ret = 0 AndAlso IsNumeric(sTmp) Then
                state = CInt(sTmp)
                Select Case state
                    Case FormWindowState.Minimized
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        '-- GamenLeft
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", sTmp)
                        If ret = 0 AndAlso IsNumeric(sTmp) Then
                            Me.Left = CInt(sTmp)
                        End If

                        '-- GamenTop
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", sTmp)
                        If ret = 0 AndAlso IsNumeric(sTmp) Then
                            Me.Top = CInt(sTmp)
                        End If
                        '-- GamenWidth
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", sTmp)
                        If ret = 0 AndAlso IsNumeric(sTmp) Then
                            Me.Width = CInt(sTmp)
                        End If

                        '-- GamenHeight
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", sTmp)
                        If ret = 0 AndAlso IsNumeric(sTmp) Then
                            Me.Height = CInt(sTmp)
                        End If
                End Select

            End If

            '/-- 20170821 CG_D55_001に合わせて修正
            ret = FK01_GetKengen(C_HINMST_PGID, gstrInpMan, m_nKyokaKbn_HinMst, ErrMsg) '/* 20170503 added
            If ret <> 0 Then Exit Sub
            '--------------------------------------------------

            ' 処理対象データの初期化
            With m_Target
                .Initialize()
            End With

            txtDenNo.Text = ""
            txtKensyuNo.Text = ""
            'ボタンか呼艇による起動によりモード切替（新規・編集・削除）
            If gstrAddParam.Length = 4 AndAlso _
                IsNumeric(gstrAddParam(1)) AndAlso _
                gstrAddParam(2) = "即時修正" AndAlso _
                IsNumeric(gstrAddParam(3)) AndAlso _
                (m_Kengen.Edit Or m_Kengen.Syokai = True) Then
                ' Reached only when the launch arguments have exactly four entries, entries 1 and
                ' 3 are numeric, entry 2 is the quick-edit keyword, and the user has edit or view
                ' permission. Entry 1 is kept as the caller's handle and entry 3 is passed to the
                ' quick-edit mode.
                Me.m_Yobidasimoto_Handle = CInt(gstrAddParam(1))    '/* 20161219 added
                SubModeQuickEdit_2(CInt(gstrAddParam(3)))           '/* 20161219 modified
            Else
                '/-- 20180316 CK_D55_001に合わせて追加
                If m_Kengen.Add = True Then        ' [新規]権限
                    ' The checks run in priority order: add, then edit or view, then delete. With
                    ' none of these, the message is set and bLoaded stays False.
                    SubModeAdd_1()
                ElseIf m_Kengen.Edit Or m_Kengen.Syokai Then
                    SubModeEdit_1(MyMode.Edit_1)
                ElseIf m_Kengen.Delete Then
                    SubModeEdit_1(MyMode.Delete_1)
                Else
                    ErrMsg = "この画面の操作権限がありません。"
                    Exit Sub
                End If
            End If

            ' This flag is set last, so an early Exit Sub or an exception leaves it False. Exit
            ' Sub inside Try still runs Finally, which then switches the form to InitErr.
            bLoaded = True

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                            sf.GetMethod().Name
        Finally
            If bLoaded = False Then SubChangeMode(MyMode.InitErr)

            If ErrMsg <> "" Then
                ' The form is shown first so that the message box appears over a visible form even
                ' though Load has not finished.
                Me.Show()
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region " フォームの有効・無効によるカーソル変更 "
    Private Sub FRM_D55_001_EnabledChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.EnabledChanged
        ' Disabling the form shows the wait cursor and starts the progress animation, and enabling
        ' it reverses both.
        If Me.Enabled Then  ' 処理可能になった時
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else                ' 処理不能になった時
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub
#End Region

#Region " フォームClosing "
    Private Sub FRM_D55_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case m_Mode
            Case MyMode.Add_2, MyMode.Edit_2
                ' Confirmation is asked only in Add_2 or Edit_2 while btnF5 is enabled. Any answer
                ' other than Yes cancels the close and skips saving the placement.
                If btnF5.Enabled = True Then
                    If MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", _
                                        C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
        End Select

        Try
            ' Any exception from this point on is swallowed, so a failed INI write or window call
            ' cannot block the close.
            Call FK03Seb.EndSansyo()

            '-- WindowState
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(WindowState)))
            '-- GamenLeft
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            '-- GamenTop
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            '-- GamenWidth
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            '-- GamenHeight
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            '** ここから 20161219 added
            '   呼び出し元に戻る時はOKボタン押下時と同じ処理を行う。
            If Me.m_Yobidasimoto_Handle <> 0 Then
                ' Happens only after a quick-edit launch, where the caller's handle was stored as
                ' nonzero.
                FK01_FncToTopGamenEx(CType(Me.m_Yobidasimoto_Handle, IntPtr), "")
            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region " 共通論理関数(コントロール共通) "
    ' 機能:    ドロップダウンを開く動作を抑止し、替わりにF4キー（参照ボタン）の動作に置き換える
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) _
        Handles txtDenNo.DropDownOpening, txtSoukoCd.DropDownOpening _
        , txtTanCd.DropDownOpening, txtTekiCd.DropDownOpening, txtKensyuNo.DropDownOpening
        ' The drop-down is cancelled, and an F4 key event is built and passed to the sender's own
        ' KeyDown handler, so opening the drop-down acts like the lookup key.
        e.Cancel = True

        Dim keyE As New KeyEventArgs(Keys.F4)
        '＞＞＞20170228 build-start
        Select Case DirectCast(sender, Control).Name
            Case txtDenNo.Name
                Call txtDenNo_KeyDown(sender, keyE)
            Case txtSoukoCd.Name
                Call txtSoukoCd_KeyDown(sender, keyE)
            Case txtTanCd.Name
                Call txtTanCd_KeyDown(sender, keyE)
            Case txtTekiCd.Name
                Call txtTekiCd_KeyDown(sender, keyE)
            Case txtKensyuNo.Name
                Call txtKensyuNo_KeyDown(sender, keyE)
        End Select
        '＜＜＜20170228 build-end
    End Sub

    Private Sub NrmCtl_GotFocus(sender As Object, e As System.EventArgs) _
        Handles txtDenNo.GotFocus, txtDenYmd.GotFocus _
                , txtTanCd.GotFocus, txtTekiCd.GotFocus _
                , txtTekiNm.GotFocus, txtSoukoCd.GotFocus _
                , txtKensyuSoukoCd.GotFocus, txtKensyuNo.GotFocus _
                , txtHenkYmd.GotFocus, txtLeaseEndYmd.GotFocus, txtKensyuYmd.GotFocus _
                , btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus _
                , btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus

        ' Updates the explanation label for the control that received focus, with -1 passed for
        ' both grid position arguments.
        ShowSetumei(CType(sender, Control).Name, -1, -1)

        If TypeOf (sender) Is Ctl_GcColorDate Then
            Dim dtp As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)
            If Not IsNothing(dtp.Value) Then
                ' When the date control has a value, the two characters starting at index 4 are
                ' selected on focus.
                dtp.SelectionStart = 4
                dtp.SelectionLength = 2
            End If
            dtp = Nothing
        End If
    End Sub

    Private Sub NrmCtl_ModifiedChanged(sender As Object, e As System.EventArgs) _
        Handles txtDenNo.ModifiedChanged, txtDenYmd.ModifiedChanged _
                , txtTanCd.ModifiedChanged, txtTekiCd.ModifiedChanged _
                , txtTekiNm.ModifiedChanged, txtSoukoCd.ModifiedChanged _
                , txtKensyuNo.ModifiedChanged

        Dim bModified As Boolean = False

        ' Modified is read separately for each custom control type because each type exposes its
        ' own property. A sender of any other type leaves the flag False.
        Select Case True
            Case TypeOf (sender) Is Ctl_GcColorText
                With DirectCast(sender, Ctl_GcColorText)
                    bModified = .Modified
                End With
            Case TypeOf (sender) Is Ctl_GcColorNum
                With DirectCast(sender, Ctl_GcColorNum)
                    bModified = .Modified
                End With
            Case TypeOf (sender) Is Ctl_GcColorDate
                With DirectCast(sender, Ctl_GcColorDate)
                    bModified = .Modified
                End With
            Case TypeOf (sender) Is Ctl_GcColorCombo
                With DirectCast(sender, Ctl_GcColorCombo)
                    bModified = .Modified
                End With
            Case TypeOf (sender) Is Ctl_GcCdBox
                With DirectCast(sender, Ctl_GcCdBox)
                    bModified = .Modified
                End With
        End Select

        If bModified = True Then
            ' Called only when the field reports a modification; it is never called to turn the
            ' button state back off.
            Call ChangeKosinBtnStateToCanUse()
        End If

    End Sub

    Private Sub NrmCtl_KeyDown(sender As Object, _
                                        e As System.Windows.Forms.KeyEventArgs) _
            Handles txtDenYmd.KeyDown, txtTekiNm.KeyDown
        ' While a drop-down is open, Enter is left to the drop-down instead of moving focus.
        If GetCustomControlIsDroppedDown(sender) Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' 次へ
                SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
        End Select
    End Sub

    ' 機能:    全角スペースが入力された時、スペースキーのKeyDown処理を呼び出す
    Private Sub txtNrmCtrl_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) _
        Handles txtDenNo.KeyPress, txtSoukoCd.KeyPress _
        , txtTanCd.KeyPress, txtTekiCd.KeyPress, txtKensyuNo.KeyPress

        ' A full-width space is swallowed so it is not inserted. It is then replayed as a Space
        ' key event to the field's KeyDown handler, which treats Space like F4.
        If e.KeyChar = "　" Then
            e.Handled = True
            Dim keyE As New KeyEventArgs(Keys.Space)
            Select Case DirectCast(sender, Control).Name
                Case txtDenNo.Name
                    Call txtDenNo_KeyDown(sender, keyE)
                Case txtSoukoCd.Name
                    Call txtSoukoCd_KeyDown(sender, keyE)
                Case txtTanCd.Name
                    Call txtTanCd_KeyDown(sender, keyE)
                Case txtTekiCd.Name
                    Call txtTekiCd_KeyDown(sender, keyE)
                Case txtKensyuNo.Name
                    Call txtKensyuNo_KeyDown(sender, keyE)
            End Select
        End If
    End Sub

    Private Sub txtNrmCtl_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles txtTekiNm.Validating
        Dim txt As GrapeCity.Win.Editors.GcTextBox = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
        ' Surrounding spaces are removed from the summary name each time the field is validated.
        txt.Text = txt.Text.Trim()
    End Sub

    ' 機能:    DeleteかBackSpaceを押した時に編集させないコンボボックスの値を先頭に戻す処理
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) _
        Handles cboEditor_Hinsyu.KeyDown

        ' While the list is open, Back and Delete go to the drop-down.
        If GetCustomControlIsDroppedDown(sender) Then Exit Sub

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Delete
                e.Handled = True
                With DirectCast(sender, Ctl_GcColorCombo)
                    If .Enabled = True AndAlso .ReadOnly = False Then
                        ' The selection goes back to index 0 only when the combo is enabled and
                        ' editable and not already at 0. Modified is then set so the change counts
                        ' as an edit.
                        If .SelectedIndex <> 0 Then
                            .SelectedIndex = 0
                            .Modified = True
                        End If
                    End If
                End With
        End Select

    End Sub

#End Region

#Region " 共通論理関数(メイン) "

    Private Sub txtDenNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDenNo.KeyDown

        Dim lstvis As New List(Of FK03Seb.gtypFK03Seibi)
        Dim ret As Integer

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F4, System.Windows.Forms.Keys.Space
                '/* 20170314 added
                If txtDenNo.ReadOnly = True Then Exit Sub
                e.Handled = True
                ' Status 0 means the user picked at least one entry, and only the first entry is
                ' used. The own window is brought back to the front whatever the result.
                ret = FK03Seb.ShowSansyo(Me, lstvis, False, False, FK03Seb.genmFK03SebInitialCond_LogData.OutOfUse)
                Call FK01_FncToTopGamen(Me.Handle, "")
                If ret = 0 Then
                    txtDenNo.Text = lstvis(0).SEIBI_NO
                    ' Modified is cleared so that Validating does not search for a number that
                    ' came from the lookup.
                    txtDenNo.Modified = False

                    ' In Add_2 only the slip number is copied; in other modes the inspection
                    ' number and both record keys are taken from the same lookup entry.
                    If m_Mode <> MyMode.Add_2 Then
                        With lstvis(0)
                            txtKensyuNo.Text = .KENSYU_NO
                            txtKensyuNo.Modified = True
                        End With

                        With m_Target
                            .SEIBI_DATA_NO = lstvis(0).SEIBI_DATA_NO
                            .KENSYU_DATA_NO = lstvis(0).KENSYU_DATA_NO
                        End With
                    End If
                    m_bAutoDenpyoBox = True

                    ' In Edit_1 or Delete_1 a selection moves the form straight into the matching
                    ' second phase.
                    If m_Mode = MyMode.Edit_1 Then
                        Call SubModeEdit_2(MyMode.Edit_2)
                    ElseIf m_Mode = MyMode.Delete_1 Then        '/* 20171010 added
                        Call SubModeEdit_2(MyMode.Delete_2)     '/* 20171010 added
                    End If
                Else
                    m_bAutoDenpyoBox = False     '/* 20160815 added
                End If
            Case System.Windows.Forms.Keys.Enter
                Select Case m_Mode
                    Case MyMode.Edit_1, MyMode.Delete_1
                        e.Handled = True
                        ' Validation is run first, with Nothing for the event arguments, which
                        ' that method never reads. A typed number is resolved or cleared before
                        ' the empty check below.
                        Call txtDenNo_Validating(sender, Nothing)
                        If Trim(txtDenNo.Text) = "" Then
                            '参照起動処理
                            ret = FK03Seb.ShowSansyo(Me, lstvis, False, False, FK03Seb.genmFK03SebInitialCond_LogData.OutOfUse)
                            Call FK01_FncToTopGamen(Me.Handle, "")
                            If ret = 0 Then
                                With lstvis(0)
                                    txtDenNo.Text = .SEIBI_NO
                                    txtDenNo.Modified = False
                                    txtKensyuNo.Text = .KENSYU_NO
                                    txtKensyuNo.Modified = True
                                End With

                                With m_Target
                                    .SEIBI_DATA_NO = lstvis(0).SEIBI_DATA_NO
                                    .KENSYU_DATA_NO = lstvis(0).KENSYU_DATA_NO
                                End With
                                m_bAutoDenpyoBox = True
                            Else
                                m_bAutoDenpyoBox = False
                            End If
                        End If
                        ' If the lookup was cancelled the field stays empty and the mode does not
                        ' change.
                        If Trim(txtDenNo.Text) <> "" Then
                            '伝票Noの明細有り、且つフォーカスアウト以外の場合
                            If m_Mode = MyMode.Edit_1 Then
                                ' 修正モード入力処理フェーズへ
                                Call SubModeEdit_2(MyMode.Edit_2)
                            Else
                                Call SubModeEdit_2(MyMode.Delete_2)
                            End If
                        End If
                    Case Else
                        ' In every mode other than Edit_1 and Delete_1, Enter only moves focus.
                        e.Handled = True
                        SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End Select
        End Select

    End Sub

    Private Sub txtDenNo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDenNo.Validating
        Dim ErrMsg As String = ""
        Dim ret As Integer
        Dim lst As New List(Of CLS_D55_Seibi.gtypSeibiHd)

        ' Text that was set by code with Modified cleared is skipped, so no search is repeated
        ' after a lookup.
        If txtDenNo.Modified = False Then Exit Sub
        Select Case m_Mode
            Case MyMode.Edit_1, MyMode.Delete_1
                ' Clearing the number also clears the inspection number and the record keys, so no
                ' stale target remains.
                If txtDenNo.Text = "" Then
                    txtDenNo.Text = ""
                    txtKensyuNo.Text = ""
                    txtKensyuNo.Modified = False
                    m_Target.Initialize()
                Else
                    With m_clsSeibi.m_Joken
                        .Initialize()

                        ' The search range starts and ends at the typed number, with the newest
                        ' slip date first and then the highest data number first.
                        .DenNo_Fr = txtDenNo.Text
                        .DenNo_To = txtDenNo.Text
                        .OrderBy = "D55.SEIBI_YMD DESC, D55.SEIBI_DATA_NO DESC"
                        ret = m_clsSeibi.GetDenpyoLst(lst, ErrMsg, True)
                        If ret = 0 Then
                            '/-- 20180307 CK_D55_001に合わせて追加 CLS_D55_Seibi.GetDenpyoLstの仕様変更による修正
                            Dim iIdx As Integer = 0
                            ' When more than one slip matches, the user picks one and iIdx points
                            ' at it; otherwise the first row, the newest match, is used.
                            If lst.Count > 1 Then
                                Call ShowSansyoForDenNo(lst, iIdx)
                            End If
                            With lst(iIdx)
                                txtDenNo.Text = .SEIBI_NO
                                txtKensyuNo.Text = .D53_KENSYU_NO
                                txtKensyuNo.Modified = False
                            End With

                            With m_Target
                                .SEIBI_DATA_NO = lst(iIdx).SEIBI_DATA_NO
                                .KENSYU_DATA_NO = lst(iIdx).KENSYU_DATA_NO
                            End With
                        Else
                            '/-- 20180307 CK_D55_001に合わせて追加
                            txtDenNo.Text = "" : txtKensyuNo.Text = ""
                            txtKensyuNo.Modified = False
                            m_Target.Initialize()

                            ' Status 15 clears the fields without a message, while any other
                            ' failure shows the message the search returned.
                            If ret <> 15 Then
                                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    End With
                End If
            Case Else
                With txtDenNo
                    ' Outside Edit_1 and Delete_1 the number is only trimmed.
                    .Text = .Text.Trim()
                End With
        End Select
        ' Modified is cleared so that the next validation skips the search unless the number is
        ' edited again.
        txtDenNo.Modified = False
    End Sub


#End Region
End Class
