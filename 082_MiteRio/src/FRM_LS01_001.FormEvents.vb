' Runs the lifecycle of a list screen whose messages are captioned 発注明細表. The constructor restores
' window geometry and the preview flag from this program's ini file, then prepares the spread
' grid, the permission level, the sort and office combos, eight fixed condition names and a
' default slip-date range. Load registers the active program and enters Init mode. FormClosing
' writes the last condition, column widths, geometry and preview flag back, so the next
' constructor can read the ini values. In the constructor and Load, a failure puts text in sMsg,
' and the Finally block shows it.
Partial Public Class FRM_LS01_001
    Inherits FRM_COM01_001

#Region "Windows フォーム デザイナで生成されたコード "

#End Region

    ''' <summary>
    ''' Joined with FK01.gstrExeDirNm in the constructor to build m_exePath_HtuInp.
    ''' </summary>
    Private Const C_HTUINP_EXENAME As String = "FkHb_D21.exe"

    Private m_cellList As List(Of MDL_LS01_001.CellDef) = New List(Of MDL_LS01_001.CellDef)
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds five KeiStruct slots, indexes 0 to 4.
    ''' </summary>
    Private m_grpKei(4) As KeiStruct

    Private m_prtJoken As Text.StringBuilder = New Text.StringBuilder
    ''' <summary>
    ''' Each of these three arrays has four slots, index 0 through 3; only slot 0 of m_keyNm starts
    ''' non-empty.
    ''' </summary>
    Private m_preKey() As String = {"", "", "", ""}
    Private m_curKey() As String = {"", "", "", ""}
    Private m_keyNm() As String = {FK01.gstrKaiRyk, "", "", ""}

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()

        ' sMsg acts as the error flag. Finally shows any text in it and sets DialogResult to
        ' Abort, including after an early Exit Sub.
        Dim sMsg As String = ""
        Dim sGetIniVal As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            Call Me.pnl1.Hide()  'クライアントエリア

            Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill

            'ini情報(画面位置、サイズ)の取得
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", sGetIniVal) = 0) And (sGetIniVal <> "") Then

                ' WindowState is compared as the enum's numeric text. Maximized restores only the
                ' state. Minimized skips the geometry, so the form never opens minimized. Any
                ' other value applies each size or position key that reads back non-empty.
                If sGetIniVal = CStr(System.Windows.Forms.FormWindowState.Maximized) Then
                    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

                ElseIf sGetIniVal <> CStr(System.Windows.Forms.FormWindowState.Minimized) Then
                    If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", sGetIniVal) = 0) And (sGetIniVal <> "") Then
                        ' CInt throws on non-numeric ini text; the Catch turns that into the abort
                        ' message.
                        Me.Width = CInt(sGetIniVal)
                    End If

                    If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", sGetIniVal) = 0) And (sGetIniVal <> "") Then
                        Me.Height = CInt(sGetIniVal)
                    End If

                    If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", sGetIniVal) = 0) And (sGetIniVal <> "") Then
                        Me.Top = CInt(sGetIniVal)
                    End If

                    If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", sGetIniVal) = 0) And (sGetIniVal <> "") Then
                        Me.Left = CInt(sGetIniVal)
                    End If
                End If
            End If

            'ini情報(印刷プレビュー)の取得
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", sGetIniVal) = 0) And (sGetIniVal = "0") Then
                ' Only an exact "0" turns preview off; a missing key or any other value leaves it
                ' on.
                Me.chkPreview.Checked = False
            Else
                Me.chkPreview.Checked = True
            End If

            ' For example, a program ID of X and a name of Y give the template name
            ' FkHb_ListFmtX_Y.xlsx.
            MDL_LS01_Main.m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ' WinForms docks controls from the back of the z-order forward. After these calls
            ' pnlTitle and pnlFoot dock first, and the Fill panel pnl1 takes only the space left
            ' between them.
            Me.pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            Me.spdMain.Visible = False
            Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill

            ' A non-zero result leaves without setting sMsg, so no message is shown.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            '登録区分の取得
            If FK01.FK01_GetKengen(C_HTUINP_PGID, FK01.gstrInpMan, Me.m_nKyokaKbn_HtuInp, sMsg) <> 0 Then
                Exit Sub
            End If

            'パス情報の取得
            Call Com05_PathBuild(FK01.gstrExeDirNm, C_HTUINP_EXENAME, m_exePath_HtuInp)

            'ソートコンボボックスに要素を設定
            Dim combo1 As Ctl_GcColorCombo = cboKey1
            ' The fields are copied to locals and assigned back after the call, so each field ends
            ' up holding whatever its local holds when SetSortCombo returns.
            Dim combo2 As Ctl_GcColorCombo = cboKey2
            Dim combo3 As Ctl_GcColorCombo = cboKey3
            MDL_LS01_001.SetSortCombo(combo1, combo2, combo3)
            cboKey3 = combo3
            cboKey2 = combo2
            cboKey1 = combo1

            '事業所コンボボックスに要素を設定
            Call FK04.FK04_SetCombo_Jigyou(True, sMsg, cboJigyou)

            '条件コンボボックスに要素を設定
            MDL_LS01_Main.m_defaultJoken.Clear()
            ' The order matters: index 0 is the entry passed to ReadZenkaiNm below.
            MDL_LS01_Main.m_defaultJoken.Add("仕入先別発注明細表(１行形式)")
            MDL_LS01_Main.m_defaultJoken.Add("商品別発注明細表　(１行形式)")
            MDL_LS01_Main.m_defaultJoken.Add("担当者別発注明細表(１行形式)")
            MDL_LS01_Main.m_defaultJoken.Add("仕入先別発注明細表(２行形式)")
            MDL_LS01_Main.m_defaultJoken.Add("商品別発注明細表　(２行形式)")
            MDL_LS01_Main.m_defaultJoken.Add("担当者別発注明細表(２行形式)")
            MDL_LS01_Main.m_defaultJoken.Add("発注残明細表")
            MDL_LS01_Main.m_defaultJoken.Add("発注合計表")

            Dim ZenkaiNm As String = ""
            ' A negative result stops construction; sMsg may then carry the reason for the Finally
            ' block.
            If FK12_Joken.ReadZenkaiNm(ZenkaiNm, MDL_LS01_Main.m_defaultJoken(0), sMsg) < 0 Then
                Exit Sub
            End If
            ' The Select that follows reads MDL_LS01_Main.m_curJoken, so this call comes first.
            JokenSelectChanged(ZenkaiNm)

            ' Zan and Sumi map to their own radio buttons; any other state selects radNouhinAll.
            Select Case MDL_LS01_Main.m_curJoken.NouhinState
                Case MDL_LS01_001.enmJokenNouhin.Zan : Me.radNouhinZan.Checked = True
                Case MDL_LS01_001.enmJokenNouhin.Sumi : Me.radNouhinSumi.Checked = True
                Case Else : Me.radNouhinAll.Checked = True
            End Select
            '伝票日
            If FK01.gstrSetlYmd.Substring(6, 2) = "99" Then
                '   value:ログインのセットID月度
                Me.txtDenYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
                ' When characters 7 and 8 of gstrSetlYmd are "99", the range runs from day 01 of
                ' the current month to the same month with day 99 passed through Com06_99toDD.
                Me.txtDenYmdTo.Text = Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")
            Else
                Dim toTempYmd As String = ""
                ' The end date is a closing date from FK01_CalcMonSimYmd, based on the server's
                ' date. The start is one month earlier plus one day, so a closing on day 20 starts
                ' on day 21 of the previous month. A closing on the 31st of the month after
                ' February clamps to February's last day, so the start becomes day 1 of the
                ' closing month.
                FK01.FK01_CalcMonSimYmd(Format(CDate(FK01.gcnnMain.GetSvrTime(False)), "yyyyMMdd"), toTempYmd)
                toTempYmd = Com06_99toDD(toTempYmd)
                Dim toEndYmd As String = toTempYmd
                ' Slashes are added so CDate can parse the text for DateAdd.
                toTempYmd = toTempYmd.Substring(0, 4) & "/" & toTempYmd.Substring(4, 2) & "/" & toTempYmd.Substring(6, 2)
                toTempYmd = Format(DateAdd("m", -1, CDate(toTempYmd)), "yyyy/MM/dd")
                toTempYmd = Format(DateAdd("d", 1, CDate(toTempYmd)), "yyyyMMdd")
                Me.txtDenYmdFr.Text = toTempYmd
                ' The period end shown is the closing date computed above, e.g. 20240420 stays
                ' 20240420 and 20240330 stays 20240330.
                Me.txtDenYmdTo.Text = toEndYmd
            End If

            ' The change-date range starts empty whatever the slip-date branch chose.
            Me.txtChgYmdFr.Text = ""
            Me.txtChgYmdTo.Text = ""

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method.
            Dim stMsg As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim stFrm As System.Diagnostics.StackFrame = stMsg.GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString _
                                            & vbCrLf & stFrm.GetMethod().Name
        Finally
            If sMsg <> "" Then
                Call MessageBox.Show(sMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort

            End If
        End Try
    End Sub

    ''' <summary>
    ''' フォームロード時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LS01_001_Load(ByVal sender As Object, ByVal e As EventArgs) _
        Handles MyBase.Load

        Dim sMsg As String = ""

        Try
            'アクティブ情報を設定
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, sMsg) < 0 Then
                Exit Sub
            End If

            Call CtlDef.SetShortcuts(Me, Me.GcShortcut1)
            ' Init mode is set only after shortcuts are bound; the Finally block may replace it
            ' with InitErr.
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim stMsg As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim stFrm As System.Diagnostics.StackFrame = stMsg.GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString _
                                            & vbCrLf & stFrm.GetMethod().Name
        Finally
            If sMsg <> "" Then
                Call MessageBox.Show(sMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' フォームクロージング時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LS01_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sMsg As String = ""

        Try
            ' Exceptions from Dispose are swallowed so the settings below are still saved.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
        Catch ex As Exception
        End Try

        '終了条件の記録
        FK01.FK01_WriteUnyoInfo("LS01", FK01.gstrInpMan, "ZenkaiJokenNm", cboJoken.SelectedItem.Text, sMsg)

        FK01.FK01_WriteOpeLog("終了")


        ' Column widths are saved only while the grid is shown.
        If Me.spdMain.Visible Then
            SaveColumnWidth()
        End If

        'ini情報の更新(画面位置、サイズ, プレビュー)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        If Me.chkPreview.Checked = True Then
            ' Writes "1" or "0", matching the constructor's check, where only "0" disables
            ' preview.
            Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If


    End Sub

    ''' <summary>
    ''' キーが押されたときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LS01_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' While a custom control's drop-down is open, the form ignores the key.
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then
            Exit Sub
        End If
        If Me.Enabled = False Then Exit Sub
        Select Case e.KeyCode
            Case Keys.F1
                ' Marking the key handled stops further handling of F1; the search handler is then
                ' called with Nothing for both arguments.
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub


End Class
