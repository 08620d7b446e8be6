' Sets up a report screen in its constructor, restores its state on open and saves it on close,
' using the same per-form ini section (Me.Name) for both. The constructor reads window placement
' and the preview choice, resets and reloads the search conditions, defines the grid, reads four
' permission levels and fills default inputs. Load then registers the running program and
' shortcuts and switches to the Init mode. FormClosing writes back exactly the keys the
' constructor reads. KeyDown maps F1 to the search button and lets Enter on the preview checkbox
' move focus.
Partial Public Class FRM_LU51_001
    Inherits FRM_COM01_001

#Region "定数定義 ---------------------------------------------------------"
    '権限設定に使用

    Private m_prtJoken As New System.Text.StringBuilder '帳票条件

#End Region

    Public Sub New()

        InitializeComponent()

        ' Any step may fill strErrMsg; even after an Exit Sub inside Try, the Finally block runs,
        ' shows it and sets DialogResult to Abort.
        Dim strErrMsg As String = ""
        Dim strValue As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill
            InitChildCtrlAllowDrop(New Control() {Panel1})

            '画面サイズ・位置の復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = 0 And strValue <> "" Then
                ' The value is saved by FormClosing as CStr(CInt(WindowState)), so a maximized
                ' form stored as "2" compares equal here and its size keys are skipped; a
                ' minimized one restores nothing and opens at the designer size.
                If strValue = CStr(FormWindowState.Maximized) Then
                    WindowState = FormWindowState.Maximized
                ElseIf strValue <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = 0 And strValue <> "" Then
                        ' A non-numeric saved value makes CInt throw, which the Catch turns into
                        ' the abort message.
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

            'プレビュー有無
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strValue) = 0 And strValue = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ' The conditions are reset before ReadIni, and cboJigyou is later positioned from
            ' m_Joken.JigyouCd, so that selection reflects what ReadIni leaves in it.
            MDL_LU51_Main.m_Joken.Initialize()
            ReadIni()

            ' Each later SendToBack puts its panel further back, and WinForms lays out back-most
            ' docked controls first, so pnlTitle and pnlFoot are placed before the fill panel.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill
            ' A non-zero result returns before permissions and defaults are set.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            '権限取得
            If FK01.FK01_GetKengen(C_JYU_PGID, FK01.gstrInpMan, m_nKyokaKbn_Jyu, strErrMsg) <> 0 Then
                Exit Sub
            End If
            If FK01.FK01_GetKengen(C_URI_PGID, FK01.gstrInpMan, m_nKyokaKbn_Uri, strErrMsg) <> 0 Then
                Exit Sub
            End If
            If FK01.FK01_GetKengen(C_SIR_PGID, FK01.gstrInpMan, m_nKyokaKbn_Sir, strErrMsg) <> 0 Then
                Exit Sub
            End If
            If FK01.FK01_GetKengen(C_NSK_PGID, FK01.gstrInpMan, m_nKyokaKbn_Nsk, strErrMsg) <> 0 Then
                Exit Sub
            End If

            '初期値設定
            radJyuNoGokei.Checked = True
            txtJyuNoFr.Text = ""
            txtJyuNoTo.Text = ""
            ' InvariantInfo keeps the yyyyMM digits Gregorian whatever the user's culture; the
            ' result is the first day of the current month in yyyyMMdd form.
            txtJyuYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            txtJyuYmdTo.Text = Com06.Com06_99toDD(txtJyuYmdFr.Text.Substring(0, 6) & "99")
            txtTokskCd.Text = ""
            txtTokskCd.CdCheck()
            txtHinCd.Text = ""
            txtHinCd.CdCheck()

            FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
            ' Must follow FK04_SetCombo_Jigyou, since the index is looked up in the freshly filled
            ' list.
            FK04.FK04_GetComboSelectIndex(CObj(cboJigyou), MDL_LU51_Main.m_Joken.JigyouCd, True, 0, 0)

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub FRM_LU51_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""

        Try
            ' A negative result skips shortcut and mode setup; the Finally block then switches to
            ' InitErr if a message was set.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                Exit Sub
            End If

            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    Private Sub FRM_LU51_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When the form is minimized its size is still written, but the constructor ignores it on
        ' the next open.
        FK01.FK01_WriteOpeLog("終了", "")

        '画面サイズ・位置の保存
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(WindowState)))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        'プレビュー有無の保存
        If chkPreview.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        WriteIni()
    End Sub

    Private Sub FRM_LU51_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Skipped while a custom control's dropdown is open, so Enter and F1 reach that dropdown
        ' instead.
        If Not CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) AndAlso Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.Return
                    Select Case Me.ActiveControl.Name
                        Case "chkPreview"
                            e.Handled = True
                            ' Moves forward through tab stops, including nested controls, wrapping
                            ' to the first control at the end.
                            Me.SelectNextControl(chkPreview, True, True, True, True)
                    End Select
                Case Keys.F1
                    e.Handled = True
                    ' Runs the same search as the button, passing Nothing for sender and
                    ' arguments.
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

End Class
