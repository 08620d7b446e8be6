' Event handlers for a form that shows records one at a time, with a key-entry field and
' first/previous/next/last move buttons. The constructor builds the controls and spreadsheet
' styles, and Load then restores the saved window placement from the program's INI file, clears
' the header labels and enters key-input mode. Setup steps share a status string: each failing
' step fills it and skips the rest, and a non-empty string ends in a message box. Closing writes
' the placement back to the same INI keys, so the next Load can restore it. It also brings the
' calling window, if one is recorded, to the front.
Option Explicit On


Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win

Partial Public Class FRM_DR01_001
    Inherits FRM_COM01_001

    Private m_SpdRowBackColor_Upper As Color = FK01.gcolorLightBlue
    Private m_SpdRowBackColor_Lower As Color = Color.White

    '========================================================================================
    '● 伝票入力画面（発注）からの呼び出しを想定
    Private m_bAutoDenpyoBox As Boolean = False
    ''' <summary>
    ''' Record counter that Load resets to 0.
    ''' </summary>
    Private m_nDataNo As Integer = 0
    ''' <summary>
    ''' Window handle of the calling screen; 0 means none, and only a non-zero value is brought to
    ''' the front when this form closes.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0

    Private m_Rireki As New List(Of typHd)

    'Boldひかえ

    Public Sub RaiseEvent_AfterBgwKick()
        ' Passes this form as the event's argument.
        RaiseEvent AfterBgwKick(Me)
    End Sub

    Public Sub New()

        InitializeComponent()

        ' Collects any error text. The Finally block treats any non-empty value as a failure.
        Dim strSts As String = ""

        Try

            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            Call SetNrmCtlProperty()

            ' Each setup step returns non-zero on failure and writes its message to strSts. Exit
            ' Try skips the remaining steps, so the customer object is created only when both
            ' spreadsheet steps succeed.
            If SpdMakeNamedStyle(strSts) <> 0 Then Exit Try
            If SetSpdInfo(strSts) <> 0 Then Exit Try

            m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)

        Catch ex As Exception

            ' GetFrame(0) is the current method, so the message names this class and the
            ' constructor.
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                strSts = ex.Message & vbCrLf & vbCrLf & _
                    .GetMethod.ReflectedType.ToString & vbCrLf & _
                    .GetMethod.Name
            End With

        Finally

            If strSts <> "" Then
                MessageBox.Show(strSts, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Any construction error leaves the form with an Abort dialog result after the
                ' message is shown.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub

    Private Sub FRM_DR01_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim strSts As String = ""
        ' Set to True only after every step has run. Any early exit or exception makes Finally
        ' switch the screen to InitErr mode.
        Dim IsInitialized As Boolean = False

        Try

            ' Unlike the other steps, this call signals failure with a negative return rather than
            ' any non-zero value.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strSts) < 0 Then Exit Try

            '----------------------------------------------------------------------
            'ＩＮＩ取得、設定
            '----------------------------------------------------------------------

            '＊初期設定

            If SetShortcutsAll(strSts) <> 0 Then Exit Try
            If DispSetting_By_DenpyoKinou(strSts) <> 0 Then Exit Try

            If ShrinkHeaderPanel(strSts) <> 0 Then Exit Try
            If SpdInitialize(strSts) <> 0 Then Exit Try

            '---------------------------------------------------------------------------------------

            Dim strWindowState As String = ""
            ' The stored value is the numeric FormWindowState: 0 Normal, 1 Minimized, 2 Maximized.
            ' A missing or non-numeric value leaves the designer's state and bounds untouched.
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strWindowState) = 0 AndAlso _
                IsNumeric(strWindowState) Then

                ' Minimized (1) leaves the default state. Maximized ignores the saved bounds. Any
                ' other number restores each bound separately; for example, WindowState "0" with
                ' GamenLeft "120" sets Left to 120.
                Select Case CInt(strWindowState)
                    Case 1
                        '最少化の状態では開かない。
                    Case 2
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWindowState) = 0 AndAlso _
                                        IsNumeric(strWindowState) Then
                            ' The numeric string is converted implicitly to the Integer property.
                            ' The IsNumeric check guards this conversion.
                            Me.Left = strWindowState
                        End If

                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strWindowState) = 0 AndAlso _
                                        IsNumeric(strWindowState) Then
                            Me.Top = strWindowState
                        End If

                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWindowState) = 0 AndAlso _
                                IsNumeric(strWindowState) Then
                            Me.Width = strWindowState
                        End If

                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWindowState) = 0 AndAlso _
                                IsNumeric(strWindowState) Then
                            Me.Height = strWindowState
                        End If
                End Select
            End If

            ' The bold and non-bold fonts are both derived from the move button's current style:
            ' Or adds Bold, and And Not removes only Bold.
            m_fntBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style Or FontStyle.Bold)
            m_fntUnBold = New Font(btnMoveFirst.Font, btnMoveFirst.Font.Style And (Not FontStyle.Bold))

            m_nDataNo = 0

            txtMitNo.Text = ""
            txtMitNo.Text = ""
            lblTokskCd.Text = ""
            m_Toksk.Initialize(False)
            lblTokskNm1.Text = ""
            lblTokskNm2.Text = ""
            lblZeiKbn.Text = ""

            Call SubModeKeyInp()
            IsInitialized = True

        Catch ex As Exception

            With (New System.Diagnostics.StackTrace).GetFrame(0)
                strSts = ex.Message & vbCrLf & vbCrLf & _
                    .GetMethod.ReflectedType.ToString & vbCrLf & _
                    .GetMethod.Name
            End With

        Finally

            ' Runs on both normal exit and exception, so a partly initialised screen is always put
            ' into the error mode.
            If IsInitialized = False Then Call SubChangeMode(MyMode.InitErr)

            If strSts <> "" Then
                ' Shows the form first so it is visible behind the error message.
                Me.Show()
                MessageBox.Show(strSts, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub FRM_DR01_001_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.EnabledChanged

        ' Disabling the form shows the wait cursor and the progress animation, and re-enabling
        ' removes both.
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If

    End Sub

    Private Sub FRM_DR01_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'UpArrowキー
                ' Acts only when Ctrl is held and the target button is enabled. Focus moves to the
                ' button, and SubMoveBtnSyori runs the same move the button performs.
                If e.Control And btnMoveFirst.Enabled Then e.Handled = True : btnMoveFirst.Focus() : SubMoveBtnSyori(btnMoveFirst)
            Case Keys.Left 'LeftArrowキー
                If e.Control And btnMovePrevious.Enabled Then e.Handled = True : btnMovePrevious.Focus() : SubMoveBtnSyori(btnMovePrevious)
            Case Keys.Right 'RightArrowキー
                If e.Control And btnMoveNext.Enabled Then e.Handled = True : btnMoveNext.Focus() : SubMoveBtnSyori(btnMoveNext)
            Case Keys.Down 'DownArrowキー
                If e.Control And btnMoveLast.Enabled Then e.Handled = True : btnMoveLast.Focus() : SubMoveBtnSyori(btnMoveLast)
        End Select
    End Sub


    Private Sub FRM_DR01_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim strWK As String = ""
        Dim handle As IntPtr

        Try

            ' Any exception here is swallowed, so the steps after the failing one are skipped
            ' silently and the close is never cancelled.
            Call FK03Mit.EndSansyo()

            FK01.FK01_WriteOpeLog("終了", "")

            ' CStr of the enum writes its number, which is the form Load reads back.
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            If m_Yobidasimoto_Handle <> 0 Then
                ' The stored Integer is widened to IntPtr for the call.
                handle = m_Yobidasimoto_Handle
                Call FK01.FK01_FncToTopGamenEx(handle, strWK)
            End If

        Catch ex As Exception

        Finally

        End Try

    End Sub

    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtMitNo.DropDownOpening

        ' Cancels the control's own dropdown and instead runs the F4 branch of txtMitNo_KeyDown,
        ' so opening the list and pressing F4 behave the same.
        e.Cancel = True

        Dim keyEvent As New KeyEventArgs(Keys.F4)
        If DirectCast(sender, Control).Name = txtMitNo.Name Then Call txtMitNo_KeyDown(sender, keyEvent)

    End Sub

    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) _
                Handles txtMitNo.GotFocus,
                        btnMemo.GotFocus, btnMoveFirst.GotFocus, btnMovePrevious.GotFocus, btnMoveLast.GotFocus, btnMoveNext.GotFocus,
                        btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus
        ' Updates the description label for whichever listed control received focus, identified by
        ' its name.
        Call ShowSetumei(DirectCast(sender, Control).Name, -1, -1)

    End Sub

    Private Sub NrmCtl_KeyDown(sender As Object, e As KeyEventArgs) Handles btnMemo.KeyDown

        ' While the control's list is open, Return is left for the list to handle.
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Sub

        Select Case e.KeyCode

            '＊コントロールのプロパティのTabStopをtrueとすることを前提

            Case Keys.Return
                e.Handled = True
                ' Return moves forward and Shift+Return moves backward. The sender's own TabStop
                ' decides whether only tab-stop controls are considered, and the search includes
                ' nested controls and wraps around.
                Me.SelectNextControl(sender, Not e.Shift, DirectCast(sender, Control).TabStop, True, True)

        End Select

    End Sub

    Private Sub txtNrmCtrl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMitNo.KeyPress
        ' A full-width space (U+3000) typed into the field is suppressed and handed to
        ' txtMitNo_KeyDown as an ordinary Space key.
        If e.KeyChar = "　" Then
            e.Handled = True

            Dim keyEvent As New KeyEventArgs(Keys.Space)
            If DirectCast(sender, Control).Name = txtMitNo.Name Then Call txtMitNo_KeyDown(sender, keyEvent)
        End If
    End Sub
End Class
