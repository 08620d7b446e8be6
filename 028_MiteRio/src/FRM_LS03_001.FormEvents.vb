' Builds the purchase-detail listing form and keeps its window layout and settings between runs.
' The constructor restores window geometry and the preview flag from the ini section named after
' the form. It then sets up the grid, the permission, the combos, the default condition names and
' the numeric boxes, and applies the previously chosen condition. Load registers the active
' program and enters Init mode. Closing disposes the dataset, records the chosen condition and
' writes back the same ini keys the constructor reads. F1 runs the search while no custom dropdown
' is open.
Partial Public Class FRM_LS03_001
    Inherits MiteRio.FRM_COM01_001

    Private m_cellList As New List(Of MDL_LS03_001.CellDef)
    ''' <summary>
    ''' New KeiStruct(4) {} allocates five elements, indices 0 through 4.
    ''' </summary>
    Private m_grpKei() As KeiStruct = New KeiStruct(4) {}
    Private m_prtJoken As New System.Text.StringBuilder
    Private m_preKey() As String = {"", "", "", ""}
    Private m_curKey() As String = {"", "", "", ""}
    ''' <summary>
    ''' The three arrays hold four slots each; only the first name slot has a value at start.
    ''' </summary>
    Private m_keyNm() As String = {FK01.gstrKaiRyk, "", "", ""}

    ''' <summary>
    ''' コンストラクター
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim strMsg As String = ""
        Dim strValue As String = ""
        Try
            'フォーム起動に係る初期設定
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            'IniファイルよりWindowState、Height、Width、Top、Leftを取得し設定する
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = 0 And strValue <> "" Then
                ' The ini value is compared with the enum's numeric text, so "2" maximizes. "1"
                ' (Minimized) skips geometry entirely, and any other value restores each of the
                ' four sizes whose key reads back non-empty. A non-numeric value makes CInt throw,
                ' which reaches the Catch.
                If strValue = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                     '最小化の場合は処理を行わない
                ElseIf strValue <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = 0 And strValue <> "" Then
                        Me.Width = CInt(strValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strValue) = 0 And strValue <> "" Then
                        Me.Height = CInt(strValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strValue) = 0 And strValue <> "" Then
                        Me.Top = CInt(strValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strValue) = 0 And strValue <> "" Then
                        Me.Left = CInt(strValue)
                    End If
                End If
            End If

            'Iniファイルよりプレビューフラグを取得
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strValue) = 0 And strValue = "0" Then
                ' Preview is unchecked only when the key reads successfully and equals exactly
                ' "0"; a missing key or any other value leaves it checked.
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            'Excel雛形ファイル名の設定
            MDL_LS03_Main.m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            '最後にコントロールのZオーダーを調整
            pnl1.SendToBack()
            ' Docked controls lay out in reverse Z-order, so the panel sent to back last
            ' (pnlTitle) docks first and the Fill-docked controls take the remaining space.
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            'メイン画面表示の場合
            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill
            ' A non-zero result stops construction here, and a message appears only if strMsg was
            ' set.
            If SetSpdDefine() <> 0 Then Exit Sub


            ' Stores the permission level in m_nKyokaKbn_SirInp; on failure any text put in strMsg
            ' is shown by Finally, and the form is aborted.
            If FK01.FK01_GetKengen(C_SIRINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_SirInp, strMsg) <> 0 Then
                Exit Sub
            End If

            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_SIRINP_EXENAME, m_exePath_SirInp)

            MDL_LS03_001.SetSortCombo(cboKey1, cboKey2, cboKey3)
            FK04.FK04_SetCombo_Jigyou(True, strMsg, cboJigyou)

            'デフォルトのWhere句ドロップダウンリストを設定
            MDL_LS03_Main.m_defaultJoken.Clear()
            ' The shared list is cleared first, so building the form again does not duplicate the
            ' eight names; its first entry is the fallback in the next read.
            MDL_LS03_Main.m_defaultJoken.Add("仕入先別仕入明細表(１行形式)")
            MDL_LS03_Main.m_defaultJoken.Add("商品別仕入明細表　(１行形式)")
            MDL_LS03_Main.m_defaultJoken.Add("担当者別仕入明細表(１行形式)")
            MDL_LS03_Main.m_defaultJoken.Add("仕入先別仕入明細表(２行形式)")
            MDL_LS03_Main.m_defaultJoken.Add("商品別仕入明細表　(２行形式)")
            MDL_LS03_Main.m_defaultJoken.Add("担当者別仕入明細表(２行形式)")
            MDL_LS03_Main.m_defaultJoken.Add("仕入合計表")
            MDL_LS03_Main.m_defaultJoken.Add("仕入合計表(消費税集計)")

            ' A negative result abandons setup; otherwise strZenkaiNm holds the condition applied
            ' by JokenSelectChanged below.
            Dim strZenkaiNm As String = ""
            '前回選択した内容を反映
            If FK12_Joken.ReadZenkaiNm(strZenkaiNm, MDL_LS03_Main.m_defaultJoken(0), strMsg) < 0 Then Exit Sub

            With txtSunpou1
                ' Both size boxes accept 0 through 999999.99 and may be left empty.
                .orgMaxValue = 999999.99D
                .orgMinValue = 0D
                .SetDisplayFields(2, ",")
                .SetInputFields(6, 2)
                .AllowDeleteToNull = True
                .Text = ""
            End With
            With txtSunpou2
                .orgMaxValue = 999999.99D
                .orgMinValue = 0D
                .SetDisplayFields(2, ",")
                .SetInputFields(6, 2)
                .AllowDeleteToNull = True
                .Text = ""
            End With
            ''初期化処理
            JokenSelectChanged(strZenkaiNm)

            '条件の初期値は当月
            txtDenYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            ' From is day 01 of the current month; To passes the same month with day "99" to
            ' Com06_99toDD. InvariantInfo keeps the digits Gregorian whatever the user's culture.
            txtDenYmdTo.Text = Com06.Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")

            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""
            txtSirskCd.Text = ""
            txtSirskCd.CdCheck()
            txtHinCdFr.Text = ""
            txtHinCdFr.CdCheck()


        Catch ex As Exception

            'エラー時処理
            ' スタックトレース
            Dim st As StackTrace = New StackTrace()
            ' スタックフレーム
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 of a new StackTrace is this method, so the message ends with the class and
            ' method names.
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller construction failed, since a constructor cannot return a
                ' status.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームのロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FRM_LS03_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""
        Try

            '-----------------------------------------------------------
            '処理中の画面をFK01ワークテーブルに設定する
            '-----------------------------------------------------------
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsg) < 0 Then
                ' Leaves before shortcuts and mode are set; Finally shows any message and switches
                ' to InitErr.
                Exit Sub
            End If
            'ショートカットキーの定義
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' Runs only after registration and shortcuts succeed.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception

            'エラー時処理
            ' スタックトレース
            Dim st As StackTrace = New StackTrace()
            ' スタックフレーム
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Any message from the steps above puts the form into its error mode instead of
                ' Init.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームの終了処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FRM_LS03_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim strMsg As String = ""
        Try
            ' Disposal errors are swallowed so the settings below are still saved.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
        Catch ex As Exception
        End Try

        ' Records the selected condition name, which the constructor reads back through
        ' ReadZenkaiNm on the next start.
        FK01.FK01_WriteUnyoInfo("LS03", FK01.gstrInpMan, "ZenkaiJokenNm", cboJoken.SelectedItem.Text, strMsg)
        FK01.FK01_WriteOpeLog("終了")

        'IniファイルへWindowState、Height、Width、Top、Leftを記録する
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        ' Geometry is saved even when maximized or minimized; the constructor ignores it in those
        ' states.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CInt(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CInt(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CInt(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CInt(Me.Left))

        'プレビューフラグ
        If chkPreview.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

    End Sub

    Private Sub FRM_LS03_001_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While a custom control's list is open, keys are left to that control; a disabled form
        ' ignores F1.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False Then
            If Me.Enabled = False Then Exit Sub
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True
                    ' The search handler is called with Nothing for both arguments, so it must not
                    ' depend on them.
                    btnSearch_Click(Nothing, Nothing)
                    Exit Select
            End Select
        End If
    End Sub
End Class
