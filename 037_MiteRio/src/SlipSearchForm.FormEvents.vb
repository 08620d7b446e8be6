' Collects search conditions, runs SearchData to fill the ten-column sheet spd1_Main, and passes
' the chosen rows to SelectData. The constructor stores the caller's conditions and runs
' MyInitialize, which sets up the grid, the combos, the labels, the default start date and which
' controls show. The first Load restores column widths and window placement from an INI section
' and then searches. Closing is normally turned into Hide, so the instance, its results and its
' last selected row survive to the next showing. Disposed writes widths and window placement back
' to the INI file. Function keys reach the same routines as the buttons, and each acts only while
' its button is enabled.
Imports FarPoint.Win.Spread

Partial Public Class SlipSearchForm
    Inherits System.Windows.Forms.Form

#Region " メンバー "

    ''' <summary>ユーザー指定デフォルト検索開始年月日</summary>
    Private m_sSearchYmd_1_Def As String = ""
    ''' <summary>ユーザー指定デフォルト検索終了年月日</summary>
    Private m_sSearchYmd_2_Def As String = ""
    ''' <summary>
    ''' When this is non-empty and m_ds is not Nothing, a later Load calls SearchData(True) instead
    ''' of SearchData(False).
    ''' </summary>
    Private m_sSql As String = ""
    ''' <summary>直前に選択した、もしくは初期化時に引き当て可能な行番号。選択が1行の場合に入れる</summary>
    Private m_nSelectRowIdx As Integer = -1
    ''' <summary>MOVE画面で一部更新が発生すると、onリストの再検索が必要だが、全更新するとOnリストは全て削除済として表示が除外されるため、一旦検索されたリストを保守する場合、Trueとする</summary>
    Private m_RefreshOnly_On_Knsk As Boolean = False
    ''' <summary>列幅と画面最大・最小化を保存するINIファイルのセクション名</summary>
    Private m_sIniSectionNm As String = ""

    ''' <summary>バックグラウンド処理内部エラーメッセージ</summary>
    Private m_sBgErrMsg As String = ""

#End Region

    ''' <summary>
    ''' m_InitialCond is assigned before MyInitialize because MyInitialize reads CanMultiSelect,
    ''' Default_LogData and CanUseDenpyoHyouji from it.
    ''' </summary>
    Public Sub New(ByVal PI_InitialCond As SlipLookup.gtypFK03NskInitialCond)

        Const SUBNAME As String = "New"

        ' Holds either the message MyInitialize hands back or the text of a caught exception; any
        ' non-empty value triggers the message box in Finally.
        Dim strErrMsg As String = ""

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Try
            'フォーム初期設定
            m_InitialCond = PI_InitialCond
            ' Only the ByRef message is tested afterwards, so a failure counts here only if it put
            ' text into strErrMsg.
            MyInitialize(strErrMsg)

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the running method, so the message ends with
            ' this class's type name and "New", set off from the exception text by two CR LF
            ' pairs.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
                ' The form is still created, but DialogResult is left as Abort for the caller to
                ' inspect.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

