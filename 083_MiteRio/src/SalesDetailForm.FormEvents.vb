' Sets up and tears down the sales detail form. The constructor restores window placement and the
' preview flag from the program's ini file and prepares the grid, permissions, combos, condition
' names, size boxes and a default date range. Load registers the running program and switches to
' Init mode, and F1 starts a search. FormClosing disposes the data set, writes the usage and
' operation logs and saved column widths, then writes back the same ini keys the constructor
' reads. Errors in the constructor and in Load are gathered into one message string that Finally
' shows.
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports System.Text

Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001

    Private m_cellList As New List(Of CellDefinitions.CellDef)
    ''' <summary>
    ''' New KeiStruct(4) allocates five elements, indices 0 through 4.
    ''' </summary>
    Private _subtotalGroups As KeiStruct() = New KeiStruct(4) {}
    Private m_prtJoken As New StringBuilder
    ''' <summary>
    ''' m_preKey and m_curKey each hold four slots, all starting as empty strings.
    ''' </summary>
    Private m_preKey() As String = {"", "", "", ""}
    Private m_curKey() As String = {"", "", "", ""}
    ''' <summary>
    ''' Only the first of the four names is preset; the other three start empty.
    ''' </summary>
    Private m_keyNm() As String = {gstrKaiRyk, "", "", ""}

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Dim grCd As String
        Dim buf As String

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        grCd = ""
        buf = ""

        Try
            ''ウィンドウタイトル
            Me.Text = lblFrmTitle.Text

            ' ''処理中パネル
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '==================
            '=== 前準備    ====
            '==================

            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", buf) = 0 And buf <> "" Then
                ' CStr of the enum gives its number, so Maximized matches "2", which is what
                ' FormClosing writes through CInt.
                If buf = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf buf = CStr(FormWindowState.Minimized) Then
                Else
                    '画面の大きさを反映
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", buf) = 0 And buf <> "" Then
                        ' A non-numeric stored value makes CInt throw, and Catch turns that into
                        ' the error message.
                        Me.Width = CInt(buf)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", buf) = 0 And buf <> "" Then
                        Me.Height = CInt(buf)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", buf) = 0 And buf <> "" Then
                        Me.Top = CInt(buf)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", buf) = 0 And buf <> "" Then
                        Me.Left = CInt(buf)
                    End If
                End If
            End If
            ' The box is unchecked only for an explicit "0". A missing key or a failed read leaves
            ' preview on.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", buf) = 0 And buf = "0" Then
                Me.chkPreview.Checked = False
            Else
                Me.chkPreview.Checked = True
            End If

            ' For example, with program id X and name Y this gives FkHb_ListFmtX_Y.xlsx.
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"


            ' In WinForms, docking runs from the back of the z-order. Sending pnl1, then pnlFoot,
            ' then pnlTitle to the back lays out the title and footer first. The Fill controls
            ' then take the space that is left.
            Me.pnl1.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            Me.spdMain.Visible = False
            Me.spdMain.Dock = DockStyle.Fill
            ' On failure the constructor leaves with grCd still empty, so Finally shows nothing.
            If SetSpdDefine() <> 0 Then Exit Sub

            ''権限取得
            If FK01_GetKengen(C_URIINP_PGID, gstrInpMan, m_nKyokaKbn_UriInp, grCd) <> 0 Then
                Exit Sub
            End If

            Com05_PathBuild(gstrExeDirNm, C_URIINP_EXENAME, m_exePath_UriInp)

            'コンボ初期化
            CellDefinitions.SetSortCombo(cboKey1, cboKey2, cboKey3)
            FK04.FK04_SetCombo_Jigyou(True, grCd, BusinessUnitCombo)

            ' Eight condition names are added. Index 0 is the default passed to ReadZenkaiNm.
            m_defaultJoken.Clear()
            m_defaultJoken.Add("得意先別売上明細表")
            m_defaultJoken.Add("商品別売上明細表")
            m_defaultJoken.Add("担当者別売上明細表")
            m_defaultJoken.Add("得意先別売上明細表　(２行形式)")
            m_defaultJoken.Add("商品別売上明細表　(２行形式)")
            m_defaultJoken.Add("担当者別売上明細表(２行形式)")
            m_defaultJoken.Add("売上合計表")
            m_defaultJoken.Add("売上合計表(消費税集計)")
            ' buf is cleared so the condition name read next does not start with the leftover
            ' Preview value.
            buf = ""
            If FK12_Joken.ReadZenkaiNm(buf, m_defaultJoken(0), grCd) < 0 Then
                Exit Sub
            End If

            ' Both size boxes get the same setup: a range of 0 to 999999.99, starting empty.
            With txtSunpou1
                .orgMaxValue = 999999.99D
                .orgMinValue = 0.0D
                .SetDisplayFields(2, ",")
                .SetInputFields(6, 2, "")
                .AllowDeleteToNull = True
                .Text = ""
            End With
            With txtSunpou2
                .orgMaxValue = 999999.99D
                .orgMinValue = 0.0D
                .SetDisplayFields(2, ",")
                .SetInputFields(6, 2, "")
                .AllowDeleteToNull = True
                .Text = ""
            End With

            ' This runs only after the size boxes are configured.
            Call Me.JokenSelectChanged(buf)

            '初期表示データの設定
            txtDenYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            txtDenYmdTo.Text = Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")
            ChgDateFromBox.Text = ""
            ChgDateToBox.Text = ""

            txtTokskCd.Text = ""
            txtTokskCd.CdCheck()
            txtHinCdFr.Text = ""
            txtHinCdFr.CdCheck()

        Catch ex As Exception
            ''エラー
            Dim stkf As StackFrame = New StackTrace().GetFrame(0)
            ' The error text goes into grCd so that Finally's non-empty check shows it and aborts
            ' the dialog.
            grCd = ex.Message & vbCrLf & vbCrLf & stkf.GetMethod().ReflectedType.ToString & vbCrLf & stkf.GetMethod.Name
        Finally

            If grCd <> "" Then
                MessageBox.Show(grCd, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォーム起動時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LU01_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strMsg As String

        strMsg = ""

        Try

            'プロセス管理情報更新
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg) < 0 Then
                Exit Sub
            End If

            'アシスト対応用のアクセサブルネームをくっつけていく
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            'コントロール初期化
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            ''エラー
            Dim stkf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkf.GetMethod().ReflectedType.ToString & vbCrLf & stkf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームクローズ処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SalesDetailForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim msg As String

        msg = ""

        Try

            'データセットの破棄
            If Not _dataSet Is Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If

        Catch ex As Exception
            'キャッチした例外は何もしない
        End Try

        '運用情報書き込み
        FK01_WriteUnyoInfo("LU01", gstrInpMan, "ZenkaiJokenNm", cboJoken.SelectedItem.Text, msg, True, True, "", "", "", "")

        '操作ログ書き込み
        FK01_WriteOpeLog("終了", "")

        'グリッド幅を保存()
        If spdMain.Visible = True Then
            SaveColumnWidth()
        End If

        '終了
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        ' The constructor treats any value except "0" as checked, so both outcomes are written
        ' explicitly.
        If Me.chkPreview.Checked Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

    End Sub

    ''' <summary>
    ''' キー操作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LU01_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' When a custom control's drop-down is open, the key is left to that control.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled = True Then
            Select Case e.KeyCode
                Case Keys.F1
                    ' Handled stops further processing of F1. The search handler is called with
                    ' Nothing for both arguments.
                    e.Handled = True
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

End Class
