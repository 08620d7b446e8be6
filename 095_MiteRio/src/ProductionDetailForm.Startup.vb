' Builds the production detail form and runs its start-up steps. The constructor restores window
' state, size, position and the preview setting from the program's INI file, then prepares the
' grid, the permission level, the sort and office combos, the fixed list of report condition names
' and a default date range. Load runs after the constructor: it registers the active program, sets
' shortcut keys and enters Init mode. Both stages collect any error into a message string that a
' Finally block shows; a constructor failure sets DialogResult to Abort, while a Load failure
' switches to InitErr mode.
Imports System.Runtime.InteropServices
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class ProductionDetailForm
    Inherits FRM_COM01_001

#Region "定数、変数"

    '' 売上入力・起動PG情報

    Private m_cellList As New List(Of CellDefinitions.CellDef)

    ''' <summary>
    ''' The array bound is 4, so it holds five KeiStruct entries, indexes 0 to 4.
    ''' </summary>
    Private _groupTotals(4) As KeiStruct

    Private m_prtJoken As New System.Text.StringBuilder

    ''' <summary>
    ''' The previous-key, current-key and key-name arrays run in parallel with four entries each;
    ''' only the first key name starts filled, from FK01.gstrKaiRyk.
    ''' </summary>
    Private m_preKey() As String = {"", "", "", ""}
    Private m_curKey() As String = {"", "", "", ""}
    Private m_keyNm() As String = {FK01.gstrKaiRyk, "", "", ""}

#End Region

#Region "初期処理（開始、終了処理）"

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strInitMsg As String = ""
        Dim strRet As String = ""

        Try
            Me.Text = Me.lblFrmTitle.Text
            ' データベースのオープンや使用可能なPGの取得等の初期処理
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '自身の最大化を制御
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strRet) = 0 And strRet <> "" Then
                ' CStr of an enum gives its numeric text, so a stored "2" maximizes the form. A
                ' stored "1" (minimized) keeps the default size. Any other value, such as "0",
                ' restores the saved width, height, top and left.
                If strRet = CStr(Windows.Forms.FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strRet <> CStr(Windows.Forms.FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strRet) = 0 And strRet <> "" Then
                        ' A non-numeric INI value makes CInt throw; the Catch turns that into the
                        ' start-up message and the form aborts.
                        Me.Width = CInt(strRet)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strRet) = 0 And strRet <> "" Then
                        Me.Height = CInt(strRet)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strRet) = 0 And strRet <> "" Then
                        Me.Top = CInt(strRet)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strRet) = 0 And strRet <> "" Then
                        Me.Left = CInt(strRet)
                    End If
                End If
            End If

            ' 帳票プレビュー
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strRet) = 0 And strRet = "0" Then
                Me.chkPreview.Checked = False
            Else
                Me.chkPreview.Checked = True
            End If

            ' Joins program ID and name, e.g. ID "A" and name "B" give "FkHb_ListFmtA_B.xlsx".
            MDL_LZ61_Main.m_ExcelTemplateNm = "FkHb_ListFmt" + FK01.gstrPgID + "_" + FK01.gstrPgNm + ".xlsx"

            ' WinForms docks controls from the back of the z-order first, so this order sets which
            ' panel claims its edge before the fill panel takes the rest.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill


            ' Leaving early skips all later set-up; the Finally block still runs but shows a
            ' message only if strInitMsg was filled.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' 制御権限チェック／終了処理
            If FK01.FK01_GetKengen(C_URIINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_UriInp, strInitMsg) <> 0 Then
                Exit Sub
            End If

            ' 実行ファイルパス名取得
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_URIINP_EXENAME, m_exePath_UriInp)

            ' ソートコンボにキー用項目をセット
            Call CellDefinitions.SetSortCombo(cboKey1, cboKey2, cboKey3)

            ' 事業所コンボ設定
            Call FK04.FK04_SetCombo_Jigyou(True, strInitMsg, cboJigyou)

            ' Order matters: entry 0 is passed below as the default when reading the previously
            ' used condition name.
            MDL_LZ61_Main.m_defaultJoken.Clear()
            MDL_LZ61_Main.m_defaultJoken.Add("伝票No別明細表（４行形式）")
            MDL_LZ61_Main.m_defaultJoken.Add("伝票別構成品明細表（２行形式）")
            MDL_LZ61_Main.m_defaultJoken.Add("伝票別材料明細表（３行形式）")
            MDL_LZ61_Main.m_defaultJoken.Add("完成品明細表")
            MDL_LZ61_Main.m_defaultJoken.Add("完成品合計表")
            MDL_LZ61_Main.m_defaultJoken.Add("構成品合計表")
            MDL_LZ61_Main.m_defaultJoken.Add("材料合計表")
            MDL_LZ61_Main.m_defaultJoken.Add("入庫合計表")

            Dim strNm As String = ""
            ' Only a negative return stops start-up; zero and positive results go on to apply the
            ' name read.
            If FK12_Joken.ReadZenkaiNm(strNm, MDL_LZ61_Main.m_defaultJoken(0), strInitMsg) < 0 Then
                Exit Sub
            End If
            Call JokenSelectChanged(strNm)

            ' The invariant culture keeps the "yyyyMM" digits Gregorian whatever the user's
            ' locale, so appending "01" gives the first day of the current month.
            txtDenYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) + "01" '今月１日
            txtDenYmdTo.Text = Com06.Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) + "99") '今月末
            txtYoteiYmdFr.Text = ""
            txtYoteiYmdTo.Text = ""
            txtStartYmdFr.Text = ""
            txtStartYmdTo.Text = ""
            txtFinishFr.Text = ""
            txtFinishTo.Text = ""
            txtKanseihinCd.Text = ""
            txtKanseihinCd.CdCheck()

        Catch ex As Exception
            ' エラー表示
            strInitMsg = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New StackFrame(0).GetMethod.Name
        Finally
            ' This also runs after each early Exit Sub.
            If strInitMsg <> "" Then
                MessageBox.Show(strInitMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub FRM_LZ61_001_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Dim strInitMsg As String = ""

        Try

            ' 自画面とアクティブ情報更新
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strInitMsg) < 0 Then
                Exit Sub
            End If

            ' ファンクションキー設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            ' エラー表示
            strInitMsg = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New StackFrame(0).GetMethod.Name
        Finally
            If strInitMsg <> "" Then
                MessageBox.Show(strInitMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' InitErr mode replaces the Init mode set above when registration, shortcut setup
                ' or mode change fails.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

#End Region

End Class
