' Search-and-pick form: the constructor stores the caller's initial conditions and sets up the
' 13-column grid and controls. The first Load restores window geometry and column widths from an
' ini section keyed by this form's and its owner's names, and may run an initial search. A user
' close is turned into a hide that remembers the selected row, so the instance and its last query
' persist. A later Load re-runs that stored query. Disposal frees the dataset and writes the
' geometry back to the same section.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FKCom.Com09
Imports FKCom.Com06
Imports FKCom.Com01
Imports FKCom.Com05
Imports FKCom.Com04
Imports FKCom.FKDef
Imports FK03Ken

Partial Public Class FRM_FK03_KEN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Default search start as yyyyMMdd, filled in MyInitialize; the end default is left empty.
    ''' </summary>
    Private m_sSearchYmd_1_Def As String = ""
    Private m_sSearchYmd_2_Def As String = ""

    ''' <summary>
    ''' Heights of the second condition group when expanded and when collapsed; m_IsDispJoken2 holds
    ''' the current state, which F8 inverts through DispJoken2.
    ''' </summary>
    Private m_nGrpJoken2Height_Disp As Integer = 213
    Private m_nGrpJoken2Height_Hide As Integer = 20
    Private m_IsDispJoken2 As Boolean = True

    ''' <summary>
    ''' Load treats a non-empty query together with a non-null m_ds as proof that an earlier search
    ''' exists, and then re-runs it.
    ''' </summary>
    Private m_sSql As String = ""
    ''' <summary>
    ''' Row remembered when the form is hidden instead of closed; -1 means nothing was selected.
    ''' </summary>
    Private m_nSelectRowIdx As Integer = -1
    ''' <summary>
    ''' True only until the end of the first Load, so layout restore happens once per instance.
    ''' </summary>
    Private m_IsFirstCall As Boolean = True
    Private m_RefreshOnly_On_Knsk As Boolean = False

    ''' <summary>
    ''' Stays empty until the first Load builds it; Disposed saves settings only when it is
    ''' non-empty, so an instance that was never loaded writes nothing.
    ''' </summary>
    Private m_sIniSectionNm As String = ""

    ''' <summary>
    ''' Set just before each SearchData call: True for F1 and for a repeat Load, False for automatic
    ''' first searches.
    ''' </summary>
    Private m_bIsSetFocusToSpd_After_Search As Boolean = False

    Private m_sBgErrMsg As String = ""

#Region "初期表示処理"

    ''' <summary>
    ''' Any failure, either thrown or returned by MyInitialize in sErrMsg, is shown in Finally and
    ''' sets DialogResult to Abort for the caller. Exit Sub inside Try still runs Finally.
    ''' </summary>
    Public Sub New(ByVal PI_InitialCond As FK03Ken.gtypFK03KenInitialCond)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化や
        ' タスクの実行を追加します。
        Dim sErrMsg As String = ""
        Try
            m_InitialCond = PI_InitialCond

            Call MyInitialize(sErrMsg)

            Exit Sub
        Catch ex As Exception
            Dim stack As New StackTrace(0)
            ' Frame 0 is the current method, so the message adds its declaring type and name to
            ' the exception text.
            sErrMsg = ex.Message & vbCrLf & vbCrLf & stack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stack.GetFrame(0).GetMethod.Name
            Exit Sub
        Finally
            If sErrMsg = "" Then
                '処理なし
            Else
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 on success and -255 on any failure, with the reason in PO_ErrMsg. Every Exit Try
    ''' skips the remaining setup and leaves nRtn at -255.
    ''' </summary>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        Dim nRtn As Integer = -255
        Try

            PO_ErrMsg = ""

            spd1.TabStripPolicy = TabStripPolicy.Always
            spd1.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            With spd1_Main
                .Columns(-1).Resizable = True
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False
                ' Block selection covers whole columns; in single-select mode, row selection is
                ' driven by RowMode instead.
                spd1.SelectionBlockOptions = SelectionBlockOptions.Columns

                If m_InitialCond.CanMultiSelect = True Then
                    .OperationMode = FarPoint.Win.Spread.OperationMode.MultiSelect
                Else
                    .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
                End If

                'Columnsを自動生成させた場合、列の表示順がバラバラになる
                'のを防止する。
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False

                ' Each of the 13 columns is bound by name to the enum member with its index, so
                ' column order follows the enum and not the data source. For example, column 0
                ' binds to the field named after enum value 0.
                .ColumnCount = 13
                For lP As Integer = 0 To 12
                    .Columns(lP).DataField = CType(lP, FK03Ken.colIdx_FK03Ken).ToString
                Next

                ' Starts with an empty grid until a search fills it.
                .DataSource = Nothing
                .RowCount = 0

            End With

            Call SetNrmCtlProperty()

            If SetShortcutsAll(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            ' This helper signals failure with a negative value, unlike the <> 0 checks around it.
            If FK04.FK04_SetCombo_Jigyou(True, PO_ErrMsg, cboJigyou) < 0 Then
                Exit Try
            End If

            lblKikaku_Title.Text = FK01.gstrKIKAKU_TITLE

            ' Takes the first seven characters of the server time (year and month), appends "/01",
            ' parses it and goes back one month, giving the first day of the previous month. A
            ' January server date therefore yields December 1 of the year before. InvariantInfo
            ' keeps the digits independent of the user's culture.
            Me.m_sSearchYmd_1_Def = Com06.Com06_ToDate(FK01.gcnnMain.GetSvrTime(False).Substring(0, 7) & "/01", Com06.DATESTR_TYPE.SLASH_YMD).AddMonths(-1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Me.m_sSearchYmd_2_Def = ""

            Call InitJoken()

            If DispSetting_By_DenpyoKinou(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            ' When log data is out of use, the panel, its title and grid column 0 are all hidden.
            If m_InitialCond.Default_LogData = genmFK03KenInitialCond_LogData.OutOfUse Then
                lblLogData_Title.Visible = False

                With pnlLogData
                    .Enabled = False
                    .Visible = False
                End With

                spd1_Main.Columns(0).Visible = False
            Else
                lblLogData_Title.Visible = True

                With pnlLogData
                    .Enabled = True
                    .Visible = True
                End With

                spd1_Main.Columns(0).Visible = True
            End If

            If m_InitialCond.CanMultiSelect = True Then
                btnAll.Visible = True
                btnNone.Visible = True
            Else
                btnAll.Visible = False
                btnNone.Visible = False
            End If

            btnSelect.Enabled = False
            lblSrsrchTop.Text = ""

            ' If both flags are set, the sales restriction wins and the completion label is never
            ' shown.
            If m_InitialCond.SeibiUriJogai = True Then
                lblStateHyoji.Text = "整備売上対象のみ"
                lblStateHyoji.Visible = True
            ElseIf m_InitialCond.SeibiKanryoJogai = True Then
                lblStateHyoji.Text = "整備完了対象のみ"
                lblStateHyoji.Visible = True
            Else
                lblStateHyoji.Text = ""
                lblStateHyoji.Visible = False
            End If

            nRtn = 0

        Catch ex As Exception
            Dim stack As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stack.GetFrame(0).GetMethod.Name
        End Try

        Return nRtn

    End Function

    Private Sub FRM_FK03_KEN_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sErrMsg As String = ""
        Dim sWk As String = ""

        If m_IsFirstCall = True Then

            '前回の終了時の画面状態を復元する。
            m_sIniSectionNm = Me.Name & " <= " & Owner.Name
            Call RestoreColWidth()

            ' A failure to shrink the panel is only reported; loading continues.
            If ShrinkJoken2Panel(sErrMsg) <> 0 Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Call DispJoken2(m_IsDispJoken2)

            'Left, Top, Right, Bottom, Centre に配置する
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", sWk) = 0 AndAlso _
               IsNumeric(sWk) = True Then
                Select Case CInt(sWk)
                    Case FormWindowState.Minimized
                        Call COM09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", sWk) = 0 AndAlso _
                             IsNumeric(sWk) = True Then
                            Me.Left = CInt(sWk)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", sWk) = 0 AndAlso _
                            IsNumeric(sWk) = True Then
                            Me.Top = CInt(sWk)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", sWk) = 0 AndAlso _
                             IsNumeric(sWk) = True Then
                            Me.Width = CInt(sWk)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", sWk) = 0 AndAlso _
                             IsNumeric(sWk) = True Then
                            Me.Height = CInt(sWk)
                        End If
                End Select
            Else
                ' With no usable saved state, the form is placed at the right/top default.
                Call COM09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)
            End If

            m_bIsSetFocusToSpd_After_Search = False

            If FK01.gunyDENPYO_KENSAKU_INIT_ON = genmKyokaKbn.Ari Then
                Call SearchData(False)
            End If
        Else
            ' On a later Load, the stored query is re-run with True and focus goes to the grid.
            ' Otherwise this behaves like a first show and searches only if the system setting
            ' allows an initial search.
            If m_sSql <> "" AndAlso m_ds IsNot Nothing Then
                m_bIsSetFocusToSpd_After_Search = True
                Call SearchData(True)
            Else
                m_bIsSetFocusToSpd_After_Search = False

                If FK01.gunyDENPYO_KENSAKU_INIT_ON = genmKyokaKbn.Ari Then
                    Call SearchData(False)
                End If
            End If
        End If

        m_IsFirstCall = False
    End Sub

    ''' <summary>
    ''' Disabling the form shows a wait cursor and the progress animation, and re-enabling it clears
    ''' them, so any long operation that disables the form gets the indicator.
    ''' </summary>
    Private Sub FRM_FK03_KEN_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged

        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()
        End If

    End Sub

#End Region

#Region "キー操作"

    ''' <summary>
    ''' Each shortcut acts only when its button is enabled. The button is focused first, mirroring a
    ''' click, and e.Handled stops further handling of the key.
    ''' </summary>
    Private Sub FRM_FK03_KEN_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                If btnSearch.Enabled = True Then
                    e.Handled = True
                    m_bIsSetFocusToSpd_After_Search = True
                    btnSearch.Focus()
                    Call SearchData(False)
                End If

            Case Keys.F8

                If btnSyousai.Enabled = True Then
                    e.Handled = True

                    btnSyousai.Focus()

                    Call DispJoken2(Not m_IsDispJoken2)

                End If

            ' Alt+A selects all rows and Alt+C clears the selection; both buttons are visible only
            ' in multi-select mode.
            Case Keys.A
                If e.Alt = True And btnAll.Enabled = True Then
                    e.Handled = True
                    btnAll.Focus()
                    Call SelectRowsAllOrNone(True)
                End If

            Case Keys.C
                If e.Alt = True And btnNone.Enabled = True Then
                    e.Handled = True
                    btnNone.Focus()
                    Call SelectRowsAllOrNone(False)
                End If

            Case Keys.F5   'Selectボタン

                If btnSelect.Enabled = True Then
                    e.Handled = True
                    btnSelect.Focus()

                    Call SelectData()
                End If

            ' Close raises FormClosing, which normally hides the form instead of closing it.
            Case Keys.Escape
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Closes forced by the system, an MDI parent or the owner go through. Other closes are
    ''' cancelled and the form is hidden unless LetFormClose allows a real close. Before hiding, the
    ''' selected row is saved: the first selection's row in multi-select mode, otherwise the active
    ''' row.
    ''' </summary>
    Private Sub FRM_FK03_KEN_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Select Case e.CloseReason
            Case CloseReason.MdiFormClosing, _
                 CloseReason.FormOwnerClosing, _
                 CloseReason.TaskManagerClosing, _
                 CloseReason.WindowsShutDown
                '処理なし
            Case Else
                If FK03Ken.m_SansyoInfo.LetFormClose = True Then
                    '処理なし
                Else
                    With spd1_Main
                        If m_InitialCond.CanMultiSelect = True Then
                            If .SelectionCount > 0 Then
                                m_nSelectRowIdx = .GetSelection(0).Row
                            Else
                                m_nSelectRowIdx = -1
                            End If
                        Else
                            If .ActiveRowIndex >= 0 Then
                                m_nSelectRowIdx = .ActiveRowIndex
                            Else
                                m_nSelectRowIdx = -1
                            End If
                        End If
                    End With

                    e.Cancel = True
                    Me.Hide()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Frees the dataset, then saves column widths and geometry. Exceptions are swallowed so
    ''' disposal is never interrupted. Position values saved while minimized are ignored on reload,
    ''' because the Minimized branch uses the default position.
    ''' </summary>
    Private Sub FRM_FK03_KEN_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed

        Try
            If Not (m_ds Is Nothing) Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            If m_sIniSectionNm <> "" Then

                Call SaveColWidth()

                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", CInt(Me.WindowState))
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", Me.Left.ToString)
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", Me.Top.ToString)
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", Me.Width.ToString)
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", Me.Height.ToString)

            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "フォーカス処理"

    ''' <summary>
    ''' When a date box that has a value gets focus, the two characters starting at offset 4 are
    ''' selected, so typing replaces that segment.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles txtLastChgYmd_Fr.GotFocus, txtHenkYmd_Fr.GotFocus, txtHenkYmd_To.GotFocus, txtKensyuYmd_Fr.GotFocus, txtKensyuYmd_To.GotFocus, txtLeaseEndYmd_To.GotFocus, txtLeaseEndYmd_Fr.GotFocus

        If TypeOf sender Is Ctl_GcColorDate Then
            With CType(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If

    End Sub

#End Region

End Class
