' Handles the sales reference form's lifecycle and keyboard input. The constructor and Load run
' their setup steps in order and stop at the first one that fails, collecting any error text in
' strErrmsg for the Finally block to show. Load needs startup arguments: an optional caller window
' handle, then a required data number that is passed to SubModeQuickDsp to fill the screen. Window
' position and size are restored from the ini file on Load and saved back on closing, when the
' caller window is also brought to the front. The key and dropdown handlers route shortcuts to the
' move buttons or to txtDenNo_KeyDown.
Imports GrapeCity.Win.Editors

Partial Public Class ReceiptEntryForm
    Inherits MiteRio.FRM_COM01_001

#Region "フォーム内定数定義"

#End Region

#Region "列挙体定義"

#End Region

#Region "フォーム内プロパティ(変数)定義"

    Private m_SpdRowBackColor_Upper As Color = FK01.gcolorLightBlue
    Private m_SpdRowBackColor_Lower As Color = Color.White

    Private m_bAutoDenpyoBox As Boolean = False

    ''' <summary>
    ''' Set to 0 on Load before SubModeQuickDsp runs.
    ''' </summary>
    Private m_nDataNo As Integer = 0
    ''' <summary>
    ''' Caller window handle taken from startup argument 1. A value of 0 means no caller was given,
    ''' and closing then brings no window to the front.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0

    Dim m_Rireki As New List(Of SlipHeader)


#End Region

#Region "画面構成クラス定義"

#End Region

#Region "フォント定義"

#End Region

#Region "コンストラクタ"

    '************************************************************************************************
    '* 　名称： コンストラクタ
    '* 　機能： フォームコンストラクタ
    '*
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim strErrmsg As String = ""
        ' Each step signals failure with a nonzero return and fills strErrmsg. Exit Try skips the
        ' remaining steps, and Finally shows the message and sets DialogResult to Abort.
        Try

            '画面タイトルに表示するプログラム名称を設定
            lblFrmTitle.Text = "売上参照"
            Me.Text = lblFrmTitle.Text

            lblSetumei.Text = ""

            'NormalコントロールのTabStop、Font、Enableを設定
            Me.SetNrmCtlProperty()

            '名称付きセルスタイルを作成
            If Me.SpdMakeNamedStyle(strErrmsg) <> 0 Then Exit Try

            'スプレッド初期設定
            If Me.SetSpdInfo(strErrmsg) <> 0 Then Exit Try

            ' Built only if both spread setup steps succeeded, using the shared connection
            ' gcnnMain.
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this constructor, so the message names this class
            ' and method rather than the place the exception was raised.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

#End Region

#Region ""

    ''' <summary>
    ''' Lets other code raise AfterBgwKick, passing this form as the argument.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub


#End Region

