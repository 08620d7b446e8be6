' Runs a search-and-pick dialog: a grid of search results from which the user picks one row, or
' several when multi-select is on, plus a condition panel whose lower part can be collapsed. The
' constructor stores the initial conditions and calls MyInitialize, which sets up the grid's 15
' bound columns, the shortcut keys, the combo, the default period and which controls are visible.
' The Load handler restores the window placement from an ini section on its first call; on later
' calls it re-runs the saved query or the default search. Closing by the user hides the form and
' remembers the selected row, unless LetFormClose is set. Disposed writes the column widths and
' window placement back to the ini file.
Imports DialogResult = System.Windows.Forms.DialogResult
Imports Keys = System.Windows.Forms.Keys
Imports CloseReason = System.Windows.Forms.CloseReason
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Strings

Partial Public Class FRM_FK03_SEU
    Inherits System.Windows.Forms.Form

#Region "コントロール"
#End Region

#Region "変数"
    ''' <summary>
    ''' Default start of the search period, set in MyInitialize to the first day of the month before
    ''' the server's current month, in yyyyMMdd form.
    ''' </summary>
    Private m_sSearchYmd_1_Def As String = ""
    Private m_sSearchYmd_2_Def As String = ""

    Dim m_nGrpJoken2Height_Disp As Integer = 213    ' Grp_Joken2の高さ(表示時)
    Dim m_nGrpJoken2Height_Hide As Integer = 20     ' Grp_Joken2の高さ(非表示時)
    ''' <summary>
    ''' Toggled by the F8 key and btnSyousai through DispJoken2(Not m_IsDispJoken2), and passed to
    ''' DispJoken2 on the first load.
    ''' </summary>
    Dim m_IsDispJoken2 As Boolean = True               ' trueの時、Grp_Joken2が表示されている(初期値）

    ''' <summary>
    ''' A non-empty value together with a non-null m_ds lets later Load calls re-run the previous
    ''' search through SearchData(True) instead of starting a fresh one.
    ''' </summary>
    Private m_sSql As String = ""                     ' 検索結果を照会する時に必要なSQL
    ''' <summary>
    ''' Written in FormClosing just before the form hides; -1 means no row was selected or active.
    ''' </summary>
    Private m_nSelectRowIdx As Integer = -1           ' 選択行（タッチを外しても、最後選択したidxを保持するためにモジュール変数が必要）
    ''' <summary>
    ''' Cleared at the end of every Load call, so the ini restore and the section name are set up
    ''' once only.
    ''' </summary>
    Private m_IsFirstCall As Boolean = True           ' 初回OnLoadか？

    Private m_RefreshOnly_On_Knsk As Boolean = False ' Trueの時「登録画面にて印刷右クリックした時」の更新の意味

    ''' <summary>
    ''' Stays empty until the first Load call, so Disposed skips saving when Load never ran. The
    ''' owner's name is part of the key, so the same dialog opened from different owners keeps
    ''' separate settings.
    ''' </summary>
    Private m_sIniSectionNm As String = ""  ' 画面名,サイズを記録するiniセクション名

    ''' <summary>
    ''' True when the user starts a search (button, F1) or a saved search is re-run; False for the
    ''' automatic search on opening.
    ''' </summary>
    Private m_bIsSetFocusToSpd_After_Search As Boolean = False

    Private m_sBgErrMsg As String = ""
#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' Errors come either from MyInitialize through sErrMsg or from an exception. Any non-empty
    ''' message is shown, and the form's DialogResult is set to Abort.
    ''' </summary>
    Public Sub New(ByVal PI_InitialCond As FK03SEU.gtypFK03SeuInitialCond)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim sErrMsg As String = ""
        Try
            m_InitialCond = PI_InitialCond

            '自フォーム初期化
            MyInitialize(sErrMsg)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' Frame 0 of a new StackTrace is the current method, so the message gives the
            ' exception text followed by this class and method name.
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort 'initializeで落ちた時の為
            End If
        End Try

    End Sub

#End Region

