' Sets up and runs a query form: the constructor restores the saved window placement, loads
' process settings, defines the spread, checks the user's permission for six related programs and
' builds each one's executable path, then fills the voucher combo and clears the search fields.
' Load registers the form as an active program, binds shortcuts and switches to the initial mode.
' FormClosing saves the placement and the process settings for the next start. KeyDown routes F1
' and F2 to the search and sheet-delete handlers.
Imports System.Text

Imports AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors

Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class FRM_LZ15_001
    Inherits FRM_COM01_001

#Region "モジュール定数"

    ''-------------------------------------------------------------------------------
    '' 他プログラム呼び出し用定数
    ''-------------------------------------------------------------------------------

    ''売上

    ''仕入

    ''入出庫

    ''生産

    ''切断

    ''加工

#End Region

#Region "モジュール変数"

    '' EXCELに渡す条件
    Dim m_prtJoken As StringBuilder = New StringBuilder
#End Region

#Region "Property"
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Any failure here, whether a returned error or an exception, ends in the Finally block, which
    ''' shows strMsg and sets DialogResult to Abort.
    ''' </summary>
    Public Sub New()
        '' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim strMsg As String = ""         '' エラーメッセージ
        Dim strSysDate As String = ""         '' システム日付

        ' An Exit Sub inside this Try still runs the Finally block, so a message set by a failed
        ' check is shown before the constructor returns.
        Try
            Me.Text = lblFrmTitle.Text

            '' パネルの表示/非表示設定
            pnl1.Visible = False

            ''フォームの最大/最小指定がなかった時のデフォルト表示
            pnl1.Dock = DockStyle.Fill

            ''ツリー非表示
            lblTreeviewInfo.Visible = False

            '' フォームの場所とサイズの復元（最大化・最小化を含む）
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strSysDate) = 0 And strSysDate <> "" Then
                ' The state is saved as CStr of the enum, so "2" (Maximized) maximizes the form.
                ' "1" (Minimized) skips the size and position restore and keeps the designer
                ' defaults. "0" (Normal) restores all four values, and CInt throws on a
                ' non-numeric entry, which the Catch reports.
                If strSysDate = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strSysDate <> CStr(FormWindowState.Minimized) Then
                    ' Each value is applied only when the read returns 0 and the text is
                    ' non-empty, so a missing key leaves that one dimension unchanged.
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strSysDate) = 0) And (strSysDate <> "") Then
                        Me.Width = CInt(strSysDate)
                    End If
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strSysDate) = 0) And (strSysDate <> "") Then
                        Me.Height = CInt(strSysDate)
                    End If
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strSysDate) = 0) And (strSysDate <> "") Then
                        Me.Top = CInt(strSysDate)
                    End If
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strSysDate) = 0) And (strSysDate <> "") Then
                        Me.Left = CInt(strSysDate)
                    End If
                End If
            End If

            ''EXCEL帳票フォーマットファイル名
            m_ExcelTemplateNm = "SeldaFen_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ''工程情報初期設定ファイル(SeldaFen_SyList.ini) READ
            ReadIni()

            ' After these three calls pnlTitle is back-most, then pnlFoot, then pnl1. WinForms
            ' docks back-most controls first, so pnl1 with Dock Fill takes only the space the
            ' other panels leave.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            spdMain.Visible = False

            pnlTree.Visible = False

            '' スプレッド項目定義
            If SetSpdDefine() <> 0 Then
                ' Returns without setting strMsg, so the Finally block shows nothing and
                ' DialogResult stays unchanged.
                Exit Sub
            End If

            ''---権限チェック
            '' 売上
            If FK01.FK01_GetKengen(C_URI_PGID, FK01.gstrInpMan, m_nKyokaKbn_Uri, strMsg) <> 0 Then
                ' The six checks run in a fixed order, and a non-zero return stops at the first
                ' failure. The later programs then get neither a permission value nor an
                ' executable path.
                Exit Sub
            End If
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_URI_EXENAME, m_exePath_Uri)


            '' 仕入
            If FK01.FK01_GetKengen(C_SIR_PGID, FK01.gstrInpMan, m_nKyokaKbn_Sir, strMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_SIR_EXENAME, m_exePath_Sir)

            ''　入出庫
            If FK01.FK01_GetKengen(C_NSK_PGID, FK01.gstrInpMan, m_nKyokaKbn_Nsk, strMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_NSK_EXENAME, m_exePath_Nsk)

            ''　生産
            If FK01.FK01_GetKengen(C_PRD_PGID, FK01.gstrInpMan, m_nKyokaKbn_Prd, strMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_PRD_EXENAME, m_exePath_Prd)

            ''　切断
            If FK01.FK01_GetKengen(C_CUT_PGID, FK01.gstrInpMan, m_nKyokaKbn_Cut, strMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_CUT_EXENAME, m_exePath_Cut)

            ''　加工
            If FK01.FK01_GetKengen(C_MAC_PGID, FK01.gstrInpMan, m_nKyokaKbn_Mac, strMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_MAC_EXENAME, m_exePath_Mac)

            '' 伝票コンボの作成
            cboDenpyo.Items.Clear()

            ' The blank first entry with an empty value lets the combo start with no voucher type
            ' chosen; the other entries pair a display text with a one-character code.
            cboDenpyo.AddList(" ", "")
            cboDenpyo.AddList("売上", "5")
            cboDenpyo.AddList("仕入", "1")
            cboDenpyo.AddList("入出庫", "7")
            cboDenpyo.AddList("生産", "A")
            cboDenpyo.AddList("切断", "D")
            cboDenpyo.AddList("加工", "K")

            '' 遡るが「前」を優先
            radTrace_F.Checked = True

            '' 製品の初期化 
            txtHinCd.Text = ""

            ''倉庫の初期化
            lblSoukoNm.Text = ""
            txtSoukoCd.Text = ""
            lblSoukoNm.Text = ""

            '' 期間/日付（仕入日）
            lblTitle_Kikan.Text = "仕入日"
            txtKikanFr.Text = ""
            txtKikanTo.Text = ""

            '' ロットNo
            txtLotNo.Text = ""

            '' 取引先
            lblTitle_Torihiki.Text = "仕入先"
            ' The label text, the target master type Sirsk and the 仕入日 period title are set
            ' together so that the defaults all match the 仕入 setting.
            txtTorihikiCd.Text = ""
            txtTorihikiCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
            ''取引先名の初期化
            lblTorihikiRm.Text = ""

        Catch ex As Exception
            ' The StackTrace is created in the Catch block, so frame 0 is this method rather than
            ' the point where the exception arose; the message names this constructor.
            Dim strTrc As New StackTrace
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     strTrc.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     strTrc.GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub
#End Region

