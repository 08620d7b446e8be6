' Runs the setup and teardown of a slip-data import screen, from permission checking through
' restoring and saving window layout. The constructor registers the import and delete panels with
' InitChildCtrlAllowDrop. It then checks execution permission and only after that builds the
' shared data-access objects on FK01.gcnnMain. Load restores window geometry from the program ini
' file, loads tax, numbering and item-flag settings, and resets the shared master lists before
' entering Init mode; any failure there switches to InitErr instead. FormClosing writes back the
' same ini keys Load reads. Every handler gathers errors into one message shown from its Finally
' block.
Imports GrapeCity.Win.Editors

Partial Public Class FRM_C22_001
    Inherits FRM_COM01_001

#Region "変数定義"

    'ファイルが読み込めなかった場合のエラー一覧
    Private m_sErrLogFullPath As String = ""
    'インポートデータにカタカナや桁数エラー等がある場合
    Private m_sErrImportFullPath As String = ""

    '削除する対象がどの伝票データなのか
    Private m_DeleteFl As enmDeleteFl = enmDeleteFl.Mit

#End Region

#Region "初期処理"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim sErrMsg As String = ""

        Try
            Me.Text = lblFrmTitle.Text

            InitChildCtrlAllowDrop(New Control() {pnlImport})
            InitChildCtrlAllowDrop(New Control() {pnlDelete})

            ' Exit Sub inside Try still runs the Finally block, so a denied permission shows its
            ' message and sets the Abort result, and none of the data-access objects below get
            ' created.
            If FK01_Kengen_CanExecute(-1) = False Then
                sErrMsg = "伝票データインポートの実行権限がありません。"
                Exit Sub
            End If

            ' These global objects are built only once permission is confirmed, and every one
            ' shares the main connection FK01.gcnnMain.
            g_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
            g_clsSirsk = New CLS_M42_Sirsk(FK01.gcnnMain)
            g_clsTan = New CLS_M29_Tanto(FK01.gcnnMain)
            g_clsHin = New CLS_M52_Hin(FK01.gcnnMain)
            g_clsMit = New CLS_D01_Mit(FK01.gcnnMain)
            g_clsJyu = New CLS_D06_Jyu(FK01.gcnnMain)
            g_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
            g_clsHtu = New CLS_D21_Htu(FK01.gcnnMain)
            g_clsSir = New CLS_D31_Sir(FK01.gcnnMain)
            g_clsNyk = New CLS_D71_Nyk(FK01.gcnnMain)
            g_clsSha = New CLS_D81_Sha(FK01.gcnnMain)
            g_clsKaisyu = New CLS_M23_Kaisyu(FK01.gcnnMain)
            g_clsKazei = New CLS_M01_Kazei(FK01.gcnnMain)
            g_clsHinSyu = New CLS_M62_HinSyu(FK01.gcnnMain)

        Catch ex As Exception
            ' A StackTrace built here has the current method at frame 0, so the message names this
            ' class and method rather than the place the exception was raised.
            Dim objStack As New StackTrace()
            sErrMsg = ex.Message & vbNewLine & vbNewLine _
                    & objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine _
                    & objStack.GetFrame(0).GetMethod.Name
        Finally
            ' One exit point for errors: whether sErrMsg came from the permission check or from
            ' the Catch block, it is shown once here.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Formロード時処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_C22_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim lngRtn As Long
        Dim sErrMsg As String = ""
        Dim sFullWindow As String = ""

        Try
            ' On a negative return Load stops before any setup; Finally then shows sErrMsg and
            ' switches to InitErr only if the call filled it in, otherwise the screen keeps its
            ' designer state.
            lngRtn = FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, sErrMsg)
            If lngRtn < 0 Then
                Exit Sub
            End If

            'ショートカットキーの一覧表を表示
            CtlDef.SetShortcuts(Me, GcShortcut1, _
                                New String() {"txtFilePath_Jyu", "txtFilePath_Uri", "txtFilePath_Mit", "txtFilePath_Htu", "txtFilePath_Sir", "txtFilePath_Nyk", "txtFilePath_Sha"}, True)
            'フォーカスを初期セット
            Me.ActiveControl = txtFilePath_Mit
            ' Default selections; both capture-date bounds start as today's date in the
            ' eight-digit yyyyMMdd form.
            radEst.Checked = True
            txtDenNo.Text = ""
            radAllErr.Checked = True

            txtTorikomiYmdFr.Text = Format(Today, "yyyyMMdd")
            txtTorikomiYmdTo.Text = Format(Today, "yyyyMMdd")

            m_joken.Initialize()

            'メニューフォーム上のサイズ
            lngRtn = Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", sFullWindow)
            ' WindowState is saved by FormClosing as CStr of the enum, which is its numeric value,
            ' so the comparisons below are against those numeric strings. Both sides of And are
            ' evaluated, but only the return code and non-empty value decide.
            If lngRtn = 0 And sFullWindow <> "" Then
                ' Maximized skips the saved size and position entirely, and a saved Minimized
                ' value does nothing, leaving the designer window state and position.
                If sFullWindow = CStr(Windows.Forms.FormWindowState.Maximized) Then
                    'フルスクリーン
                    Me.WindowState = Windows.Forms.FormWindowState.Maximized
                ElseIf sFullWindow = CStr(Windows.Forms.FormWindowState.Minimized) Then
                Else
                    'ウィンドウ（元の大きさ）の位置・大きさをセット
                    lngRtn = Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", sFullWindow)
                    ' Each geometry key is applied on its own, so a missing key leaves only that
                    ' property at its designer value. A non-numeric value makes CInt throw, which
                    ' lands in the Catch below and puts the screen into InitErr.
                    If lngRtn = 0 And sFullWindow <> "" Then
                        Me.Width = CInt(sFullWindow)
                    End If
                    lngRtn = Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", sFullWindow)
                    If lngRtn = 0 And sFullWindow <> "" Then
                        Me.Height = CInt(sFullWindow)
                    End If
                    lngRtn = Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", sFullWindow)
                    If lngRtn = 0 And sFullWindow <> "" Then
                        Me.Top = CInt(sFullWindow)
                    End If
                    lngRtn = Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", sFullWindow)
                    If lngRtn = 0 And sFullWindow <> "" Then
                        Me.Left = CInt(sFullWindow)
                    End If
                End If
            End If

            ' Return code 15 replaces the message with a fixed one saying the tax-category master
            ' is empty; any other non-zero code keeps whatever message FK14_SetKazeiInfo put in
            ' sErrMsg.
            lngRtn = FK14_SetKazeiInfo(g_KazeiAll, sErrMsg)
            If lngRtn <> 0 Then
                If lngRtn = 15 Then
                    sErrMsg = "システムエラーです。" & vbNewLine & _
                              "（課税区分マスタのデータが空です。）"
                End If
                Exit Sub
            End If

            'シリアル番号の取得
            lngRtn = GetSaibanHou(sErrMsg)
            If lngRtn <> 0 Then
                Exit Sub
            End If

            '項目取り込みフラグの取得
            lngRtn = GetKoumoku(sErrMsg)
            If lngRtn <> 0 Then
                Exit Sub
            End If

            ' The shared master lists get fresh empty instances on every load, so nothing cached
            ' from an earlier screen carries over.
            g_HinLst = New List(Of typHin)
            g_TokskLst = New List(Of typTok)
            g_SirskLst = New List(Of typSir)
            g_TanLst = New List(Of typTan)
            g_NounyuLst = New List(Of typNou)
            g_ChokusoLst = New List(Of typCho)
            g_SoukoLst = New List(Of typSouko)
            g_TikuLst = New List(Of typTiku)
            g_TekiyouLst = New List(Of typTekiyou)
            g_KozaLst = New List(Of typKoza)
            g_HinSyuLst = New List(Of typHinSyu)
            g_KazeiLst = New List(Of typKazei)

            g_HinLst.Clear()
            g_TokskLst.Clear()
            g_SirskLst.Clear()
            g_TanLst.Clear()
            g_NounyuLst.Clear()
            g_ChokusoLst.Clear()
            g_SoukoLst.Clear()
            g_TikuLst.Clear()
            g_TekiyouLst.Clear()
            g_KozaLst.Clear()
            g_HinSyuLst.Clear()
            g_KazeiLst.Clear()

            'ReadIniにて、.ini ファイルから、各種設定をセットする
            ReadIni()

            ' Init mode is reached only when every step above succeeded; the Finally block
            ' switches to InitErr whenever sErrMsg is non-empty.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim objStack As New StackTrace()
            sErrMsg = ex.Message & vbNewLine & vbNewLine _
                    & objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine _
                    & objStack.GetFrame(0).GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 画面クローズ時処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_C22_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Return codes from the ini writes are not checked; saving always continues to the
        ' operation log and WriteIni. Width, height and position are stored whatever the window
        ' state is, and Load reads them back only for the normal state.
        Dim lngRtn As Long

        'メニューフォーム上
        lngRtn = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        lngRtn = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        lngRtn = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        lngRtn = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        lngRtn = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        FK01_WriteOpeLog("終了", "")

        WriteIni()

    End Sub

    ''' <summary>
    ''' キー入力イベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_C22_001_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        'ドロップダウンが閉じている状態なのかを取得
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            ' While a custom dropdown is open the key is left alone so the dropdown can use it.
            Exit Sub
        End If
        If Me.Enabled = False Then Exit Sub

        ' Only Enter is handled here; every other key passes through untouched.
        Select Case e.KeyCode
            Case Keys.Enter
                'TxtPathの空欄でのエンターでは、参照処理に飛ぶ
                Select Case Me.ActiveControl.Name
                    Case "txtFilePath_Mit"
                        e.Handled = True
                        If txtFilePath_Mit.Text.Trim <> "" Then
                            Me.ActiveControl = btnImport_Mit
                        Else
                            btnSansyo_Mit_Click(Nothing, Nothing)
                        End If
                        Exit Sub
                    Case "txtFilePath_Jyu"
                        e.Handled = True
                        If txtFilePath_Jyu.Text.Trim <> "" Then
                            Me.ActiveControl = btnImport_Jyu
                        Else
                            btnSansyo_Jyu_Click(Nothing, Nothing)
                        End If
                        Exit Sub
                    Case "txtFilePath_Uri"
                        e.Handled = True
                        If txtFilePath_Uri.Text.Trim <> "" Then
                            Me.ActiveControl = btnImport_Uri
                        Else
                            btnSansyo_Uri_Click(Nothing, Nothing)
                        End If
                        Exit Sub
                    Case "txtFilePath_Htu"
                        e.Handled = True
                        If txtFilePath_Htu.Text.Trim <> "" Then
                            Me.ActiveControl = btnImport_Htu
                        Else
                            btnSansyo_Htu_Click(Nothing, Nothing)
                        End If
                        Exit Sub
                    Case "txtFilePath_Sir"
                        e.Handled = True
                        If txtFilePath_Sir.Text.Trim <> "" Then
                            Me.ActiveControl = btnImport_Sir
                        Else
                            btnSansyo_Sir_Click(Nothing, Nothing)
                        End If
                        Exit Sub
                    Case "txtFilePath_Nyk"
                        e.Handled = True
                        If txtFilePath_Nyk.Text.Trim <> "" Then
                            Me.ActiveControl = btnImport_Nyk
                        Else
                            btnSansyo_Nyk_Click(Nothing, Nothing)
                        End If
                        Exit Sub
                    Case "txtFilePath_Sha"
                        e.Handled = True
                        If txtFilePath_Sha.Text.Trim <> "" Then
                            Me.ActiveControl = btnImport_Sha
                        Else
                            btnSansyo_Sha_Click(Nothing, Nothing)
                        End If
                        Exit Sub
                End Select
        End Select
    End Sub

