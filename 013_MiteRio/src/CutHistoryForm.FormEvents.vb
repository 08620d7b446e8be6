' Sets up the cut update history inquiry window and handles its form-level events. The constructor
' applies control and spread styles. Load registers the active program, builds shortcuts,
' initializes the spread, restores the window placement saved in the program's ini file, and picks
' a display mode from the startup arguments. EnabledChanged toggles a busy display, KeyDown maps
' Ctrl+arrow keys to the four move buttons, and FormClosing saves the placement under the same ini
' keys Load reads. The caller's window handle is taken from the startup arguments in Load and used
' again when the form closes.
Imports GrapeCity.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Spread.Compatibility
Imports FarPoint.Win.Spread

Partial Public Class CutHistoryForm
    Inherits FRM_COM01_001

    Private m_SpdRowBackColor As Color = Color.White
    Private m_bAutoDenpyoBox As Boolean = False
    ''' <summary>
    ''' Reset to 0 each time the form loads.
    ''' </summary>
    Private m_nDataNo As Integer = 0

    ''' <summary>
    ''' Window handle of the calling program, parsed from the second startup argument; 0 means no
    ''' caller, and closing then skips bringing a window forward.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0
    Private m_Rireki As New List(Of CutHeader)

    '########################################################################################################################
    '   イベント定義
    '########################################################################################################################