#Region "フォーム初期処理"

    ''' <summary>
    ''' 自フォーム初期処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>0:OK / -255:NG</returns>
    ''' <remarks></remarks>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every step reaches the end; each failing step uses Exit Try, which
        ' leaves its text in PO_ErrMsg.
        Dim RtnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            'ヘッダー行共通設定
            spd1.TabStripPolicy = TabStripPolicy.Always
            spd1.Dock = DockStyle.Fill

            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1, New Keys() {})

            With spd1_Main
                ' In the Spread API, index -1 means all columns or rows, so these settings apply
                ' to every one of them.
                .Columns(-1).Resizable = True
                .RowHeader.Columns(-1).Resizable = False    'Spd 左端 ROWHEADER 幅変更を不可にする
                .Rows.Default.Height = 20.0!       '高さ指定
                .Rows(-1).Resizable = False   'Spd 左端 行幅変更を不可にする
                .ColumnHeader.Rows(-1).Resizable = False

                spd1.SelectionBlockOptions = SelectionBlockOptions.Columns
                ' The same CanMultiSelect flag later controls whether btnAll and btnNone are shown
                ' and how FormClosing reads the selection.
                If m_InitialCond.CanMultiSelect = True Then
                    .OperationMode = FarPoint.Win.Spread.OperationMode.MultiSelect
                Else
                    .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode    '行データ
                End If


                ' Automatic column creation and typing are turned off, so only the 15 fixed
                ' columns set up below are bound.
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False

                .ColumnCount = 15
                ' Each column is bound to the field named after the enum member with the same
                ' value; for a value the enum does not define, ToString gives the digits
                ' themselves.
                For ii As Integer = 0 To 14
                    .Columns(ii).DataField = CType(ii, FK03SEU.colIdx_FK03Seu).ToString
                Next
                ' The grid starts empty, with no rows, until a search fills it.
                .DataSource = Nothing
                .RowCount = 0

            End With

            SetNrmCtlProperty()

#Region "ショートカットキー設定"

            If SetShortcutsAll(PO_ErrMsg) <> 0 Then Exit Try
#End Region

            '事業場コンボボックス設定
            If FK04.FK04_SetCombo_Jigyou(True, PO_ErrMsg, cboJigyou) < 0 Then Exit Try

            With Me
                '検索条件期間の開始日のデフォルト値を、前月1日にする
                .m_sSearchYmd_1_Def = Com06.Com06_ToDate(FK01.gcnnMain.GetSvrTime(False).Substring(0, 7) & "/01", Com06.DATESTR_TYPE.SLASH_YMD).AddMonths(-1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                ' An empty end date leaves the period open-ended by default.
                m_sSearchYmd_2_Def = ""

                '条件項目初期化
                InitJoken()

                If DispSetting_By_DenpyoKinou(PO_ErrMsg) <> 0 Then Exit Try

                ' When the log-data option is out of use, its title, its panel and grid column 0
                ' are all hidden and disabled together.
                If m_InitialCond.Default_LogData = genmFK03SeuInitialCond_LogData.OutOfUse Then
                    ' =========================
                    lblLogData_Title.Visible = False
                    With pnlLogData
                        .Enabled = False
                        .Visible = False
                    End With
                    spd1_Main.Columns(0).Visible = False
                    ' =========================
                Else
                    ' =========================
                    lblLogData_Title.Visible = True
                    With pnlLogData
                        .Enabled = True
                        .Visible = True
                    End With
                    spd1_Main.Columns(0).Visible = True
                    ' =========================
                End If


                If Me.m_InitialCond.CanMultiSelect Then
                    ' 複数選択可能の場合
                    Me.btnAll.Visible = True
                    Me.btnNone.Visible = True
                Else
                    ' 複数選択不可能の場合
                    Me.btnAll.Visible = False
                    Me.btnNone.Visible = False
                End If
                ' The F5, Enter and double-click paths each check btnSelect.Enabled, so none of
                ' them selects anything while this stays False.
                Me.btnSelect.Enabled = False

                ' クリアしないと前回表示時の名前が表示されてしまう
                Me.lblSrsrchTop.Text = ""

                'RtnVal=0にする
                RtnVal = 0

            End With

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnVal

    End Function

    Private Sub FRM_FK03_SEU_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sErrMsg As String = ""
        Dim sWork As String = ""

        Dim key_nWndState As Integer = 0

        If m_IsFirstCall = True Then
            ' Owner.Name is read here, so the form must be shown with an owner.
            m_sIniSectionNm = Me.Name & " <= " & Me.Owner.Name

            'データ復元
            RestoreColWidth()


            ' Joken2パネルを縮小
            If Me.ShrinkJoken2Panel(sErrMsg) <> 0 Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            DispJoken2(m_IsDispJoken2)

            ' WindowState is stored as its integer value. A saved Minimized state opens at the
            ' default top-right position instead of minimized. A normal state reads the four
            ' geometry keys one by one, skipping any that are missing or not numeric.
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", sWork) = 0 AndAlso IsNumeric(sWork) = True Then
                key_nWndState = CInt(sWork)
                Select Case key_nWndState
                    Case System.Windows.Forms.FormWindowState.Minimized
                        Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)

                    Case System.Windows.Forms.FormWindowState.Maximized
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Case Else
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", sWork) = 0 AndAlso IsNumeric(sWork) = True Then
                            Me.Left = CInt(sWork)
                        End If
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", sWork) = 0 AndAlso IsNumeric(sWork) = True Then
                            Me.Top = CInt(sWork)
                        End If
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", sWork) = 0 AndAlso IsNumeric(sWork) = True Then
                            Me.Width = CInt(sWork)
                        End If
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", sWork) = 0 AndAlso IsNumeric(sWork) = True Then
                            Me.Height = CInt(sWork)
                        End If
                End Select
            Else
                ' 初回起動時などは画面位置を既定の位置にしておく.
                ' iniが記録されていないケース
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
            End If

            m_bIsSetFocusToSpd_After_Search = False
            ' The automatic search on opening depends on this setting and does not move focus to
            ' the grid.
            If gunyDENPYO_KENSAKU_INIT_ON = FKDef.genmKyokaKbn.Ari Then
                SearchData(False)
            End If
        Else     ' WM_ACTIVATEメッセージ時・複数選択処理中に直接来る
            ' Later calls re-run the stored query when one exists; otherwise they behave like the
            ' first call's optional default search.
            If Me.m_sSql <> "" AndAlso Me.m_ds IsNot Nothing Then
                m_bIsSetFocusToSpd_After_Search = True
                SearchData(True)
            Else
                m_bIsSetFocusToSpd_After_Search = False
                If gunyDENPYO_KENSAKU_INIT_ON = FKDef.genmKyokaKbn.Ari Then
                    SearchData(False)
                End If
            End If
        End If
        m_IsFirstCall = False
    End Sub


#End Region

#Region "イベント"

    ''' <summary>
    ''' Disabling the form, for example during a long operation, shows the wait cursor and starts
    ''' the progress animation; enabling it again reverses both.
    ''' </summary>
    Private Sub FRM_FK03_SEU_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' Each shortcut acts only when its button is enabled, and moves focus to that button first, so
    ''' the key behaves like a click. Alt+A selects all rows and Alt+C clears the selection.
    ''' </summary>
    Private Sub FRM_FK03_SEU_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                If btnSearch.Enabled = True Then
                    e.Handled = True
                    ' Matches btnSearch_Click, so a search started with F1 also ends with focus on
                    ' the grid.
                    Me.m_bIsSetFocusToSpd_After_Search = True
                    btnSearch.Focus()
                    SearchData(False)
                End If

            Case Keys.F8
                If btnSyousai.Enabled = True Then
                    e.Handled = True
                    btnSyousai.Focus()
                    DispJoken2(Not m_IsDispJoken2)
                End If

            Case Keys.A
                If e.Alt = True And btnAll.Enabled = True Then
                    e.Handled = True
                    btnAll.Focus()
                    SelectRowsAllOrNone(True)
                End If

            Case Keys.C
                If e.Alt = True And btnNone.Enabled = True Then
                    e.Handled = True
                    btnNone.Focus()
                    SelectRowsAllOrNone(False)
                End If

            Case Keys.F5
                If btnSelect.Enabled = True Then
                    e.Handled = True
                    btnSelect.Focus()
                    SelectData()
                End If

            Case Keys.Escape
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If

        End Select
    End Sub

    Private Sub FRM_FK03_SEU_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            ' For these close reasons, the form is hidden rather than closed when LetFormClose is
            ' False, so its grid and results stay for the next showing. Any other reason lets the
            ' close proceed.
            Case CloseReason.ApplicationExitCall, CloseReason.UserClosing, CloseReason.None
                ' LetFormClose が False の場合は、フォームを閉じずに非表示にする
                If FK03SEU.m_SansyoInfo.LetFormClose = False Then
                    With spd1_Main
                        If m_InitialCond.CanMultiSelect = True Then
                            ' In multi-select mode the row recorded is the first row of the first
                            ' selection block; in row mode it is the active row.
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

            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Exceptions are swallowed so that saving settings never makes disposal fail.
    ''' </summary>
    Private Sub FRM_FK03_SEU_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            ' データセットを破棄
            If m_ds Is Nothing = False Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            If m_sIniSectionNm <> "" Then
                SaveColWidth()

                ' Written as the integer form of the enum, which Load parses back with CInt and
                ' compares against the FormWindowState values.
                Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", CStr(CInt(WindowState)))
                Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", CStr(Me.Left))
                Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", CStr(Me.Top))
                Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", CStr(Me.Width))
                Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", CStr(Me.Height))
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only Ctl_GcColorDate senders are affected; when the value is empty, the caret and selection
    ''' are left as they are.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtKensyuYmd_Fr.GotFocus, txtKensyuYmd_To.GotFocus _
                , txtLeaseEndYmd_Fr.GotFocus, txtLeaseEndYmd_To.GotFocus _
                , txtLastChgYmd_Fr.GotFocus, txtHenkYmd_Fr.GotFocus, txtHenkYmd_To.GotFocus
        If TypeOf sender Is Ctl_GcColorDate Then
            With DirectCast(sender, Ctl_GcColorDate)
                If IsNothing(.Value) = False Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Back and Delete reset the combo to its first entry instead of editing it. The key is
    ''' swallowed even when the combo is disabled or read-only, and Modified is set only when the
    ''' index actually changes. Keys are ignored while the list is dropped down.
    ''' </summary>
    Private Sub cboUnEditableFirstBlank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles cboJigyou.KeyDown
        If GetCustomControlIsDroppedDown(sender) = True Then Exit Sub

        Select Case e.KeyCode

            Case Keys.Back, Keys.Delete
                e.Handled = True
                With DirectCast(sender, Ctl_GcColorCombo)
                    If .Enabled = True AndAlso .ReadOnly = False Then
                        If .SelectedIndex <> 0 Then
                            .SelectedIndex = 0
                            .Modified = True
                        End If
                    End If
                End With
        End Select
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Me.m_bIsSetFocusToSpd_After_Search = True
        SearchData(False)
    End Sub

    Private Sub btnSyousai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyousai.Click
        DispJoken2(Not m_IsDispJoken2)
    End Sub

    Private Sub btnJokenInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJokenInit.Click
        InitJoken()
    End Sub


    ''' <summary>
    ''' Enter moves focus to the search button; Shift+Enter moves to the previous control in tab
    ''' order, because SelectNextControl is called with forward set to False.
    ''' </summary>
    Private Sub txtInpmanCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInpmanCd.KeyDown
        If GetCustomControlIsDroppedDown(sender) = True Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                If e.Shift = True Then
                    SelectNextControl(DirectCast(sender, System.Windows.Forms.Control), False, True, True, True)
                Else
                    btnSearch.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A double-click acts like the Select button, and only while that button is enabled.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        If btnSelect.Enabled = True Then
            SelectData()
        End If
    End Sub

    ''' <summary>
    ''' A visible column dragged narrower than 5 is set back to 5, so it cannot shrink out of reach.
    ''' Hidden columns are left unchanged.
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        With spd1_Main
            For Each itmFWCE As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList
                For ColIdx As Integer = itmFWCE.FirstColumn To itmFWCE.LastColumn
                    With .Columns(ColIdx)
                        If .Visible = True AndAlso .Width < 5.0! Then
                            .Width = 5.0!
                        End If
                    End With
                Next
            Next
        End With
    End Sub

    Private Sub spd1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        ' Enter in the grid selects the current data instead of moving to the next row, when
        ' selection is allowed.
        If e.KeyCode = Keys.Enter AndAlso btnSelect.Enabled = True Then
            e.Handled = True
            SelectData()
        End If
    End Sub

#End Region

End Class
