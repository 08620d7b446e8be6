' Sets up and tears down the estimate-detail list screen. The constructor restores window
' placement and the preview choice from the program's ini file, prepares the grid, permissions and
' combos, then applies the last used condition and a current-month date range. Load registers the
' running program against the window handle and enters the initial menu mode, or the error mode if
' anything fails. Closing writes back the condition name, column widths, placement and preview
' flag that the constructor reads on the next start, so the ini keys on both sides must stay in
' step.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Text
Imports FarPoint.Win.Spread

Partial Public Class FRM_LU03_001
	Inherits FRM_COM01_001

    Private m_cellList As New List(Of EstimateDetailReport.CellDef)

    ''' <summary>
    ''' Five slots, indexes 0 through 4, because a VB array bound gives the upper index.
    ''' </summary>
    Private _subtotals(4) As KeiStruct

    ''' <summary>
    ''' Header condition text shared by the print and Excel paths; each builder clears it by setting
    ''' Length to 0 before appending.
    ''' </summary>
    Private m_prtJoken As New System.Text.StringBuilder()

    Dim m_preKey() As String = {"", "", "", ""}
    Dim m_curKey() As String = {"", "", "", ""}
    Dim m_keyNm() As String = {FK01.gstrKaiRyk, "", "", ""}

    Public Sub New()
        InitializeComponent()

        Dim strErrMsg As String = ""
        Dim strWork As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            ' Placement applies only when the ini read returns 0 with a value. A saved Maximized
            ' state wins, and a saved Minimized state keeps the default placement. Any other state
            ' restores each of the four size and position values independently.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strWork) = 0 And strWork <> "" Then
                If strWork = CStr(FormWindowState.Maximized) Then
                    WindowState = FormWindowState.Maximized
                ElseIf strWork <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWork) = 0 And strWork <> "" Then
                        Me.Width = CInt(strWork)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWork) = 0 And strWork <> "" Then
                        Me.Height = CInt(strWork)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strWork) = 0 And strWork <> "" Then
                        Me.Top = CInt(strWork)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWork) = 0 And strWork <> "" Then
                        Me.Left = CInt(strWork)
                    End If
                End If
            End If

            ' Preview stays on unless the ini holds exactly "0", so a missing key or a failed read
            ' defaults to preview.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strWork) = 0 And strWork = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            MDL_LU03_Main.m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ' Sending the panels back in this order leaves pnlTitle back-most, then pnlFoot, then
            ' pnl1. WinForms docks back-most controls first, so pnl1's Fill gets whatever space
            ' the others leave.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill

            ' Each early Return below still passes through Finally, which shows any message a
            ' callee put in strErrMsg and sets DialogResult to Abort.
            If SetSpdDefine() <> 0 Then
                Return
            End If

            If FK01.FK01_GetKengen(C_JYUINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_JyuInp, strErrMsg) <> 0 Then
                Return
            End If

            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_JYUINP_EXENAME, m_exePath_JyuInp)

            Dim strZenkaiNm As String

            EstimateDetailReport.SetSortCombo(cboKey1, cboKey2, cboKey3)

            FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)

            ' These seven names are the selectable conditions. The first is passed to
            ' ReadZenkaiNm, and a negative return stops construction before JokenSelectChanged
            ' applies the name that was read.
            MDL_LU03_Main.m_defaultJoken.Clear()
            MDL_LU03_Main.m_defaultJoken.Add("得意先別見積明細表")
            MDL_LU03_Main.m_defaultJoken.Add("商品別見積明細表")
            MDL_LU03_Main.m_defaultJoken.Add("担当者別見積明細表")
            MDL_LU03_Main.m_defaultJoken.Add("得意先別見積明細表(２行形式)")
            MDL_LU03_Main.m_defaultJoken.Add("商品別見積明細表　(２行形式)")
            MDL_LU03_Main.m_defaultJoken.Add("担当者別見積明細表(２行形式)")
            MDL_LU03_Main.m_defaultJoken.Add("見積合計表")

            strZenkaiNm = ""
            If FK12_Joken.ReadZenkaiNm(strZenkaiNm, MDL_LU03_Main.m_defaultJoken(0), strErrMsg) < 0 Then
                Return
            End If
            JokenSelectChanged(strZenkaiNm)


            ' Invariant format info fixes the year and month digits regardless of user culture.
            ' The range runs from day 01 of the current month to whatever Com06_99toDD makes of
            ' day 99.
            txtDenYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            txtDenYmdTo.Text = Com06.Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")
            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names its type and method
            ' for the user.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LU03_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""

        Try
            ' A negative return leaves strErrMsg for Finally, which switches to InitErr so that F5
            ' through F11 are all unusable.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                Return
            End If

            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    Private Sub FRM_LU03_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim strErrMsg As String = ""

        Try
            ' Disposal errors are swallowed so the settings below are still written.
            If _dataSet IsNot Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If
        Catch ex As Exception
        End Try

        ' Records the selected condition name under ZenkaiJokenNm for the next start.
        FK01.FK01_WriteUnyoInfo("LU06", FK01.gstrInpMan, "ZenkaiJokenNm", cboJoken.SelectedItem.Text, strErrMsg, True, True, "", "", "", "")

        FK01.FK01_WriteOpeLog("終了", "")

        ' Column widths are saved only when the grid has been shown, which SubChangeMode does in
        ' Hyoji mode.
        If spdMain.Visible Then
            SaveColumnWidth()
        End If

        ' Size and position are written even when maximized; the constructor reads them back only
        ' when the saved state is neither maximized nor minimized.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(WindowState))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        If chkPreview.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If
    End Sub

    Private Sub FRM_LU03_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F1 runs the search only while no custom dropdown is open and the form is enabled, so it
        ' cannot fire while a long operation has disabled the form.
        If Not CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) AndAlso Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

	End Class