#Region "処理中拡張・初期化処理"
    ''' <summary>
    ''' Lets code outside the form's own handlers raise AfterBgwKick, passing this form as the
    ''' sender.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

    ''' <summary>
    ''' Errors are not thrown out of the constructor: they are collected in strErrMsg, shown in
    ''' Finally, and the dialog result is set to Abort.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        '   変数定義
        Dim strErrMsg As String = ""


        '   初期処理
        Try

            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            '   数値コントロール = KEISOKU.DLLにてテンキー入力可に設定
            SetNrmCtlProperty()


            '   スプレッドスタイルの設定
            If SpdMakeNamedStyle(strErrMsg) <> 0 Then Exit Sub

            '   スプレッドへの項目設定メソッド呼出
            SetSpdInfo(strErrMsg)

        Catch ex As Exception
            ' Frame 0 is the current method, so the message names this class and the constructor.
            Dim objStFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub CutHistoryForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        '   変数定義
        Dim strErrMsg As String = ""
        Dim strIniValue As String = ""
        Dim bInit As Boolean = False

        '   初期処理
        Try

            ' A negative result from registering this window as the active program stops loading,
            ' and Finally then switches the form to the InitErr mode.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then Exit Sub

            '拡張：ファンクション作成
            If SetShortcutsAll(strErrMsg) <> 0 Then Exit Sub
            ' Each setup step returns 0 on success; any other value exits early with bInit still
            ' False.
            If DispSetting_By_DenpyoKinou(strErrMsg) <> 0 Then Exit Sub

            If ShrinkHeaderPanel(strErrMsg) <> 0 Then Exit Sub

            If SpdInitialize(strErrMsg) <> 0 Then Exit Sub

            '   ウィンドウ状態、サイズ、位置の復元

            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strIniValue) = 0 AndAlso IsNumeric(strIniValue) Then
                ' For example, a stored 2 (Maximized) maximizes the form without reading the
                ' bounds, and 1 (Minimized) is ignored so the form keeps its designed placement.
                ' Any other number, such as 0 (Normal), restores left, top, width and height, each
                ' one only if its key reads as numeric.
                Select Case CInt(strIniValue)
                    Case CType(FormWindowState.Minimized, Integer)
                    Case CType(FormWindowState.Maximized, Integer)
                        Me.WindowState = FormWindowState.Maximized
                    Case Else

                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strIniValue) = 0 AndAlso IsNumeric(strIniValue) Then
                            Me.Left = CInt(strIniValue)
                        End If

                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strIniValue) = 0 AndAlso IsNumeric(strIniValue) Then
                            Me.Top = CInt(strIniValue)
                        End If

                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strIniValue) = 0 AndAlso IsNumeric(strIniValue) Then
                            Me.Width = CInt(strIniValue)
                        End If

                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strIniValue) = 0 AndAlso IsNumeric(strIniValue) Then
                            Me.Height = CInt(strIniValue)
                        End If

                End Select
            End If


            ' Bold and non-bold variants of the move button font, keeping its other style flags.
            m_fntBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style Or FontStyle.Bold)
            m_fntUnBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style And Not FontStyle.Bold)

            m_nDataNo = 0
            txtCutNo.Text = ""
            txtCutNo.Text = ""
            OrderNumberLabel.Text = ""
            ' 起動引数(呼出元ハンドル, データNo)付きで呼ばれた時はクイック表示、それ以外は切断No入力
            If FK01.gstrAddParam.Length >= 3 AndAlso IsNumeric(FK01.gstrAddParam(2)) Then
                If IsNumeric(FK01.gstrAddParam(1)) Then m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                SubModeQuickDsp(CInt(FK01.gstrAddParam(2)))
            Else
                '  初期入力信号の発信 ... 各フォルダの移動ボタンの状態設定(フォルダ内を参照)
                SubModeKeyInp()
            End If
            bInit = True

        Catch ex As Exception
            Dim objStFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStFrame.GetMethod().Name
        Finally
            ' bInit becomes True only when every step completes, so any early exit or exception
            ' leaves the form in the InitErr mode.
            If bInit = False Then
                SubChangeMode(MyMode.InitErr)
            End If
            If strErrMsg <> "" Then
                MyBase.Show()
                MessageBox.Show(strErrMsg, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region
    Private Sub CutHistoryForm_EnabledChanged(sender As Object, e As System.EventArgs) Handles MyBase.EnabledChanged

        ' While the form is disabled it shows the wait cursor and the progress animation; enabling
        ' it again stops both.
        If (Me.Enabled) Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If

    End Sub

    Private Sub CutHistoryForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' Ctrl+Up, Left, Right and Down act on the first, previous, next and last buttons,
                ' but only while that button is enabled. Focus moves to the button before the
                ' shared move routine runs, and Handled stops further key processing.
                If e.Control And btnMoveFirst.Enabled Then
                    e.Handled = True
                    btnMoveFirst.Focus()
                    SubMoveBtnSyori(btnMoveFirst)
                End If
            Case Keys.Left
                If e.Control And btnMovePrevious.Enabled Then
                    e.Handled = True
                    btnMovePrevious.Focus()
                    SubMoveBtnSyori(btnMovePrevious)
                End If
            Case Keys.Right
                If e.Control And btnMoveNext.Enabled Then
                    e.Handled = True
                    btnMoveNext.Focus()
                    SubMoveBtnSyori(btnMoveNext)
                End If
            Case Keys.Down
                If e.Control And btnMoveLast.Enabled Then
                    e.Handled = True
                    btnMoveLast.Focus()
                    SubMoveBtnSyori(btnMoveLast)
                End If
        End Select
    End Sub

    Private Sub CutHistoryForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The empty Catch keeps any error during these steps from propagating out of FormClosing.
        Try

            Call CutLookup.EndSansyo()

            FK01.FK01_WriteOpeLog("終了", "")
            '   ウィンドウ状態、サイズ、位置の保存

            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
            ' The bounds are written whatever the window state is; when the saved state is
            ' Maximized, Load does not read them back.
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            ' Only a form started with a caller handle brings that window back to the top.
            If m_Yobidasimoto_Handle <> 0 Then
                FK01.FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), "")
            End If

        Catch ex As Exception
            '   例外処理
        End Try

    End Sub

    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtCutNo.DropDownOpening

        ' The built-in dropdown is cancelled. For txtCutNo, a synthetic F4 key press is passed to
        ' its KeyDown handler instead, so that handler decides what opens.
        e.Cancel = True

        Dim objKeyEventArgs As New KeyEventArgs(Keys.F4)
        '20210527別のコントロールでF4を押しても一覧が開かないよう修正
        If CType(sender, Control).Name = txtCutNo.Name Then
            txtCutNo_KeyDown(sender, objKeyEventArgs)
        End If

    End Sub

End Class