#Region " 初期化 "

    ''' <summary>
    ''' Starts at -255 and sets 0 only at the very end, so a helper failure (a nonzero result, or a
    ''' negative result from the FK04 calls) or an exception returns -255 with PO_ErrMsg filled by
    ''' that helper or by the Catch block.
    ''' </summary>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        Const SUBNAME As String = "MyInitialize"

        MyInitialize = -255

        Try

            PO_ErrMsg = ""

            ' The tab strip is always shown, and the spread fills its container.
            spd1.TabStripPolicy = TabStripPolicy.Always
            spd1.Dock = DockStyle.Fill

            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            With spd1_Main

                ' Index -1 applies a setting to all columns or rows, so users may resize columns
                ' but not rows, the row header or the column-header row.
                .Columns(-1).Resizable = True
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False
                spd1.SelectionBlockOptions = SelectionBlockOptions.Columns

                ' FormClosing reads the chosen row differently in the two modes: it uses the first
                ' selection block in MultiSelect and the active row in RowMode.
                If m_InitialCond.CanMultiSelect = True Then
                    .OperationMode = OperationMode.MultiSelect
                Else
                    .OperationMode = OperationMode.RowMode
                End If

                ' Automatic column generation, cell typing and sizing are switched off, so binding
                ' a data source keeps the ten columns defined below with their types and widths.
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False

                ' Each column 0 to 9 is bound by DataField to the name of the colIdx member with
                ' that value, so column 3 binds to the field named CType(3, colIdx).ToString().
                ' RestoreColWidth and SaveColWidth build their INI keys from the same names.
                .ColumnCount = 10
                For ii As Integer = 0 To 9
                    .Columns(ii).DataField = CType(ii, colIdx).ToString()
                Next

                ' The grid starts unbound with no rows until SearchData runs.
                .DataSource = Nothing
                .RowCount = 0

            End With

            ' Sets the ranges and formats of the date, number and size input boxes before any
            ' condition is filled in.
            SetNrmCtlProperty()

            ' A nonzero result leaves MyInitialize at -255, with the message already set by the
            ' helper.
            If SetShortcutsAll(PO_ErrMsg) <> 0 Then
                GoTo EndRtn
            End If

            '固定手動のコンボセット
            If SetStaticCombo(PO_ErrMsg) <> 0 Then
                ' SetStaticCombo signals failure with a nonzero result, like SetShortcutsAll.
                GoTo EndRtn
            End If

            '事業コンボセット
            If FK04.FK04_SetCombo_Jigyou(True, PO_ErrMsg, cboJigyou) < 0 Then
                ' The FK04 combo loaders signal failure with a negative result, not merely a
                ' nonzero one.
                GoTo EndRtn
            End If

            '品番区分タイトルセット
            lblHinBnr1_Title.Text = gstrHIN_BNR1.Trim()
            ' The six label captions are taken from global strings, with surrounding spaces
            ' trimmed.
            lblHinBnr2_Title.Text = gstrHIN_BNR2.Trim()
            lblHinBnr3_Title.Text = gstrHIN_BNR3.Trim()
            lblHinBnr4_Title.Text = gstrHIN_BNR4.Trim()
            lblHinBnr5_Title.Text = gstrHIN_BNR5.Trim()
            lblHinBnr6_Title.Text = gstrHIN_BNR6.Trim()

            '頭品種コンボセット
            If FK04.FK04_SetCombo_HinSyu(True, PO_ErrMsg, cboHinSyu) < 0 Then
                ' Same negative-result rule as the other FK04 loader.
                GoTo EndRtn
            End If

            With Me

                '検索開始日(デフォルト)　システム月初からm_nyuSEARCH_DEFAULT_YM月前の月初日
                Dim wkDate As Date = Com06_ToDate(gcnnMain.GetSvrTime(False).Substring(0, 7) + "/01", DATESTR_TYPE.SLASH_YMD)
                ' The first seven characters of the server time string (year and month) plus "/01"
                ' give the first day of the server's current month. AddMonths then applies the
                ' configured offset, so an offset of -3 gives the first day three months earlier.
                ' This assumes GetSvrTime returns text that begins with a slash-separated year and
                ' month.
                wkDate = wkDate.AddMonths(gunyDEN_SEARCH_DEFAULT_YMD)
                ' Formatting with the invariant culture keeps the stored yyyyMMdd string
                ' independent of the user's calendar settings.
                .m_sSearchYmd_1_Def = wkDate.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                '検索終了日(デフォルト)　ブランク(制限無し)
                m_sSearchYmd_2_Def = ""

                '抽出条件クリア
                InitJoken()

                ' Any nonzero result ends initialization at -255.
                If DispSetting_By_DenpyoKinou(PO_ErrMsg) <> 0 Then
                    GoTo EndRtn
                End If

                'ロットログ表示設定パネル
                If m_InitialCond.Default_LogData = SlipLookup.genmFK03NskInitialCond_LogData.OutOfUse Then
                    ' The title, the panel and grid column 0 are hidden together. RestoreColWidth
                    ' skips invisible columns, so no saved width is applied to column 0 while it
                    ' is hidden.
                    lblLogData_Title.Visible = False
                    With pnlLogData '該当項目を編集不能
                        .Enabled = False
                        .Visible = False
                    End With
                    spd1_Main.Columns(0).Visible = False
                Else
                    lblLogData_Title.Visible = True
                    With pnlLogData '該当項目を編集可
                        .Enabled = True
                        .Visible = True
                    End With
                    spd1_Main.Columns(0).Visible = True
                End If

                '複数選択ボタン表示設定
                If m_InitialCond.CanMultiSelect = True Then
                    ' The all and none buttons appear only when multi-select is allowed.
                    btnAll.Visible = True
                    btnNone.Visible = True
                Else
                    btnAll.Visible = False
                    btnNone.Visible = False
                End If
                'Combine伝票表示ボタン設定
                If m_InitialCond.CanUseDenpyoHyouji = True Then
                    ' The button is shown only when the caller allows it; F10 also checks the same
                    ' flag.
                    btnDenpyo.Visible = True
                Else
                    btnDenpyo.Visible = False
                End If

                ' The double-click, the Enter key in the grid and F5 all test btnSelect.Enabled,
                ' so nothing can be selected until other code enables this button.
                btnSelect.Enabled = False

                lblSrsrchTop.Text = ""

                ' Reached only after every step above has succeeded.
                MyInitialize = 0
            End With

        Catch ex As Exception
            ' Same message format as in New: the exception text, then the class and method names.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name

        End Try

' Both the GoTo exits and the normal path leave here, so the return value is whatever was last
' assigned: 0 or -255.
EndRtn:
        Exit Function

    End Function

#End Region

#Region " 画面Load で発生した非同期処理出力データ関連 "

    ''' <summary>
    ''' True until the first Load finishes; only that first Load restores layout and placement.
    ''' </summary>
    Private m_IsFirstCall As Boolean = True
#End Region

#Region " 画面イベント "

    ''' <summary>画面Load</summary>
    Private Sub SlipSearchForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim wkErrMsg As String = ""
        Dim strRead As String = ""

        If m_IsFirstCall = True Then

            ' The section name joins this form's Name with its owner's Name, so the form keeps
            ' separate widths and placement for each owner. Owner must be set before the first
            ' showing, or reading Me.Owner.Name throws. Disposed saves only when this name is
            ' non-empty.
            m_sIniSectionNm = Me.Name & " <= " & Me.Owner.Name

            ' Runs after MyInitialize has set column visibility, so hidden columns keep their
            ' designer width.
            Call RestoreColWidth()

            ' A failure here is only reported; Load continues.
            If ShrinkJoken2Panel(wkErrMsg) <> 0 Then
                MessageBox.Show(wkErrMsg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If

            ' Applies the current expanded or collapsed state, which is initially collapsed.
            Call DispJoken2(m_IsDispJoken2)

            Dim myForm As Form

            '初期画面配置決定
            If Com05_IniGet(gstrMyPgIniFullPath, Me.m_sIniSectionNm, "WindowState", strRead) = 0 AndAlso IsNumeric(strRead) Then

                ' The WindowState value saved by Disposed decides placement. A minimized window is
                ' not restored minimized; it is placed at the right top, as when no value is
                ' stored. For the normal state, each of left, top, width and height is applied
                ' only if its key reads as a number, and otherwise the designer value stays.
                Select Case CInt(strRead)
                    Case FormWindowState.Minimized
                        myForm = Me
                        Call COM09_LocateForm(myForm, Com09_PosH.Right, Com09_PosV.Top)

                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized

                    Case Else
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.m_sIniSectionNm, "GamenLeft", strRead) = 0 AndAlso IsNumeric(strRead) Then
                            Me.Left = CInt(strRead)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.m_sIniSectionNm, "GamenTop", strRead) = 0 AndAlso IsNumeric(strRead) Then
                            Me.Top = CInt(strRead)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.m_sIniSectionNm, "GamenWidth", strRead) = 0 AndAlso IsNumeric(strRead) Then
                            Me.Width = CInt(strRead)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.m_sIniSectionNm, "GamenHeight", strRead) = 0 AndAlso IsNumeric(strRead) Then
                            Me.Height = CInt(strRead)
                        End If
                End Select

            Else

                myForm = Me
                Call COM09_LocateForm(myForm, Com09_PosH.Right, Com09_PosV.Top)

            End If

            ' The first showing always runs a fresh search with False.
            SearchData(False)

        Else
            ' A later Load calls SearchData(True) only when an earlier search left both SQL text
            ' and a dataset; otherwise it searches anew.
            If m_sSql <> "" AndAlso m_ds IsNot Nothing Then
                '検索結果ありの場合
                SearchData(True)
            Else
                SearchData(False)
            End If
        End If

        m_IsFirstCall = False

    End Sub

    Private Sub SlipSearchForm_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.EnabledChanged

        ' Other code that disables the form while it works gets the wait cursor and the progress
        ' animation automatically; enabling the form again restores both.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default

            Ani_ProgressRev1.EndDsp()

        Else
            Me.Cursor = Cursors.WaitCursor

            Ani_ProgressRev1.StartDsp()

        End If

    End Sub

    ''' <summary>特定のKeyDownキー操作</summary>
    Private Sub SlipSearchForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Each shortcut works only while its button is enabled. It marks the key handled, moves
        ' focus to the button, then calls the routine that the button's Click handler calls.
        Select Case e.KeyCode

            Case Keys.F1

                If btnSearch.Enabled Then
                    e.Handled = True
                    btnSearch.Focus()
                    SearchData(False)
                End If

            Case Keys.F8

                If btnSyousai.Enabled Then
                    e.Handled = True
                    btnSyousai.Focus()
                    DispJoken2(Not m_IsDispJoken2)
                End If

            Case Keys.F10

                ' F10 also needs CanUseDenpyoHyouji, the flag that decides whether btnDenpyo is
                ' visible.
                If btnDenpyo.Enabled AndAlso m_InitialCond.CanUseDenpyoHyouji = True Then
                    e.Handled = True
                    btnDenpyo.Focus()
                    Call DenpyoHyouji()
                End If

            Case Keys.A

                ' Alt+A selects all rows and Alt+C clears the selection.
                If e.Alt = True And btnAll.Enabled Then
                    e.Handled = True
                    btnAll.Focus()
                    SelectRowsAllOrNone(True)
                End If

            Case Keys.C

                If e.Alt = True And btnNone.Enabled Then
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

            ' Close goes through FormClosing, which normally hides the form instead of closing it.
            Case Keys.Escape
                If btnCancel.Enabled Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If

            Case Else

        End Select

    End Sub

    ''' <summary>FormClosing</summary>
    Private Sub SlipSearchForm_FormClosing(ByVal sender As Object, _
                                            ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                            Handles MyBase.FormClosing

        ' A close started by the MDI parent, Windows shutdown, Task Manager or the owner form is
        ' allowed through.
        Select Case e.CloseReason
            Case CloseReason.MdiFormClosing, CloseReason.WindowsShutDown, CloseReason.TaskManagerClosing, CloseReason.FormOwnerClosing
                'アイコンクリックによる終了指示なので終了
                Exit Sub
        End Select

        ' A shared flag lets other code force a real close.
        If SlipLookup.m_SansyoInfo.LetFormClose = True Then
            Exit Sub
        End If

        With spd1_Main

            ' Records the chosen row for later use: the row of the first selection block in
            ' multi-select mode, otherwise the active row, and -1 when there is none.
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

        ' Cancelling and hiding keeps the instance, its dataset and its SQL, so the next Load can
        ' re-run the search with True.
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>Dispose</summary>
    Private Sub SlipSearchForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

        Try

            ' Releases the dataset that holds the last search result.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            ' An empty section name means the first Load never ran, so nothing is written.
            If m_sIniSectionNm <> "" Then
                SaveColWidth()

                '画面サイズ、位置を退避
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", CInt(Me.WindowState))

                ' Position and size are saved even when the window is maximized or minimized; Load
                ' reads them back only when the saved state is neither of those.
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", Me.Left)
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", Me.Top)
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", Me.Width)
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", Me.Height)
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " コントロール・イベント "

    ''' <summary>
    ''' 対象ｺﾝﾄﾛｰﾙGotFocus時にテキストを全選択
    ''' （フォーカスに関するイベントに設定すること）
    ''' </summary>
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
                                Handles txtNshYmd_To.GotFocus, _
                                        txtNshYmd_Fr.GotFocus

        ' Matches by runtime type name. When the date box has a value, it selects two characters
        ' starting at offset 4 instead of the whole text.
        If TypeName(sender) = "Ctl_GcColorDate" Then

            With DirectCast(sender, Ctl_GcColorDate)

                If Not IsNothing(.Value) Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If

            End With

        End If
    End Sub

    ''' <summary>コンボで空白設定可能で、且つ編集不可の場合において空白設定可能とする</summary>
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles cboHinSyu.KeyDown, cboJigyou.KeyDown, cboNskKbn.KeyDown

        ' Works only while the dropdown is closed. Back and Delete are always marked handled; on
        ' an enabled, editable combo they reset the selection to index 0 (the blank first entry
        ' that SetStaticCombo gives cboNskKbn) and set Modified.
        If Not GetCustomControlIsDroppedDown(sender) Then
            Select Case e.KeyCode

                Case Keys.Back, Keys.Delete

                    e.Handled = True

                    With DirectCast(sender, Ctl_GcColorCombo)
                        If CType(sender, Control).Enabled AndAlso .ReadOnly = False Then
                            If .SelectedIndex <> 0 Then
                                .SelectedIndex = 0
                                .Modified = True
                            End If
                        End If
                    End With

            End Select
        End If

    End Sub

    Private Sub cboNskKbn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNskKbn.SelectedIndexChanged

        ' The tag of the chosen entry decides which of txtNyuSoukoCd, txtSyuSoukoCd and txtJyuNo
        ' can be edited. A box that is being locked is cleared first, and the code boxes then get
        ' CdCheck. txtJyuNo is editable only for tag 712. Tag 714 and the blank entry fall to Case
        ' Else.
        Select Case CType(cboNskKbn.SelectedItem.Tag, String)

            Case "711" '入庫処理

                txtNyuSoukoCd.ReadOnly = False
                With txtSyuSoukoCd
                    .Text = ""
                    .CdCheck()
                    .ReadOnly = True
                End With
                With txtJyuNo
                    .Text = ""
                    .ReadOnly = True
                End With

            Case "712"  '出庫処理

                With txtNyuSoukoCd
                    .Text = ""
                    .CdCheck()
                    .ReadOnly = True
                End With
                txtSyuSoukoCd.ReadOnly = False
                txtJyuNo.ReadOnly = False

            Case "710"  '倉庫間移動

                txtNyuSoukoCd.ReadOnly = False
                txtSyuSoukoCd.ReadOnly = False
                With txtJyuNo
                    .Text = ""
                    .ReadOnly = True
                End With

            Case "713" '棚卸処理

                With txtNyuSoukoCd
                    .Text = ""
                    .CdCheck()
                    .ReadOnly = True
                End With
                txtSyuSoukoCd.ReadOnly = False
                With txtJyuNo
                    .Text = ""
                    .ReadOnly = True
                End With

            Case Else

                txtNyuSoukoCd.ReadOnly = False
                txtSyuSoukoCd.ReadOnly = False
                With txtJyuNo
                    .Text = ""
                    .ReadOnly = True
                End With

        End Select

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SearchData(False)
    End Sub

    Private Sub btnSyousai_Click(sender As Object, e As EventArgs) Handles btnSyousai.Click
        DispJoken2(Not m_IsDispJoken2)
    End Sub

    ''' <summary>
    ''' Clears every search condition back to its default without searching.
    ''' </summary>
    Private Sub btnJokenInit_Click(sender As Object, e As EventArgs) Handles btnJokenInit.Click
        InitJoken()
    End Sub

    ''' <summary>
    ''' While the dropdown is closed, Shift+Enter moves focus to the previous control, and Enter
    ''' moves focus to the search button without starting a search.
    ''' </summary>
    Private Sub radCheckMk_KeyDown(sender As Object, e As KeyEventArgs) Handles radCheckMk_Off.KeyDown, radCheckMk_Any.KeyDown, radCheckMk_On.KeyDown

        If GetCustomControlIsDroppedDown(sender) Then
        Else
            Select Case e.KeyCode
                Case Keys.Return
                    e.Handled = True
                    If e.Shift Then
                        Me.SelectNextControl(CType(sender, Control), False, True, True, True)
                    Else
                        btnSearch.Focus()
                    End If
            End Select
        End If

    End Sub

#End Region

#Region " スプレッドイベント "

    Private Sub spd1_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) _
                                        Handles spd1.CellDoubleClick

        ' A double-click selects only while the select button is enabled.
        If btnSelect.Enabled Then
            Call SelectData()
        End If

    End Sub

    Private Sub spd1_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) _
                                        Handles spd1.ColumnWidthChanged

        With spd1_Main
            For Each col As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList
                For ii As Integer = col.FirstColumn To col.LastColumn

                    With .Columns(ii)
                        ' A visible column dragged narrower than 5 is widened back to 5, the same
                        ' minimum RestoreColWidth accepts, so a column can't shrink out of sight
                        ' and be saved that way.
                        If .Visible AndAlso .Width < 5 Then .Width = CSng(5)
                    End With

                Next
            Next
        End With

    End Sub

    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown

        ' Enter in the grid is consumed and acts like the select button, but only while that
        ' button is enabled.
        If e.KeyCode = Keys.Enter AndAlso btnSelect.Enabled = True Then

            e.Handled = True
            Call SelectData()

        End If

    End Sub

#End Region

#Region " ボタンイベント "

    Private Sub btnDenpyo_Click(sender As Object, e As EventArgs) Handles btnDenpyo.Click
        Call DenpyoHyouji()
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        Call SelectRowsAllOrNone(True)
    End Sub

    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        Call SelectRowsAllOrNone(False)
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        SelectData()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Goes through FormClosing, so the form is normally hidden, not disposed.
        Me.Close()
    End Sub

#End Region

#Region " プロパティ設定 "

    ''' <summary>画面コントロールのプロパティを設定する</summary>
    Private Sub SetNrmCtlProperty()
        With txtNshYmd_Fr
            ' Both date boxes accept the same fixed range.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtNshYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtJyuNo
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            ' At most 9 characters, with the format and IME mode taken from a shared settings
            ' object.
            .MaxLength = 9
        End With
        With txtSunpou1_Fr
            ' Each of the eight size boxes accepts 0 to 999999.99 and shows 2 decimals with a
            ' comma separator. The 6 and 2 given to SetInputFields match the six integer and two
            ' decimal digits of that maximum, and Delete can empty the box to null.
            .orgMinValue = 0D
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou1_To
            .orgMinValue = 0D
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou2_Fr
            .orgMinValue = 0D
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou2_To
            .orgMinValue = 0D
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou3_Fr
            .orgMinValue = 0D
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou3_To
            .orgMinValue = 0D
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou4_Fr
            .orgMinValue = 0D
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou4_To
            .orgMinValue = 0D
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
    End Sub

    '''<summary>各プロパティ、ショートカット設定</summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer 'Integer

        Const SUBNAME As String = "SetShortcutsAll"

        ' Returns 0 on success and -255 on an exception, with PO_ErrMsg filled.
        SetShortcutsAll = -255

        Dim myCtls As New List(Of String)

        Try

            PO_ErrMsg = ""
            myCtls.Clear()

            ':::ショートカット、プロパティ設定（ラジオボタン）:::

            myCtls.Add(Me.radCheckMk_Any.Name)
            myCtls.Add(Me.radCheckMk_On.Name)
            myCtls.Add(Me.radCheckMk_Off.Name)
            ' The three radio buttons are registered one by one here; their names are then passed
            ' to the form-wide SetShortcuts call.
            SetShortcuts_Control(Me.radCheckMk_Any, GcShortcut1, Nothing, False)
            SetShortcuts_Control(Me.radCheckMk_On, GcShortcut1, Nothing, False)
            SetShortcuts_Control(Me.radCheckMk_Off, GcShortcut1, Nothing, False)

            SetShortcuts(Me, GcShortcut1, myCtls.ToArray, True)

            SetShortcutsAll = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name

        End Try

    End Function

    ''' <summary>コンボのプロパティを設定する</summary>
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer 'Integer

        Const SUBNAME As String = "SetStaticCombo"

        SetStaticCombo = -255

        Try

            PO_ErrMsg = ""

            ' The blank first entry sits at index 0, which the Back/Delete handler resets to.
            ' cboNskKbn_SelectedIndexChanged reads the tags; 714 has no case of its own there.
            With cboNskKbn
                .Items.Clear()
                .AddList("", "")
                .AddList("入庫処理", "711")
                .AddList("出庫処理", "712")
                .AddList("倉庫間移動", "710")
                .AddList("在庫振替", "714")
                .AddList("棚卸処理", "713")
            End With

            SetStaticCombo = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name

        End Try

    End Function

#End Region

#Region "グリッド列幅設定保存/復旧"


    ''' <summary>列幅を適用する</summary>
    Private Sub RestoreColWidth()

        Dim wkErrMsg As String = ""
        Dim strRead As String = ""

        Try

            ' Only visible columns are restored. The value stored under "ColWidth_" plus the
            ' colIdx name must be numeric and at least 5; otherwise the current width stays.
            ' Errors are shown in a message box and not passed on.
            For ii As Integer = 0 To 9

                With spd1_Main.Columns(ii)
                    If .Visible = True Then
                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" + CType(ii, colIdx).ToString, strRead) = 0 AndAlso _
                           IsNumeric(strRead) AndAlso CInt(strRead) >= 5 Then
                            .Width = CInt(strRead)
                        End If
                    End If
                End With

            Next

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wkErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name

        Finally
            If wkErrMsg <> "" Then
                MessageBox.Show(wkErrMsg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>列幅を保存する</summary>
    Private Sub SaveColWidth()

        '列幅を保存する
        For ii As Integer = 0 To 9
            ' All ten widths are written, hidden columns included, under the same keys
            ' RestoreColWidth reads.
            Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" + CType(ii, colIdx).ToString, spd1_Main.Columns(ii).Width)
        Next

    End Sub

#End Region

#Region " 検索条件パネル操作 "

    ''' <summary>パネルサイズを常に展開されている時の表示として高さを取得する</summary>
    Private m_nGrpJoken2Height_Disp As Integer = 150
    ''' <summary>パネルサイズを縮小されている時の表示として高さを取得する</summary>
    Private m_nGrpJoken2Height_Hide As Integer = 20
    ''' <summary>検索条件パネル2表示中であればTrue</summary>
    Private m_IsDispJoken2 As Boolean = False

    ''' <summary>検索条件パネル2を表示または縮小する</summary>
    ''' <param name="PI_IsDisp">検索条件パネル2を表示する場合にTrue、縮小する場合にFalseを渡す</param>
    Private Sub DispJoken2(ByVal PI_IsDisp As Boolean)

        ' Expanding shows and enables the panel, sets the group to 150 and labels the button
        ' "－(F8)". Collapsing reverses this with height 20 and "＋(F8)". m_IsDispJoken2 records the
        ' state, so F8 and btnSyousai toggle from it.
        If PI_IsDisp Then
            With pnlJoken2
                .Enabled = True
                .Visible = True
            End With
            grpJoken2.Height = m_nGrpJoken2Height_Disp
            btnSyousai.Text = "－(F8)"
            m_IsDispJoken2 = True
        Else
            With pnlJoken2
                .Enabled = False
                .Visible = False
            End With
            grpJoken2.Height = m_nGrpJoken2Height_Hide
            btnSyousai.Text = "＋(F8)"
            m_IsDispJoken2 = False
        End If

    End Sub

#End Region

End Class
