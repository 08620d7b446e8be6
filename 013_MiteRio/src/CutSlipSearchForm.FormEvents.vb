' Sets up a search-and-select form for cut slips and handles its events. The constructor stores
' the initial conditions and runs MyInitialize, which configures the grid, buttons and log-data
' panel from those conditions. On the first Load the form restores column widths and window
' placement from an ini section and runs a search; later Loads redisplay the previous search when
' one exists. Closing by the user hides the form and keeps the selected row, unless
' m_SansyoInfo.LetFormClose is set. Disposal writes the layout back to the same ini section. The
' function keys and grid keys call the same routines as the matching buttons, each gated by that
' button's Enabled state.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports MiteRio.CutLookup

Partial Public Class CutSlipSearchForm
    Inherits System.Windows.Forms.Form

#Region "変数"
    ''' <summary>
    ''' Default start date of the search range as yyyyMMdd. MyInitialize fills it before calling
    ''' InitJoken. The end-date default (next field) is left empty.
    ''' </summary>
    Private m_sSearchYmd_1_Def As String = ""
    Private m_sSearchYmd_2_Def As String = ""

    '明細パネルの表示、非表示時の GroupBox.Height
    Private m_nGrpJoken2Height_Disp As Integer = 180
    ''' <summary>
    ''' Collapsed height of the detailed-condition group; the expanded height is the field above.
    ''' </summary>
    Private m_nGrpJoken2Height_Hide As Integer = 20
    ''' <summary>
    ''' Whether the detailed-condition panel is open. F8 and btnSyousai both flip it through
    ''' DispJoken2(Not m_IsDispJoken2), and the first Load applies its initial value.
    ''' </summary>
    Private m_IsDispJoken2 As Boolean = False

    ''' <summary>
    ''' On a later Load, a non-empty value here together with an existing m_ds makes
    ''' SearchData(True) redisplay the previous result instead of running a fresh search.
    ''' </summary>
    Private m_sSql As String = ""
    ''' <summary>
    ''' Grid row remembered when the form is hidden instead of closed; -1 means no row was selected
    ''' or active.
    ''' </summary>
    Private m_nSelectRowIdx As Integer = -1
    ''' <summary>
    ''' True until the end of the first Load, so the ini restore and layout setup run only once per
    ''' instance.
    ''' </summary>
    Private m_IsFirstCall As Boolean = True
    Private m_RefreshOnly_On_Knsk As Boolean = False

    ''' <summary>
    ''' Built on the first Load as "&lt;form name&gt; &lt;= &lt;owner name&gt;", so the form needs
    ''' an owner at that point. While it is still empty, Disposed writes nothing to the ini file.
    ''' </summary>
    Private m_sIniSectionNm As String = ""

    Private m_sBgErrMsg As String = ""
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Any failure ends with the message shown and DialogResult set to Abort, so the caller can
    ''' tell the form is unusable. MyInitialize's return code is not checked; failure is detected
    ''' only through a non-empty message.
    ''' </summary>
    Public Sub New(PI_InitialCond As gtypFK03CutInitialCond)
        Dim l_sErrMsg As String

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        l_sErrMsg = ""
        Try
            m_InitialCond = PI_InitialCond
            MyInitialize(l_sErrMsg)

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message ends with this
            ' class and method name.
            Dim l_st As StackFrame = New StackTrace().GetFrame(0)
            l_sErrMsg = ex.Message + vbCrLf + vbCrLf _
                + l_st.GetMethod.ReflectedType.ToString + vbCrLf _
                + l_st.GetMethod.Name

        Finally
            If l_sErrMsg <> "" Then
                MessageBox.Show(l_sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub
#End Region

#Region "MyInitialize 初期処理"
    '-------------------------------------------------------------------------------
    '   初期処理
    '
    ' <引 数>  PO_ErrMsg        :エラーメッセージ(out)
    ' <機 能>  
    ' <返 値>  
    ' <備 考>  
    '-------------------------------------------------------------------------------
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        ' Stays C_ERR unless every step below succeeds. Each GoTo exit keeps C_ERR with
        ' PO_ErrMsg set by the failing call.
        MyInitialize = C_ERR

        Try

            ' Cleared first so that on success the caller receives an empty message, which is what
            ' the constructor tests.
            PO_ErrMsg = ""

            '------------------------- 初期設定（明細）start ---------------------------
            ' 表示クリア
            spd1.TabStripPolicy = TabStripPolicy.Always  'タブ
            spd1.Dock = DockStyle.Fill                  '画面にフィットする
            SetFocusIndicator(spd1)          ' フォーカスインジケータの無効化
            ChangeInputmap(spd1)          ' F2すると編集可能状態になる
            With spd1_Main
                .Columns(-1).Resizable = True
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                ' With multi-select allowed, rows can be picked in blocks; otherwise the grid
                ' works in row mode with one active row. FormClosing reads the selection
                ' differently for these two modes.
                spd1.SelectionBlockOptions = SelectionBlockOptions.Columns
                If m_InitialCond.CanMultiSelect Then
                    .OperationMode = OperationMode.MultiSelect
                Else
                    .OperationMode = OperationMode.RowMode
                End If

                .AutoGenerateColumns = False    '自動列生成しない
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False
                '列数
                .ColumnCount = 11
                '列インデックスをバインド列に指定
                For i As Integer = 0 To 10
                    ' Each of the 11 columns binds to the field named after the colIdx member with
                    ' the same value. The DataTable columns must therefore carry exactly those
                    ' enum names; for example, grid column 3 binds to CType(3, colIdx).ToString.
                    .Columns(i).DataField = CType(i, colIdx).ToString
                Next

                ' The grid starts with no source and no rows, so nothing shows until a search
                ' fills it.
                .DataSource = Nothing
                '行数   注) スプレッドのデータソースにしている DataTableのDefaultViewのAllowNew が True のままだと自動的に行が追加されてしまう。
                .RowCount = 0

            End With
            ' The mark column (LOG_FL_Dsp) starts hidden; the log-data setting below decides whether it is shown.
            spd1_Main.Columns(CInt(colIdx.LOG_FL_Dsp)).Visible = False
            '------------------------- 初期設定（明細）end -----------------------------

            '=== とりあえずここで
            '   "初期表示時にフォーカスがある場所に青色のカーソルが表示されたままになる" 状態にする。
            SetNrmCtlProperty()

            'ショートカットキーの設定
            If SetShortcutsAll(PO_ErrMsg) <> C_OK Then
                ' Leaving through the label keeps the return value C_ERR and the message set by
                ' SetShortcutsAll.
                GoTo LABEL_MyInitialize_EXIT
            End If


            ' This check fails only on a result below C_OK, while the other steps require exactly
            ' C_OK.
            If FK04_SetCombo_Jigyou(True, PO_ErrMsg, cboJigyou) < C_OK Then
                GoTo LABEL_MyInitialize_EXIT
            End If

            ' The first seven characters of the server time, plus "/01", are parsed as a slash
            ' date to get the first day of the server's current month. That date is shifted by
            ' gunyDEN_SEARCH_DEFAULT_YMD months and formatted with invariant culture. For example,
            ' server month May with an offset of -3 gives the first of February, written as
            ' yyyy0201.
            m_sSearchYmd_1_Def = (Com06_ToDate(gcnnMain.GetSvrTime(False).Substring(0, 7) + "/01", Com06.DATESTR_TYPE.SLASH_YMD).AddMonths(gunyDEN_SEARCH_DEFAULT_YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            m_sSearchYmd_2_Def = ""
            ' Runs after both defaults are assigned; it is the same call the clear-conditions
            ' button makes.
            InitJoken()

            If DispSetting_By_DenpyoKinou(PO_ErrMsg) <> C_OK Then
                GoTo LABEL_MyInitialize_EXIT
            End If

            ' OutOfUse hides the log-data title, disables and hides its panel, and hides the mark
            ' column. Any other setting shows all three.
            If m_InitialCond.Default_LogData = genmFK03CutInitialCond_LogData.OutOfUse Then
                lblLogData_Title.Visible = False
                With pnlLogData
                    .Enabled = False
                    .Visible = False
                End With
                spd1_Main.Columns(CInt(colIdx.LOG_FL_Dsp)).Visible = False

            Else
                lblLogData_Title.Visible = True
                With pnlLogData
                    .Enabled = True
                    .Visible = True
                End With
                spd1_Main.Columns(CInt(colIdx.LOG_FL_Dsp)).Visible = True
            End If

            ' The select-all and clear buttons appear only when several rows can be selected.
            If m_InitialCond.CanMultiSelect Then
                btnAll.Visible = True
                btnNone.Visible = True
            Else
                btnAll.Visible = False
                btnNone.Visible = False
            End If
            If m_InitialCond.CanUseDenpyoHyouji Then
                btnDenpyo.Visible = True
            Else
                btnDenpyo.Visible = False
            End If
            ' Select starts disabled. Double-click, Enter, F5 and the button all go through
            ' btnSelect.Enabled, so nothing can be chosen until that button is enabled.
            btnSelect.Enabled = False
            lblSrsrchTop.Text = ""
            ' Reached only after every step above has succeeded.
            MyInitialize = C_OK

        Catch ex As Exception
            Dim l_st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf _
                + l_st.GetMethod.ReflectedType.ToString + vbCrLf _
                + l_st.GetMethod.Name

        End Try
' The exception path also ends here, with C_ERR and the exception text in PO_ErrMsg.
LABEL_MyInitialize_EXIT:

    End Function
#End Region

#Region "CutSlipSearchForm_Load ロード処理"
    '-------------------------------------------------------------------------------
    '   ロード処理
    '
    ' <引 数>  sender           :イベントソース
    '          e                :イベントパラメータ
    ' <機 能>  初期化、編集／追加／参照の設定
    ' <返 値>  なし
    ' <備 考>  None
    '-------------------------------------------------------------------------------
    Private Sub CutSlipSearchForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim l_sErrMsg As String = ""
        Dim l_sBuf As String = ""

        If m_IsFirstCall Then
            '★初回処理。
            m_sIniSectionNm = Me.Name + " <= " + Me.Owner.Name
            'spd1 列幅を設定ファイルから復元
            RestoreColWidth()

            '詳細検索 を初期表示時は非表示にする.
            If ShrinkJoken2Panel(l_sErrMsg) <> C_OK Then
                ' A failure to collapse the detail panel is only reported; loading continues.
                MessageBox.Show(l_sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            DispJoken2(m_IsDispJoken2)

            'フォーム位置とサイズを設定ファイルから復元

            'ウィンドウState
            If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", l_sBuf) = C_OK AndAlso IsNumeric(l_sBuf) Then
                Select Case CInt(l_sBuf)
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case FormWindowState.Minimized
                        COM09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)
                    Case Else
                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", l_sBuf) = C_OK AndAlso IsNumeric(l_sBuf) Then
                            Me.Left = CInt(l_sBuf)
                        End If

                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", l_sBuf) = C_OK AndAlso IsNumeric(l_sBuf) Then
                            Me.Top = CInt(l_sBuf)
                        End If

                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", l_sBuf) = C_OK AndAlso IsNumeric(l_sBuf) Then
                            Me.Width = CInt(l_sBuf)
                        End If

                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", l_sBuf) = C_OK AndAlso IsNumeric(l_sBuf) Then
                            Me.Height = CInt(l_sBuf)
                        End If
                End Select

            Else
                COM09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)
            End If

            ' The first display always runs a search with the current conditions.
            SearchData()

        Else
            ' Redisplays with the previous query only when both the SQL and the dataset exist;
            ' otherwise it runs a new search.
            If m_sSql <> "" AndAlso m_ds IsNot Nothing Then
                '★２回目以降処理。前回検索情報がある時には、それで再表示する。
                SearchData(True)

            Else
                SearchData()
            End If

        End If

        ' Cleared last, so a Load that throws before this line would repeat the first-call setup
        ' next time.
        m_IsFirstCall = False

    End Sub
#End Region

#Region "CutSlipSearchForm_EnabledChanged フォーム Enabled 処理"
    '-------------------------------------------------------------------------------
    '   フォーム Enabled 処理
    '
    ' <引 数>  sender           :イベントソース
    '          e                :イベントパラメータ
    ' <機 能>  
    ' <返 値>  なし
    ' <備 考>  None
    '-------------------------------------------------------------------------------
    Private Sub CutSlipSearchForm_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' Disabling the form shows the wait cursor and starts the progress animation; enabling it
        ' again stops both. Long operations only need to toggle Enabled.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If

    End Sub
#End Region

#Region "CutSlipSearchForm_KeyDown キー押下処理"

    ''' <summary>
    ''' Each key acts only when its button is enabled. It marks the key handled, moves focus to that
    ''' button, and then calls the same routine the button calls. Disabled keys are left unhandled.
    ''' F10 additionally requires CanUseDenpyoHyouji.
    ''' </summary>
    Private Sub CutSlipSearchForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'KeyPreview = True にしてます

        Select Case e.KeyCode
            Case Keys.F1
                If btnSearch.Enabled Then
                    e.Handled = True
                    btnSearch.Focus()
                    SearchData()
                End If
            Case Keys.F8
                If btnSyousai.Enabled Then
                    e.Handled = True
                    btnSyousai.Focus()
                    DispJoken2(Not m_IsDispJoken2)
                End If

            Case Keys.F10
                If btnDenpyo.Enabled AndAlso m_InitialCond.CanUseDenpyoHyouji = True Then
                    e.Handled = True
                    btnDenpyo.Focus()
                    DenpyoHyouji()
                End If
            Case Keys.A
                If e.Alt And btnAll.Enabled Then
                    e.Handled = True
                    btnAll.Focus()
                    SelectRowsAllOrNone(True)
                End If
            Case Keys.C
                If e.Alt And btnNone.Enabled Then
                    e.Handled = True
                    btnNone.Focus()
                    SelectRowsAllOrNone(False)
                End If
            Case Keys.F5
                If btnSelect.Enabled Then
                    e.Handled = True
                    btnSelect.Focus()
                    SelectData()
                End If
            Case Keys.Escape
                If btnCancel.Enabled Then
                    e.Handled = True
                    btnCancel.Focus()
                    ' Close raises FormClosing, which usually hides the form instead of closing
                    ' it.
                    Me.Close()
                End If

        End Select

    End Sub
#End Region

#Region "CutSlipSearchForm_FormClosing フォーム消去処理(クローズではない)"
    '-------------------------------------------------------------------------------
    '   フォーム消去処理
    '
    ' <引 数>  sender           :イベントソース
    '          e                :イベントパラメータ
    ' <機 能>  
    ' <返 値>  なし
    ' <備 考>  None
    '-------------------------------------------------------------------------------
    Private Sub CutSlipSearchForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim l_oSheet As SheetView

        ' For these three reasons, and while LetFormClose is False, the close is cancelled and the
        ' form is hidden, keeping its data for the next display. Any other close reason, or
        ' LetFormClose True, lets the form close and later run Disposed.
        Select Case e.CloseReason
            Case CloseReason.None, CloseReason.UserClosing, CloseReason.ApplicationExitCall
                If CutLookup.m_SansyoInfo.LetFormClose = False Then
                    '明細選択行位置を退避
                    l_oSheet = Me.spd1_Main
                    If m_InitialCond.CanMultiSelect Then
                        If l_oSheet.SelectionCount > 0 Then
                            ' In multi-select mode the row of the first selection range is kept;
                            ' in row mode it is the active row. Either gives -1 when there is
                            ' none.
                            m_nSelectRowIdx = l_oSheet.GetSelection(0).Row
                        Else
                            m_nSelectRowIdx = -1
                        End If
                    Else
                        If l_oSheet.ActiveRowIndex >= 0 Then
                            m_nSelectRowIdx = l_oSheet.ActiveRowIndex
                        Else
                            m_nSelectRowIdx = -1
                        End If
                    End If
                    l_oSheet = Nothing

                    e.Cancel = True
                    Me.Hide()

                    Exit Sub
                End If
        End Select
    End Sub
#End Region

#Region "CutSlipSearchForm_Disposed フォーム破棄処理"
    '-------------------------------------------------------------------------------
    '   フォーム破棄処理
    '
    ' <引 数>  sender           :イベントソース
    '          e                :イベントパラメータ
    ' <機 能>  
    ' <返 値>  なし
    ' <備 考>  None
    '-------------------------------------------------------------------------------
    Private Sub CutSlipSearchForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        Try
            ' Released once here and set to Nothing, so the later m_ds checks see no dataset.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            ' The layout is saved only if the first Load ran and built the section name. Load
            ' reads back these same keys.
            If m_sIniSectionNm <> "" Then
                SaveColWidth()

                ' The window state is stored as its enum number and compared again with
                ' FormWindowState after CInt on the next first Load.
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", Me.WindowState)
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", Me.Left)
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", Me.Top)
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", Me.Width)
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", Me.Height)
            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "NrmCtl_GotFocus 編集可能コントロール Get Focus"
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJyuNo_To.GotFocus, txtJyuNo_Fr.GotFocus, txtDenYmd_Fr.GotFocus, txtDenYmd_To.GotFocus
        '-------------------------------------------------------------------------------
        '   編集可能コントロール Get Focus
        '
        ' <引 数>  sender           :イベントソース
        '          e                :イベントパラメータ
        ' <機 能>  
        ' <返 値>  なし
        ' <備 考>  None
        '-------------------------------------------------------------------------------

        Select Case TypeName(sender)
            ' Only the custom date control reacts. When it holds a value, focus selects two
            ' characters starting at offset 4; an empty date keeps the default caret. The other
            ' handled controls fall through with no change.
            Case "Ctl_GcColorDate"
                With DirectCast(sender, Ctl_GcColorDate)
                    If Not IsNothing(.Value) Then
                        .SelectionStart = 4
                        .SelectionLength = 2
                    End If
                End With
        End Select
    End Sub
#End Region

#Region "cboUnEditableFirstBlank_KeyDown コンボボックス入力不可で先頭行ブランク KeyDownイベント"

    Private Sub cboUnEditableFirstBlank_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboJigyou.KeyDown

        ' Keys are left to the open dropdown.
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Sub

        '入力不可コンボ。背景色を変えるためにユーザー操作無効だけでなく、タブストップも False にしているが、VBは
        'こういうのはキーイベントで制御するしかない。
        Select Case e.KeyCode
            ' Delete and Backspace are always swallowed. If the combo is enabled and editable,
            ' they reset it to index 0 and set Modified; if it is already at 0, nothing changes.
            Case Keys.Delete, Keys.Back
                e.Handled = True
                With DirectCast(sender, Ctl_GcColorCombo)
                    If .Enabled AndAlso Not .ReadOnly AndAlso .SelectedIndex <> 0 Then
                        .SelectedIndex = 0
                        .Modified = True
                    End If
                End With
        End Select

    End Sub
#End Region

#Region "btnSearch_Click 検索処理"
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        SearchData()

    End Sub

#End Region

#Region "btnSyousai_Click 明細 ボタンClick"
    '-------------------------------------------------------------------------------
    '   明細 ボタンClick処理
    '
    ' <引 数>  sender           :イベントソース
    '          e                :イベントパラメータ
    ' <機 能>  
    ' <返 値>  なし
    ' <備 考>  None
    '-------------------------------------------------------------------------------
    Private Sub btnSyousai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyousai.Click
        DispJoken2(Not m_IsDispJoken2)
    End Sub
#End Region

#Region "btnJokenInit_Click 条件クリア処理"
    Private Sub btnJokenInit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnJokenInit.Click
        InitJoken()
    End Sub
#End Region

#Region "radCheckMk_KeyDown ラジオエリアの処理"
    Private Sub radCheckMk_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        radLogData_Include.KeyDown, radLogData_Declude.KeyDown, radSortField_DenYmd.KeyDown, radSortField_DenNo.KeyDown, radSortOrder_Desc.KeyDown, radSortOrder_Asc.KeyDown
        ' Keys go to the dropdown while it is open.
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Sub

        Select Case e.KeyCode
            ' Shift+Enter moves to the previous tab stop, wrapping and searching nested
            ' containers. Plain Enter skips straight to the search button rather than to the next
            ' radio group.
            Case Keys.Enter
                e.Handled = True
                If e.Shift Then
                    '前のコントロールへ
                    Me.SelectNextControl(sender, False, True, True, True)
                Else
                    '次のコントロールへ
                    btnSearch.Focus()
                End If

        End Select

    End Sub
#End Region

#Region "spd1_CellDoubleClick Spreadダブルクリック処理"
    Private Sub spd1_CellDoubleClick(ByVal sender As System.Object, ByVal e As CellClickEventArgs) Handles spd1.CellDoubleClick
        ' Uses the same gate as F5 and Enter, so double-clicking does nothing while Select is
        ' disabled.
        If btnSelect.Enabled Then
            SelectData()
        End If
    End Sub
#End Region

#Region "spd1_ColumnWidthChanged 列幅変更処理"
    Private Sub spd1_ColumnWidthChanged(sender As System.Object, e As ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        With spd1_Main
            For Each l_ChangeExtents As ColumnWidthChangeExtents In e.ColumnList
                For r As Integer = l_ChangeExtents.FirstColumn To l_ChangeExtents.LastColumn
                    With .Columns(r)
                        ' Keeps visible columns at least 5 wide so a drag cannot make a column
                        ' vanish. For example, a column dragged to width 2 becomes 5, while hidden
                        ' columns are left as they are.
                        If .Visible AndAlso .Width < 5 Then
                            .Width = 5
                        End If
                    End With
                Next
            Next
        End With
    End Sub
#End Region

#Region "spd1_KeyDown 詳細 Spreadキー押下処理"
    Private Sub spd1_KeyDown(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        Select Case e.KeyCode
            ' Enter picks the row only while Select is enabled; otherwise the key keeps the grid's
            ' own behaviour.
            Case Keys.Enter
                If btnSelect.Enabled Then
                    e.Handled = True
                    SelectData()
                End If
        End Select
    End Sub
#End Region


#Region "btnDenpyo_Click 伝票表示処理"
    Private Sub btnDenpyo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDenpyo.Click
        DenpyoHyouji()
    End Sub
#End Region

#Region "btnAll_Click 全行選択処理"
    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAll.Click
        SelectRowsAllOrNone(True)
    End Sub
#End Region

#Region "btnNone_Click 全行選択解除処理"
    Private Sub btnNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNone.Click
        SelectRowsAllOrNone(False)
    End Sub
#End Region

    '-------------------------------------------------------------------------------
    '   選択処理
    '
    ' <引 数>  sender           :イベントソース
    '          e                :イベントパラメータ
    ' <機 能>  
    ' <返 値>  なし
    ' <備 考>  None
    '-------------------------------------------------------------------------------
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' The same SelectData that F5, Enter in the grid and double-click call.
        SelectData()

    End Sub

End Class