#Region "フォーム イベント"

    ''' <summary>
    ''' Form.Load
    ''' 処理概要：初期処理実行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FRM_LZ15_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A non-empty strMsg at the end makes the Finally block show it and switch to
        ' MyMode.InitErr instead of leaving the normal initial mode.
        Dim strMsg As String = ""         '' エラーメッセージ

        Try
            '' 更新可能なアクティブプログラム一覧に追加
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsg) < 0 Then
                ' Only a negative return stops here, unlike the constructor's non-zero checks; the
                ' exit also skips the shortcut binding and SubChangeMode(MyMode.Init).
                Exit Sub
            End If

            '' ショートカットキー設定
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            '' 初期状態に設定
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim strTrc As New StackTrace
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     strTrc.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     strTrc.GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Form_Closing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FRM_LZ15_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' When the form closes minimized, Width, Height, Top and Left hold the minimized values,
        ' but the constructor skips the size restore for the minimized state, so those values are
        ' stored and never applied.
        FK01.FK01_WriteOpeLog("終了", "")


        '' 最大化・最小化・通常を含めて位置とサイズの記録
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        ''工程情報初期設定ファイル(SeldaFen_SyList.ini) WRITE
        WriteIni()


    End Sub

    ''' <summary>
    ''' Form_KeyDown
    ''' 処理概要：ショートカットキー処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FRM_LZ15_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' While a custom control's dropdown is open, the keys are left to that dropdown.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            Exit Sub
        End If

        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.F1        '' 検索
                ' Handled is set before the call so the key does not pass on to the active
                ' control; the handlers are called with Nothing for sender and e, so they must not
                ' rely on either argument.
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
            Case Keys.F2        '' セル削除
                e.Handled = True
                btnspdSheetDel_Click(Nothing, Nothing)
        End Select
    End Sub

#End Region


End Class
