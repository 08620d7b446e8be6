' Sets up and runs a ledger search form. The constructor restores the window state, size and
' preview choice from the program's ini file, loads the print conditions, prepares the spread,
' checks permission for two other programs and builds their paths, and fills in default search
' values. Load marks the form as the active program and sets shortcuts. When eight extra
' parameters are present, Load copies them into the search fields and starts a search at once.
' FormClosing writes the same ini keys back and calls WriteIni, so the key names must match those
' read in New.
Option Explicit On
Option Strict On

Imports VBReport.Viewer
Imports GrapeCity.Win

Partial Public Class FRM_LU31_001
    Inherits FRM_COM01_001

    '移行先のポーパス

    '移行先の実行パス(Ｈ２３・３、外伝・入力チェックKEN0002(売上)・KEN0010(入金)と同じ)

    'プレビュー/プリンタ用
    Private m_prtJoken As New System.Text.StringBuilder

    ''' <summary>
    ''' Any failure here ends construction early. Finally still runs after an Exit Sub, so if a
    ''' failing call left text in strRetMsg, the message is shown and DialogResult becomes Abort.
    ''' </summary>
    Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strRetMsg As String = ""
        ' This buffer is reused for every Com05_IniGet call, and each read overwrites it. Each
        ' check therefore tests only the value just read.
        Dim strWork As String = ""
        Try
            'フォームのタイトル
            Me.Text = Me.lblFrmTitle.Text

            '再表示の時点で範囲指定をしないと範囲指定の矛盾で表示されない場合があるので、
            '最初から最大化している場合は、非表示で範囲指定をし、必要なら最大化にする
            Me.pnl1.Visible = False
            Me.pnl1.Dock = DockStyle.Fill

            '前回起動時のWindow状態に設定
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWork) = 0 And strWork <> "" Then
                ' WindowState is saved with CStr on the enum, which gives its numeric text
                ' (Maximized is "2"). The comparison only works because FormClosing saves it the
                ' same way.
                If strWork = CStr(System.Windows.Forms.FormWindowState.Maximized) Then
                    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                ElseIf strWork = CStr(System.Windows.Forms.FormWindowState.Minimized) Then
                Else
                    '前回終了時のサイズを設定
                    '幅
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWork) = 0 And strWork <> "" Then
                        ' CInt throws on text that is not a number. The Catch below then shows the
                        ' error and aborts the form instead of skipping that key.
                        Me.Width = CInt(strWork)
                    End If
                    '高さ
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWork) = 0 And strWork <> "" Then
                        Me.Height = CInt(strWork)
                    End If
                    '上端
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWork) = 0 And strWork <> "" Then
                        Me.Top = CInt(strWork)
                    End If
                    '左端
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWork) = 0 And strWork <> "" Then
                        Me.Left = CInt(strWork)
                    End If
                End If
            End If
            'プレビュー画面表示
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", strWork) = 0 And strWork = "0" Then
                'プレビュー画面非表示
                chkPreview.Checked = False
            Else
                'プレビュー画面表示（初期値）
                chkPreview.Checked = True
            End If

            'プレビュー/プリンタ用
            ''印刷のフォーマット名を作成------------------------------------------------------------
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm
            ' For example, gstrPgID "LU31" and gstrPgNm "X" give "FkHb_ListFmtLU31_X.xlsx".
            m_ExcelTemplateNm = m_ExcelTemplateNm & ".xlsx"
            '印刷条件の初期化
            m_Joken.Initialize()
            'iniファイルの読込
            ReadIni()

            'パネルの設定
            pnl1.SendToBack()           '検索パネルを前に
            ' The order of the SendToBack calls sets the z-order. The control sent back last is
            ' docked first, so the filling panel gets only the space left by the title and footer
            ' panels.
            pnlFoot.SendToBack()        'フッターパネルを前に
            pnlTitle.SendToBack()       'タイトルパネルを前に
            spdMain.Visible = False     'スプレッドを非表示に
            spdMain.Dock = DockStyle.Fill   'スプレッドをドッキング

            'スプレッドの設定（初期）
            If SetSpdDefine() <> 0 Then
                ' A nonzero result skips permission checks, paths and default values. The form is
                ' then left with its designer state.
                Exit Sub
            End If

            '移動先の権限をチェック　会計伝票入力
            If FK01_GetKengen(C_URIINP_PGID, gstrInpMan, m_nKyokaKbn_UriInp, strRetMsg) <> 0 Then
                ' The permission level stays in m_nKyokaKbn_UriInp for later use. A nonzero return
                ' stops the rest of the setup, including the default period.
                Exit Sub
            End If

            '移動先のフルパスを作成
            Call Com05_PathBuild(gstrExeDirNm, C_URIINP_EXENAME, m_exePath_UriInp)

            '移動先の権限をチェック　会計伝票入力
            If FK01_GetKengen(C_NYKINP_PGID, gstrInpMan, m_nKyokaKbn_NykInp, strRetMsg) <> 0 Then
                Exit Sub
            End If

            '移動先のフルパスを作成
            Call Com05_PathBuild(gstrExeDirNm, C_NYKINP_EXENAME, m_exePath_NykInp)

            '期間を今月の1日～末日で設定
            txtKikanFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            ' The end date reuses the year and month from the first six characters of the start
            ' box, with "99" as the day. This relies on Com06_99toDD to turn that into the month's
            ' last day.
            txtKikanTo.Text = Com06_99toDD(txtKikanFr.Text.Substring(0, 6) & "99")

            '印刷条件を画面へ
            chkUriKake.Checked = m_Joken.UrikakeUri          '売掛金
            ' These values come from m_Joken after Initialize and ReadIni, so saved settings
            ' override the defaults.
            chkGenkin.Checked = m_Joken.GenkinUri           '現金

            '先頭カーソルを得意先コード（開始）へ設定
            txtSeqskCdFr.Text = ""
            ' CdCheck runs after each box is cleared so the control's check runs against the empty
            ' text.
            txtSeqskCdFr.CdCheck()
            txtSeqskCdTo.Text = ""
            txtSeqskCdTo.CdCheck()
            ' Only the first pair of code boxes gets m_SeqSansyoGamen. The second pair is left
            ' unchanged.
            txtSeqskCdFr.m_SeqSansyoGamen = True
            txtSeqskCdTo.m_SeqSansyoGamen = True

            txtTokskCdFr.Text = ""
            txtTokskCdFr.CdCheck()
            txtTokskCdTo.Text = ""
            txtTokskCdTo.CdCheck()

            '事業コンボボックス設定 2014/12/22 add -------------------------------
            Call FK04_SetCombo_Jigyou(True, strRetMsg, cboTokJigyou)
            Call FK04_GetComboSelectIndex(CType(cboTokJigyou, Object), m_Joken.TokJigyouCd, True, -1, 0)

            '課税区分 2022/10/31 add -----------------------------------------------
            If gstrAddParam.Length = 8 Then
                '呼び出し元がFkHB_RP31_LU31の場合
                If gstrAddParam(7) = "0" Then
                    ' With eight parameters, element 7 decides the tax combo: "0" selects index 0
                    ' (slip) and anything else selects index 1 (line). Load maps this element to
                    ' genmZeiSansyutu in the same way.
                    cboZeiSyutuHou.SelectedIndex = 0
                Else
                    cboZeiSyutuHou.SelectedIndex = 1
                End If
            Else
                ' Without parameters, the combo follows the saved ZeiSyutuHou value. Any value
                ' other than Denpyo selects the line option.
                If m_Joken.ZeiSyutuHou = genmZeiSansyutu.Denpyo Then
                    '伝票
                    cboZeiSyutuHou.SelectedIndex = 0
                Else
                    '行
                    cboZeiSyutuHou.SelectedIndex = 1
                End If
            End If
            'End Now -------------------------------------------------------------------

            If m_Joken.chkToksk_Out = True Then
                'テキストボックス：クリア・変更可
                chkToksk_Out.Checked = True
                'TextBoxの"スク振り先"　初期化（クリア）
                txtSeqskCdFr.Enabled = True
                ' The first pair of code boxes is enabled in both branches. Only the second pair's
                ' ReadOnly setting depends on the checkbox.
                txtSeqskCdTo.Enabled = True
                'TextBoxの"取引先"　初期化（クリア）
                txtTokskCdFr.ReadOnly = False
                txtTokskCdTo.ReadOnly = False

            Else
                'テキストボックス：クリア・変更不可
                chkToksk_Out.Checked = False
                'TextBoxの"スク振り先"　初期化（クリア）
                txtSeqskCdFr.Enabled = True
                txtSeqskCdTo.Enabled = True
                'TextBoxの"取引先"　初期化（クリア）
                txtTokskCdFr.ReadOnly = True
                ' When locked, the codes and name labels are also cleared, so no earlier value
                ' stays on screen while it cannot be edited.
                txtTokskCdFr.Text = ""
                lblTokskRmFr.Text = ""
                txtTokskCdTo.ReadOnly = True
                txtTokskCdTo.Text = ""
                lblTokskRmTo.Text = ""
            End If

        Catch ex As Exception
            ' GetFrame(0) taken here is this constructor's own frame, so the message names this
            ' class and ".ctor".
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strRetMsg = ex.Message & vbCrLf & vbCrLf &
                        objFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objFrame.GetMethod().Name
        Finally
            If strRetMsg <> "" Then
                MessageBox.Show(strRetMsg, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try


    End Sub

    ''' <summary>
    ''' 画面load処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LU31_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' This is checked in Finally, so any text set below, or by a failing call, ends in InitErr
        ' mode.
        Dim strRetMsg As String = ""
        Try
            '本画面をアクティブＰＧとする
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strRetMsg) < 0 Then
                Exit Sub
            End If

            'ショートカットキーのセット
            Call SetShortcuts(Me, GcShortcut1, Nothing, True)

            '顧客元帳から呼ばれた場合は印刷条件を表示
            If gstrAddParam.Length = 8 Then
                ' Parameter 2 goes into both the start and end boxes, so the search covers one
                ' code.
                txtSeqskCdFr.Text = gstrAddParam(2)
                txtSeqskCdFr.CdCheck()
                txtSeqskCdTo.Text = gstrAddParam(2)
                txtSeqskCdTo.CdCheck()
                '期間(開始）
                txtKikanFr.Text = gstrAddParam(3)
                '期間(終了）
                txtKikanTo.Text = gstrAddParam(4)
                ' "1" selects only the receivable checkbox. Any other value selects both
                ' checkboxes.
                If gstrAddParam(5) = "1" Then
                    chkUriKake.Checked = True       '顧客元帳  : 1
                    chkGenkin.Checked = False
                Else
                    chkUriKake.Checked = True       '得意先元帳: 2
                    chkGenkin.Checked = True
                End If
                If gstrAddParam(6) = "Blank" Then
                    ' These values go into m_Joken only. The business and tax combos were already
                    ' set in New, and the tax combo from parameter 7 there as well.
                    m_Joken.TokJigyouCd = ""        '得意先元帳 : Blank
                Else
                    m_Joken.TokJigyouCd = gstrAddParam(6)       'コントロール
                End If


                If gstrAddParam(7) = "0" Then               '課税区分
                    m_Joken.ZeiSyutuHou = genmZeiSansyutu.Denpyo
                Else
                    m_Joken.ZeiSyutuHou = genmZeiSansyutu.Gyou
                End If

                ' The mode is set to Init before the search is called, so the search starts from
                ' the initial screen state.
                Call SubChangeMode(MyMode.Init)

                ' The handler is called directly with Nothing arguments, so it must not depend on
                ' sender or e.
                Call btnSearch_Click(Nothing, Nothing)
            Else
                Call SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strRetMsg = ex.Message & vbCrLf & vbCrLf &
                        objFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objFrame.GetMethod().Name
        Finally
            If strRetMsg <> "" Then
                MessageBox.Show(strRetMsg, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Only a non-empty message switches to the error mode.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 終了処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LU31_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Geometry is written for every window state. New applies it only when the saved state is
        ' neither maximized nor minimized, so bounds saved in those states are ignored at the next
        ' start.
        FK01_WriteOpeLog("終了", "")

        'iniファイル用にWindow状態を保持
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        '幅
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        '高さ
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        '上端
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        '左端
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        'プレビュー画面表示
        If chkPreview.Checked = True Then
            ' New treats only "0" as hidden, so a missing or other value shows the preview.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        'プレビュー/プリンタ用
        'iniファイルの更新
        Call WriteIni()
    End Sub

    ''' <summary>
    ''' 画面操作用のキー制御
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LU31_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' Key handling is skipped while a custom control's dropdown is open, leaving Enter and F1
        ' to the dropdown.
        If Me.ActiveControl Is Nothing OrElse GetCustomControlIsDroppedDown(Me.ActiveControl) = False Then
            If Me.Enabled = True Then
                Select Case e.KeyCode
                    Case Keys.Enter
                        ' A null ActiveControl is mapped to "", which falls into Case Else and
                        ' does nothing.
                        Select Case If(Me.ActiveControl Is Nothing, "", Me.ActiveControl.Name)
                            Case "chkPreview"
                                e.Handled = True
                                ' The arguments are: forward, tab stops only, include nested
                                ' controls, wrap at the end.
                                SelectNextControl(chkPreview, True, True, True, True)
                            Case Else

                        End Select
                    Case Keys.F1
                        e.Handled = True
                        ' Marking the key handled first keeps F1 from being processed further
                        ' while the search runs.
                        Call btnSearch_Click(Nothing, Nothing)
                End Select
            End If
        End If

    End Sub

End Class