#End Region

#Region "画面表示モード(初期化中,初期表示,画面ロック)の設定"

    ''' <summary>
    ''' 画面表示モード(初期化中,初期表示,画面ロック)の設定
    ''' </summary>
    ''' <param name="PI_Mode">モード</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Init and InitErr set the same function-key buttons (F5 to F11) to out of use and differ
        ' only in whether the three panels are shown.
        Dim ErrMsg As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnlSetumei.Visible = False
                    pnlImport.Visible = False
                    pnlDelete.Visible = False

                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnlSetumei.Visible = True
                    pnlImport.Visible = True
                    pnlDelete.Visible = True

                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)
                ' An unknown mode only builds an error message and changes no controls.
                Case Else
                    ErrMsg = "入力パラメータが不正です。" & vbNewLine & _
                             "PI_Mode = " & PI_Mode & _
                             "  SubChangeModeプロシージャ"
            End Select

            ' This runs after the Select for every mode, including the unknown one, so m_mode
            ' always holds the last value passed in.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim objStack As New StackTrace()
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                    & objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine _
                    & objStack.GetFrame(0).GetMethod.Name

        Finally
            ' The message is shown here, but the caller is not told, so Load carries on normally
            ' after a bad mode.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "伝票データインポート", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "キー操作"
    ''' <summary>
    ''' These function-key hooks are overridden with empty bodies, so pressing F5, F6 or F8 to F11
    ''' does nothing on this screen, matching the out-of-use state both modes give their buttons.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub
    Protected Overrides Sub SubF6Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

    Protected Overrides Sub SubF9Syori()

    End Sub

    Protected Overrides Sub SubF10Syori()

    End Sub

    Protected Overrides Sub SubF11Syori()

    End Sub

#End Region

End Class
