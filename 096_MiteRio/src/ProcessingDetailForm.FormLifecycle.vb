' Sets up the processing-detail report screen and keeps its window layout and preview choice
' between sessions in an INI file. The constructor restores the saved size, position and preview
' flag, builds the spread definition, and loads a permission and an executable path for a related
' program. It then fills the classification check list, registers eight report condition names,
' applies the previously used condition and sets default search values. Load registers the active
' program and shortcuts and switches to Init mode. FormClosing disposes the dataset and writes
' back the last condition name, a log entry and the layout.
Imports FarPoint.Win.Spread
Imports AdvanceSoftware.VBReport

Partial Public Class ProcessingDetailForm
    Inherits FRM_COM01_001

    'プロジェクトID

    'プロジェクト名

    '一覧データ用DataSet
    Private m_cellList As New List(Of ProcessingReportData.CellDef)

    'キー項目比較用
    Private _groupTotals(4) As KeiStruct

    '印刷条件
    Private m_prtJoken As New System.Text.StringBuilder

    '前回のキー項目名称
    Private m_preKey() As String = {"", "", "", ""}

    '今回のキー項目名称
    Private m_curKey() As String = {"", "", "", ""}

    '項目名称
    Private m_keyNm() As String = {FK01.gstrKaiRyk, "", "", ""}

    Public Sub New()
        InitializeComponent()

        Dim errMsg As String = ""
        Dim iniValue As String = ""

        ' Any exception becomes one message holding its text plus the class and method of stack
        ' frame 0. Finally shows that message and sets DialogResult to Abort, so the caller can
        ' tell that setup failed.
        Try
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            ' Bounds are restored only when the saved state is neither maximized nor minimized.
            ' Each value is applied only if its read returns 0 and the text is non-empty. CInt
            ' throws on non-numeric text, and the Catch then reports it.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", iniValue) = 0 And iniValue <> "" Then
                If iniValue = CStr(FormWindowState.Maximized) Then
                    WindowState = FormWindowState.Maximized
                ElseIf iniValue <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", iniValue) = 0 And iniValue <> "" Then
                        Me.Width = CInt(iniValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", iniValue) = 0 And iniValue <> "" Then
                        Me.Height = CInt(iniValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", iniValue) = 0 And iniValue <> "" Then
                        Me.Top = CInt(iniValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", iniValue) = 0 And iniValue <> "" Then
                        Me.Left = CInt(iniValue)
                    End If
                End If
            End If

            ' Preview defaults to checked: only a stored "0" turns it off, so a missing key or a
            ' failed read keeps it on.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", iniValue) = 0 And iniValue = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            MDL_LZ65_Main.m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ' Each SendToBack puts that panel behind the others, so pnlTitle ends up rearmost,
            ' then pnlFoot, then pnl1. WinForms docks the rearmost controls first, so this order
            ' decides the docking layout.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill
            ' A nonzero result leaves without setting errMsg, so the rest of the setup is skipped
            ' and no message box appears.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            If FK01.FK01_GetKengen(C_MACINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_MacInp, errMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_MACINP_EXENAME, m_exePath_MacInp)

            FK04.FK04_SetCombo_Denku_2(True, "K", "ON", errMsg, cboDenkuRm)
            sideBtnDenku.Enabled = True
            chkLstDenku.Items.Clear()

            Dim zenkaiNm As String
            ' The loop starts at 1, so item 0 of cboDenkuRm is not copied; every remaining entry
            ' is added unchecked.
            For i As Integer = 1 To cboDenkuRm.Items.Count - 1
                chkLstDenku.Items.Add(cboDenkuRm.Items(i).Text, False)
            Next

            ' The list lives in a module, so it survives between form instances; clearing it first
            ' prevents duplicate entries when the form is reopened.
            MDL_LZ65_Main.m_defaultJoken.Clear()
            MDL_LZ65_Main.m_defaultJoken.Add("加工先別加工明細表(１行形式)")
            MDL_LZ65_Main.m_defaultJoken.Add("商品別加工明細表　(１行形式)")
            MDL_LZ65_Main.m_defaultJoken.Add("担当者別加工明細表(１行形式)")
            MDL_LZ65_Main.m_defaultJoken.Add("加工先別加工明細表(２行形式)")
            MDL_LZ65_Main.m_defaultJoken.Add("商品別加工明細表　(２行形式)")
            MDL_LZ65_Main.m_defaultJoken.Add("担当者別加工明細表(２行形式)")
            MDL_LZ65_Main.m_defaultJoken.Add("加工合計表")
            MDL_LZ65_Main.m_defaultJoken.Add("スクラップ集計表")

            zenkaiNm = ""
            ' Only a negative result aborts; otherwise zenkaiNm, which may still be empty, is
            ' passed on to JokenSelectChanged.
            If FK12_Joken.ReadZenkaiNm(zenkaiNm, MDL_LZ65_Main.m_defaultJoken(0), errMsg) < 0 Then
                Exit Sub
            End If

            txtSirskCd.Text = ""
            txtSirskCd.CdCheck()
            txtHinCdFr.Text = ""
            txtHinCdFr.CdCheck()

            JokenSelectChanged(zenkaiNm)

            ProcessingReportData.SetSortCombo(cboKey1, cboKey2, cboKey3)

            ' InvariantInfo keeps the yyyyMM digits Gregorian whatever the culture. The from date
            ' is always the first day of the current month.
            txtDenYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            txtDenYmdTo.Text = Com06.Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")
            ChangeDateFrom.Text = ""
            ChangeDateTo.Text = ""

            ' For the Scrap subtotal type, the product code is cleared and disabled; every other
            ' type re-enables it.
            Select Case MDL_LZ65_Main.m_curJoken.SyukeiGokei
                Case ProcessingReportData.SubtotalType.Scrap
                    txtHinCdFr.Text = ""
                    txtHinCdFr.Enabled = False
                Case Else
                    txtHinCdFr.Enabled = True
            End Select

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub ProcessingDetailForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim errMsg As String = ""

        Try
            ' A negative result ends Load before the shortcuts and mode change. A message appears
            ' only if errMsg was filled.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, errMsg) < 0 Then
                Exit Sub
            End If

            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' On any error, Finally switches to InitErr instead of Init.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    Private Sub ProcessingDetailForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim errMsg As String = ""

        Try
            ' Errors while disposing are swallowed, so the close still saves the settings below.
            If _dataSet IsNot Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If
        Catch ex As Exception
        End Try

        FK01.FK01_WriteUnyoInfo("LZ65", FK01.gstrInpMan, "ZenkaiJokenNm", cboJoken.SelectedItem.Text, errMsg, True, True, "", "", "", "")

        FK01.FK01_WriteOpeLog("終了", "")

        ' WindowState is stored as its enumeration number, which matches the CStr comparison in
        ' the constructor. Bounds are saved in every state, but they are read back only when the
        ' saved state is normal.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(WindowState))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        ' The "1"/"0" values pair with the constructor, where only "0" unchecks Preview.
        If chkPreview.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If
    End Sub

    Private Sub ProcessingDetailForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F1 runs the search only while the form is enabled and the active custom control has no
        ' open drop-down. Handled stops further processing of the key, and the click handler
        ' receives no sender or event data.
        If Not CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) AndAlso Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

End Class