#Region "画面関連処理"

    '****************************************************************************************************
    '* [機能] 画面ロード
    '****************************************************************************************************
    Private Sub ReceiptEntryForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim strErrmsg As String = ""
        Dim strIniValue As String = ""
        Dim bFormShow As Boolean = False

        ' A failing step skips everything after it, including argument parsing and quick display.
        ' Finally then puts the form in InitErr mode.
        Try

            'ガイダンス表示PGの更新
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrmsg) < 0 Then Exit Try

            'ショートカットキー設定
            If Me.SetShortcutsAll(strErrmsg) <> 0 Then Exit Try

            '運用によって表示を切り換える
            If Me.DispSetting_By_Unyou(strErrmsg) <> 0 Then Exit Try

            '伝票入力の機能によって表示を切り換える
            If Me.DispSetting_By_DenpyoKinou(strErrmsg) <> 0 Then Exit Try

            '上部パネル(ヘッダー行など)の引き上げ
            If Me.ShrinkHeaderPanel(strErrmsg) <> 0 Then Exit Try

            'スプレッド初期処理
            If Me.SpdInitialize(strErrmsg) <> 0 Then Exit Try

            '前回画面表示状態復元
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strIniValue) = 0 Then
                ' A missing or non-numeric WindowState leaves the designer's state and bounds
                ' untouched.
                If IsNumeric(strIniValue) Then
                    Select Case CInt(strIniValue)
                        ' Deliberately empty: a form saved while minimized reopens in its default
                        ' state, and its saved bounds are not applied.
                        Case FormWindowState.Minimized
                        Case FormWindowState.Maximized
                            Me.WindowState = FormWindowState.Maximized
                        ' Normal state: each saved bound is applied on its own, so a missing value
                        ' keeps the designer value. For example, WindowState=0 and GamenLeft=100
                        ' set only Left to 100.
                        Case Else
                            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strIniValue) = 0 Then
                                If IsNumeric(strIniValue) Then Me.Left = CInt(strIniValue)
                            End If
                            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strIniValue) = 0 Then
                                If IsNumeric(strIniValue) Then Me.Top = CInt(strIniValue)
                            End If
                            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strIniValue) = 0 Then
                                If IsNumeric(strIniValue) Then Me.Width = CInt(strIniValue)
                            End If
                            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strIniValue) = 0 Then
                                If IsNumeric(strIniValue) Then Me.Height = CInt(strIniValue)
                            End If
                    End Select
                End If
            End If

            ' Keeps the button's font and adds bold to its existing style.
            m_fntBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style Or FontStyle.Bold)
            ' The bold bit is cleared, so this font is non-bold whatever the button's own font
            ' style is.
            m_fntUnBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style And Not FontStyle.Bold)

            ' Clears the header fields and customer state so that only what SubModeQuickDsp loads
            ' is shown.
            m_nDataNo = 0
            txtDenNo.Text = ""
            lblJyuNo.Text = ""
            lblTokskCd.Text = ""
            m_Toksk.Initialize(False)
            lblTokskNm1.Text = ""
            lblTokskNm2.Text = ""
            lblZeiKbn.Text = ""

            ' Argument index 1 is the caller's window handle. With arguments {a, "1234", "56"},
            ' the handle becomes 1234 and the data number 56.
            If gstrAddParam.Length >= 2 Then
                If IsNumeric(gstrAddParam(1)) Then
                    m_Yobidasimoto_Handle = CInt(gstrAddParam(1))
                End If
            End If

            ' OrElse stops gstrAddParam(2) from being read when fewer than three arguments exist.
            If gstrAddParam.Length < 3 OrElse IsNumeric(gstrAddParam(2)) = False Then
                strErrmsg = "システムエラーです。" & vbNewLine &
                            "起動引数（データNo）を指定せずにこの画面を呼出されました。"
                Exit Try
            End If

            SubModeQuickDsp(CInt(gstrAddParam(2))) 'クイック表示モード実施

            ' Logged after the quick display so that txtDenNo and lblTokskCd hold the loaded
            ' values.
            FK01.FK01_WriteOpeLog("表示", "売上No: " & txtDenNo.Text & ", 得意先コード: " & lblTokskCd.Text)

            ' Reached only when every step before it succeeded.
            bFormShow = True

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' Any earlier exit, with or without an exception, leaves the form in InitErr mode.
            If bFormShow = False Then
                Me.SubChangeMode(MyMode.InitErr)
            End If
            If strErrmsg <> "" Then
                ' The form is shown before the error message box is displayed.
                MyBase.Show()
                MessageBox.Show(strErrmsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Disabling the form shows a wait cursor and the progress animation, and re-enabling it
    ''' restores both. Long operations can therefore toggle Enabled alone.
    ''' </summary>
    Private Sub ReceiptEntryForm_EnabledChanged(sender As System.Object, e As EventArgs) Handles Me.EnabledChanged

        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    '****************************************************************************************************
    '* [機能] キーダウンイベント (フォーム)
    '****************************************************************************************************
    Private Sub ReceiptEntryForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Ctrl+Up, Left, Right and Down act as the First, Previous, Next and Last buttons. Each
        ' acts only while its button is enabled, moving focus to it before running
        ' SubMoveBtnSyori.
        Select Case e.KeyCode

            Case Keys.Up    'Ctrl+↑
                If e.Control And btnMoveFirst.Enabled Then
                    e.Handled = True
                    btnMoveFirst.Focus()
                    SubMoveBtnSyori(btnMoveFirst)
                End If

            Case Keys.Left    'Ctrl+←
                If e.Control And btnMovePrevious.Enabled Then
                    e.Handled = True
                    btnMovePrevious.Focus()
                    SubMoveBtnSyori(btnMovePrevious)
                End If

            Case Keys.Right    'Ctrl+→
                If e.Control And btnMoveNext.Enabled Then
                    e.Handled = True
                    btnMoveNext.Focus()
                    SubMoveBtnSyori(btnMoveNext)
                End If

            Case Keys.Down    'Ctrl+↓
                If e.Control And btnMoveLast.Enabled Then
                    e.Handled = True
                    btnMoveLast.Focus()
                    SubMoveBtnSyori(btnMoveLast)
                End If

        End Select

    End Sub

    '****************************************************************************************************
    '* [機能] 画面クローズ
    '****************************************************************************************************
    Private Sub ReceiptEntryForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Any exception here is swallowed, so a failure while saving or logging does not stop the
        ' form from closing.
        Try
            ' Runs first, before the log entry and the ini writes.
            Call FK03Uri.EndSansyo()

            '操作ログ
            FK01.FK01_WriteOpeLog("終了", "")

            '前回画面表示状態保存
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
            ' When the form is maximized these bounds are the maximized ones. Load ignores them in
            ' that case because it restores only the Maximized state.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)

            ' Only a nonzero handle from startup argument 1 is brought to the front.
            If m_Yobidasimoto_Handle <> 0 Then
                Dim hWnd As IntPtr = CType(m_Yobidasimoto_Handle, IntPtr)
                Call FK01.FK01_FncToTopGamenEx(hWnd, "")
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The dropdown never opens. Opening it is treated as pressing F4 in txtDenNo_KeyDown instead.
    ''' </summary>
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtDenNo.DropDownOpening

        e.Cancel = True

        Dim fncKeyEventArgs As KeyEventArgs = New KeyEventArgs(Keys.F4)

        If CType(sender, Control).Name = txtDenNo.Name Then
            Call Me.txtDenNo_KeyDown(sender, fncKeyEventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Each listed control shows its own guidance text on focus. The -1 arguments are passed to
    ''' ShowSetumei as given.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(sender As Object, e As System.EventArgs) Handles txtDenNo.GotFocus, btnMemo.GotFocus,
            btnMoveFirst.GotFocus, btnMovePrevious.GotFocus, btnMoveLast.GotFocus, btnMoveNext.GotFocus,
            btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus,
            btnF11.GotFocus, btnF12.GotFocus

        Call ShowSetumei(CType(sender, Control).Name, -1, -1)

    End Sub

    ''' <summary>
    ''' Enter moves focus forward and Shift+Enter moves it back, wrapping around. Nothing happens
    ''' while a dropdown is open under keyboard control.
    ''' </summary>
    Private Sub NrmCtl_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles btnMemo.KeyDown

        If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Sub 'キーでドロップダウンを操作中の場合

        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                Me.SelectNextControl(CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True, True)

        End Select

    End Sub

    ''' <summary>
    ''' A full-width space typed in txtDenNo is not entered. It is passed to txtDenNo_KeyDown as the
    ''' Space key instead.
    ''' </summary>
    Private Sub txtNrmCtrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDenNo.KeyPress

        If e.KeyChar = "　" Then
            e.Handled = True
            Dim fncKeyEventArgs As KeyEventArgs = New KeyEventArgs(Keys.Space)
            If CType(sender, Control).Name = txtDenNo.Name Then
                Call Me.txtDenNo_KeyDown(sender, fncKeyEventArgs)
            End If
        End If

    End Sub

#End Region

End Class
