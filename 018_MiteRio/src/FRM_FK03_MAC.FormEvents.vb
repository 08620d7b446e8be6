' Builds and runs a lookup form that lists records in an 11-column spread grid, filters them with
' search conditions and lets the user pick rows. The constructor stores the caller's initial
' conditions. It then sets up the grid, shortcuts, office combo and default conditions through
' MyInitialize. Load restores column widths and window placement from the ini file and runs the
' first search. Closing is normally turned into Hide, so the same instance and its last result set
' can be shown again, with the picked row kept in m_nSelectRowIdx; widths and geometry are written
' back to the ini on Disposed.
Option Strict On
Option Explicit On
Option Infer Off

Imports FK03Mac


Partial Public Class FRM_FK03_MAC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent runs first so the grid and controls exist when MyInitialize configures
    ''' them. Failure is detected only through the message text, not through MyInitialize's return
    ''' code: a non-empty sErrMsg is shown and the form's DialogResult is set to Abort.
    ''' </summary>
    Public Sub New(ByVal PI_InitialCond As FK03Mac.gtypFK03MacInitialCond)
        '---------------------------------------------------------------------
        '       機能：コンストラクタ
        '       引数：PI_InitialCond：    画面起動時の初期条件
        '    戻り値：なし
        '---------------------------------------------------------------------

        InitializeComponent()

        Dim sErrMsg As String = ""

        Try
            m_InitialCond = PI_InitialCond

            '初期化処理
            MyInitialize(sErrMsg)

            ' Exit Sub still passes through Finally, so the message check runs on both the normal
            ' path and the exception path.
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message ends with this
            ' form's type name and the method name (".ctor" here); the same pattern is used in
            ' every catch block below.
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns C_NORMAL only after every step succeeds; nRet starts at -255 and each early Return
    ''' keeps that value. The order matters: the office combo is filled before InitJoken selects an
    ''' entry in it, and the default date is computed before InitJoken copies it into the date box.
    ''' </summary>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer
        '---------------------------------------------------------------------
        '       機能：初期化処理
        '     引数  ：  PO_ErrMsg      IO  エラーメッセージ
        '     戻り値：  0:終了   0<:警告   0>:エラー
        '---------------------------------------------------------------------

        Dim nRet As Integer = -255


        Try
            '--------------------
            '   変数初期化
            '--------------------
            PO_ErrMsg = ""

            '--------------------
            '   スプレッド共通設定
            '--------------------
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            spd1.Dock = System.Windows.Forms.DockStyle.Fill
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)


            '明細部
            With spd1_Main
                'すべての行／列の高さ・幅を変更可能にする
                .Columns(-1).Resizable = True

                'All行ヘッダー列の幅を変更不可にする
                .RowHeader.Columns(-1).Resizable = False

                '行高さを20ドットに統一
                .Rows.Default.Height = 20

                'All行の高さを変更不可とする
                .Rows(-1).Resizable = False

                'All列ヘッダーの高さを変更不可とする
                .ColumnHeader.Rows(-1).Resizable = False

                'セル選択モードを行始点とする
                spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows

                '複数行選択可？
                If m_InitialCond.CanMultiSelect = True Then
                    ' MultiSelect pairs with FormClosing reading SelectionCount and GetSelection,
                    ' while RowMode pairs with ActiveRowIndex there, so change both places
                    ' together.
                    .OperationMode = FarPoint.Win.Spread.OperationMode.MultiSelect
                Else
                    .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
                End If

                ' With auto-generation off, the grid shows only the 11 columns defined below,
                ' whatever fields the bound data contains.
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False

                '列数の設定
                .ColumnCount = 11

                'フィールド名設定
                For nCol As Integer = 0 To 10
                    ' Each column binds by the name of the colIdx member with the same number,
                    ' e.g. column 3 gets CType(3, colIdx).ToString; the same names also form the
                    ' ini keys for column widths.
                    .Columns(nCol).DataField = CType(nCol, colIdx).ToString
                Next

                ' The grid starts unbound with zero rows and is filled only by a search.
                .DataSource = Nothing
                .RowCount = 0
            End With

            'コントロールに１度だけ設定すればよい設定をする
            SetNrmCtlProperty()

            'ショートカットキーを一括設定
            If SetShortcutsAll(PO_ErrMsg) <> C_NORMAL Then
                ' -255 is returned with the message already filled by SetShortcutsAll, and the
                ' remaining controls stay unconfigured.
                Return nRet
            End If

            '事業所コンボのセット
            If FK04_SetCombo_Jigyou(True, PO_ErrMsg, cboJigyou) < C_NORMAL Then
                Return nRet
            End If

            'ヘッダー（品番画面のキャプション）の設定
            lblHinBnr1_Title.Text = gstrHIN_BNR1.Trim
            lblHinBnr2_Title.Text = gstrHIN_BNR2.Trim
            lblHinBnr3_Title.Text = gstrHIN_BNR3.Trim
            lblHinBnr4_Title.Text = gstrHIN_BNR4.Trim
            lblHinBnr5_Title.Text = gstrHIN_BNR5.Trim
            lblHinBnr6_Title.Text = gstrHIN_BNR6.Trim

            With Me
                '伝票日付（デフォルト値）
                m_sSearchYmd_1_Def = Com06_ToDate(gcnnMain.GetSvrTime(False).Substring(0, 7) & "/01", Com06.DATESTR_TYPE.SLASH_YMD).AddMonths(gunyDEN_SEARCH_DEFAULT_YMD).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                ' The upper date bound defaults to empty, leaving the range open-ended.
                m_sSearchYmd_2_Def = ""

                '==============================
                '検索条件の設定
                '==============================
                InitJoken()

                '==============================
                '伝票機能の有無による表示設定
                '==============================
                If DispSetting_By_DenpyoKinou(PO_ErrMsg) <> C_NORMAL Then
                    Return nRet
                End If


                '==============================
                '「Dbログのみ対象」表示設定
                '==============================
                If m_InitialCond.Default_LogData = 0 Then
                    '「Dbログのみ対象」関連を非表示
                    lblLogData_Title.Visible = False

                    With pnlLogData
                        .Enabled = False
                        .Visible = False
                    End With
                    ' When Default_LogData is 0, column 0 is hidden together with the log-data
                    ' panel; RestoreColWidth, which runs later in Load, skips invisible columns,
                    ' so no saved width is applied to it.
                    spd1_Main.Columns(0).Visible = False
                Else
                    '「Dbログのみ対象」関連を表示
                    lblLogData_Title.Visible = True

                    With pnlLogData
                        .Enabled = True
                        .Visible = True
                    End With
                    spd1_Main.Columns(0).Visible = True
                End If


                ' The select-all and clear buttons are shown only when several rows can be
                ' selected.
                If m_InitialCond.CanMultiSelect = True Then
                    btnAll.Visible = True
                    btnNone.Visible = True
                Else
                    btnAll.Visible = False
                    btnNone.Visible = False
                End If

                ' The F10 handler checks CanUseDenpyoHyouji again on its own, not only the
                ' button's state.
                If m_InitialCond.CanUseDenpyoHyouji = True Then
                    btnDenpyo.Visible = True
                Else
                    btnDenpyo.Visible = False
                End If

                '選択ボタンを使用不可にしておく
                btnSelect.Enabled = False

                lblSrsrchTop.Text = ""

                '戻り値セット
                nRet = C_NORMAL
            End With

        Catch ex As Exception
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name

        End Try


        Return nRet
    End Function

    Private Sub FRM_FK03_MAC_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim sErrMsg As String = ""
        Dim sVal As String = ""

        If m_IsFirstCall = True Then

            'ini格納用セクション名
            m_sIniSectionNm = Me.Name & " <= " & Me.Owner.Name

            '列幅復元
            RestoreColWidth()

            '検索条件部の高さを調整
            If ShrinkJoken2Panel(sErrMsg) <> C_NORMAL Then
                ' A failure to shrink the condition area is reported, but Load continues.
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Re-applies the current detail flag so the panel's visibility, the group height and
            ' the button caption all agree with m_IsDispJoken2.
            DispJoken2(m_IsDispJoken2)
            If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", sVal) = C_NORMAL AndAlso IsNumeric(sVal) Then
                ' The saved value is the integer of FormWindowState. 2 (Maximized) restores a
                ' maximized window. 1 (Minimized) is not restored; the form is placed at the top
                ' right as on a first run. Any other value restores Left, Top, Width and Height
                ' one by one, skipping each key that is missing or not numeric.
                Select Case CInt(sVal)
                    Case FormWindowState.Minimized
                        Com09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)
                    Case FormWindowState.Maximized

                        Me.WindowState = FormWindowState.Maximized

                    Case Else
                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", sVal) = C_NORMAL AndAlso IsNumeric(sVal) Then
                            Me.Left = CInt(sVal)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", sVal) = C_NORMAL AndAlso IsNumeric(sVal) Then
                            Me.Top = CInt(sVal)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", sVal) = C_NORMAL AndAlso IsNumeric(sVal) Then
                            Me.Width = CInt(sVal)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", sVal) = C_NORMAL AndAlso IsNumeric(sVal) Then
                            Me.Height = CInt(sVal)
                        End If

                End Select
            Else
                ' With no saved state, or a non-numeric one, the form gets the default top-right
                ' placement.
                Com09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)
            End If
            SearchData(False)

        Else
            ' Later loads reuse the previous result when both the last SQL and the DataSet are
            ' still held; the DataSet is released only in Disposed, and hiding keeps the instance
            ' alive.
            If m_sSql <> "" AndAlso Not _resultDataSet Is Nothing Then
                'メモリ上から復元出来る
                SearchData(True)
            Else
                '前回の検索結果がメモリ上に残っていない場合は再度一覧検索する
                SearchData(False)
            End If


        End If

        ' Cleared after both branches, so the section naming, ini restore and placement run once
        ' per instance.
        m_IsFirstCall = False

    End Sub

    ''' <summary>
    ''' Whenever other code disables the form, the wait cursor and progress animation appear, and
    ''' re-enabling stops them; each disable must be matched by an enable or the animation keeps
    ''' running.
    ''' </summary>
    Private Sub FRM_FK03_MAC_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Me.Enabled = True Then
            Me.Cursor = System.Windows.Forms.Cursors.Default

            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' Each shortcut acts only while its button is enabled and marks the key handled. It first
    ''' moves focus to the button, so the control being edited loses focus just as it would on a
    ''' mouse click, then calls the same routine as the button's Click handler.
    ''' </summary>
    Private Sub FRM_FK03_MAC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '-------------------------------------------------------------------------------
        '   機能：キー押下処理
        '   引数：(キー押下イベントの)KeyEventArgs
        '   戻値：無し
        '-------------------------------------------------------------------------------

        Select Case e.KeyCode
            Case Keys.F1      '検索ボタン
                If btnSearch.Enabled = True Then
                    e.Handled = True
                    btnSearch.Focus()
                    SearchData(False)
                End If
            Case Keys.F8      '検索条件拡張ボタン
                If btnSyousai.Enabled = True Then
                    e.Handled = True
                    btnSyousai.Focus()
                    DispJoken2(Not m_IsDispJoken2)
                End If
            Case Keys.F10     '伝票ボタン
                If btnDenpyo.Enabled = True AndAlso m_InitialCond.CanUseDenpyoHyouji = True Then
                    e.Handled = True
                    btnDenpyo.Focus()
                    DenpyoHyouji()
                End If
            Case Keys.A     'すべて選択ボタン
                ' Alt must be held, so a plain A or C typed into a text box passes through; the
                ' non-short-circuit And evaluates both sides.
                If e.Alt = True And btnAll.Enabled = True Then    'Altキーが押されていたら
                    e.Handled = True
                    btnAll.Focus()
                    SelectRowsAllOrNone(True)
                End If
            Case Keys.C     '選択解除ボタン
                If e.Alt = True And btnNone.Enabled = True Then    'Altキーが押されていたら
                    e.Handled = True
                    btnNone.Focus()
                    SelectRowsAllOrNone(False)
                End If
            Case Keys.F5    '選択ボタン
                If btnSelect.Enabled = True Then
                    e.Handled = True
                    btnSelect.Focus()
                    SelectData()
                End If
            Case Keys.Escape    '閉じるボタン
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()
                    ' Close goes through FormClosing, which hides the form instead while
                    ' LetFormClose is False.
                    Me.Close()
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Only user, programmatic (None) and Application.Exit closes are intercepted; other reasons,
    ''' such as Windows shutdown or the owner closing, proceed normally. While
    ''' FK03Mac.m_SansyoInfo.LetFormClose is False, the close is cancelled and the form hidden, so
    ''' the instance, grid and result set survive for the next showing.
    ''' </summary>
    Private Sub FRM_FK03_MAC_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Select Case e.CloseReason
            Case CloseReason.UserClosing, CloseReason.None, CloseReason.ApplicationExitCall

                If FK03Mac.m_SansyoInfo.LetFormClose = False Then
                    With spd1_Main
                        '選択されている行を取得
                        If m_InitialCond.CanMultiSelect = True Then
                            If .SelectionCount > 0 Then
                                ' In multi-select mode the row taken is the starting row of the
                                ' first selection range, e.g. 4 when rows 4 to 6 were selected
                                ' first; with no selection the index is -1.
                                m_nSelectRowIdx = .GetSelection(0).Row
                            Else
                                m_nSelectRowIdx = -1
                            End If
                        Else
                            ' Single-select relies on the active row; -1 means nothing is chosen.
                            If .ActiveRowIndex >= 0 Then
                                m_nSelectRowIdx = .ActiveRowIndex
                            Else
                                m_nSelectRowIdx = -1
                            End If
                        End If

                    End With

                    '閉じようとしているのでキャンセル
                    e.Cancel = True
                    Me.Hide()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Releases the DataSet, then saves layout only if Load has set the section name, so a form
    ''' disposed without ever loading writes nothing. Any exception is swallowed, so disposal itself
    ''' never raises.
    ''' </summary>
    Private Sub FRM_FK03_MAC_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

        Try
            '--------------------
            '   DataSet開放
            '--------------------
            If Not _resultDataSet Is Nothing Then
                _resultDataSet.Dispose()
                _resultDataSet = Nothing
            End If

            '--------------------
            '   ini書き込みが出来る状態かを
            '   ini格納用セクション名の存在により判断
            '--------------------
            If m_sIniSectionNm <> "" Then
                '列幅保存
                SaveColWidth()


                '画面の状態を保存
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", CStr(CInt(Me.WindowState)))

                ' Position and size are saved even when the window is maximized or minimized; Load
                ' applies them only when the saved state is neither of those.
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", CStr(Me.Left))
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", CStr(Me.Top))
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", CStr(Me.Width))
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", CStr(Me.Height))
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "イベントハンドラ"

#Region "検索条件関連"
    ''' <summary>
    ''' Only the two DenYmd boxes are wired here. For a date control holding a value, it preselects
    ''' the two characters starting at offset 4 so typing replaces them; an empty control keeps the
    ''' default caret.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles txtDenYmd_Fr.GotFocus, txtDenYmd_To.GotFocus
        '-------------------------------------------------------------------------------
        '   機能：フォーカス取得
        '   引数：(フォーカス取得イベントの)EventArgs
        '   戻値：無し
        '-------------------------------------------------------------------------------
        Select Case TypeName(sender)
            Case "Ctl_GcColorDate"
                '日付
                With CType(sender, Ctl_GcColorDate)
                    If IsNothing(.Value) = False Then
                        .SelectionStart = 4
                        .SelectionLength = 2
                    End If
                End With
        End Select
    End Sub
    ''' <summary>
    ''' With the list closed, Backspace and Delete are always swallowed, so they cannot edit the
    ''' text. If the combo is enabled, writable and not already on index 0, it moves to index 0 and
    ''' sets Modified so code that tracks changes sees the reset. With the list open, the keys
    ''' behave normally.
    ''' </summary>
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles cboJigyou.KeyDown
        '-------------------------------------------------------------------------------
        '   機能：コンボボックスKeydown処理
        '   引数：(キー押下イベントの)KeyEventArgs
        '   戻値：無し
        '-------------------------------------------------------------------------------

        'ドロップダウンされていない場合
        If Not GetCustomControlIsDroppedDown(sender) Then

            Select Case e.KeyCode
                Case Keys.Back, Keys.Delete
                    e.Handled = True
                    With CType(sender, Ctl_GcColorCombo)
                        If .Enabled = True AndAlso .ReadOnly = False AndAlso .SelectedIndex <> 0 Then
                            .SelectedIndex = 0
                            .Modified = True

                        End If
                    End With

            End Select

        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SearchData(False)
    End Sub

    ''' <summary>
    ''' Toggles the detail conditions from the current m_IsDispJoken2 state, like F8.
    ''' </summary>
    Private Sub btnSyousai_Click(sender As Object, e As EventArgs) Handles btnSyousai.Click
        DispJoken2(Not m_IsDispJoken2)
    End Sub
    ''' <summary>
    ''' Resets every condition to the defaults computed once in MyInitialize; the default date is
    ''' not recalculated.
    ''' </summary>
    Private Sub btnJokenInit_Click(sender As Object, e As EventArgs) Handles btnJokenInit.Click
        InitJoken()
    End Sub
#Region "共通関連イベント"
    ''' <summary>
    ''' Enter on these radio buttons is consumed. Shift+Enter moves to the previous tab stop,
    ''' wrapping and entering nested containers. Plain Enter jumps to the search button without
    ''' starting a search.
    ''' </summary>
    Private Sub radCheckMk_KeyDown(sender As Object, e As KeyEventArgs) Handles _
        radLogData_Include.KeyDown, radLogData_Declude.KeyDown, radSortField_DenYmd.KeyDown, radSortField_DenNo.KeyDown, radSortOrder_Desc.KeyDown, radSortOrder_Asc.KeyDown

        'ドロップダウンされていない場合
        If Not GetCustomControlIsDroppedDown(sender) Then

            Select Case e.KeyCode

                Case Keys.Enter

                    e.Handled = True

                    If e.Shift = True Then
                        'シフトが押されていたら、逆順にフォーカス移動
                        Me.SelectNextControl(CType(sender, Control), False, True, True, True)
                    Else
                        '検索ボタンにフォーカスを移す
                        btnSearch.Focus()
                    End If
            End Select

        End If

    End Sub

#End Region

#End Region



#Region "一覧関連"

    ''' <summary>
    ''' A double-click selects only while btnSelect is enabled, the same guard used by F5 and Enter.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(sender As System.Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        If btnSelect.Enabled = True Then
            SelectData()
        End If
    End Sub

    ''' <summary>
    ''' Forces each visible column in every changed range to a width of at least 5, so a column
    ''' dragged to 2 ends at 5 and cannot vanish; hidden columns are left alone. RestoreColWidth
    ''' uses the same limit of 5.
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        '-------------------------------------------------------------------------------
        '   機能：列幅変更時処理
        '   引数：sender  イベント発生元のコントロール
        '       ：(列幅変更イベントの) FarPoint.Win.Spread.ColumnWidthChangedEventArgs
        '   戻値：無し
        '-------------------------------------------------------------------------------

        With spd1_Main

            Dim clmChgEx As FarPoint.Win.Spread.ColumnWidthChangeExtents
            For Each clmChgEx In e.ColumnList

                For nColIdx As Integer = clmChgEx.FirstColumn To clmChgEx.LastColumn
                    Dim col As FarPoint.Win.Spread.Column = .Columns(nColIdx)
                    '最小値強制
                    If col.Visible = True AndAlso col.Width < 5 Then
                        col.Width = 5
                    End If
                Next
            Next

        End With

    End Sub

#End Region


#Region "フッダ関連"
    ''' <summary>
    ''' Enter in the grid selects like F5 while btnSelect is enabled; otherwise the key is left to
    ''' the grid.
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnSelect.Enabled = True Then
                e.Handled = True
                SelectData()
            End If
        End If

    End Sub
    Private Sub btnDenpyo_Click(sender As Object, e As EventArgs) Handles btnDenpyo.Click
        DenpyoHyouji()
    End Sub
    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        SelectRowsAllOrNone(True)
    End Sub
    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        SelectRowsAllOrNone(False)
    End Sub
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        SelectData()
    End Sub
    ''' <summary>
    ''' Takes the same path as Escape, through FormClosing.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region
#End Region

#Region "共通処理関数"

    ''' <summary>
    ''' Applies the fixed input limits and formats once at start-up; InitJoken only clears values,
    ''' so these settings persist.
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        '-------------------------------------------------------------------------------
        '   機能：コントロールに１度だけ設定すればよいプロパティを設定する
        '   引数：なし
        '   戻値：なし
        '-------------------------------------------------------------------------------

        'Ctl_GcColorDate.GcColorDate
        With txtDenYmd_Fr
            ' All six date boxes share the same minimum and maximum.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtDenYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtFinYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtFinYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtNoukiYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtNoukiYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        'Ctl_GcColorText.GcColorText
        With txtJyuNo_Fr
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            ' The order-number range boxes use the DenNo character set and accept up to 9
            ' characters.
            .MaxLength = 9
        End With

        With txtJyuNo_To
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With


        'Ctl_GcColorNum.GcColorNum
        With txtSunpou1_Fr
            .orgMinValue = 0
            ' 99999999 * 0.01D is 999999.99, a six-digit integer part with two decimals, which
            ' matches the 6 and 2 given to SetInputFields; the minimum of 0 excludes negatives.
            ' The other five dimension boxes repeat these settings.
            .orgMaxValue = 99999999 * 0.01D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

        With txtSunpou1_To
            .orgMinValue = 0
            .orgMaxValue = 99999999 * 0.01D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

        With txtSunpou2_Fr
            .orgMinValue = 0
            .orgMaxValue = 99999999 * 0.01D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

        With txtSunpou2_To
            .orgMinValue = 0
            .orgMaxValue = 99999999 * 0.01D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

        With txtSunpou4_Fr
            .orgMinValue = 0
            .orgMaxValue = 99999999 * 0.01D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

        With txtSunpou4_To
            .orgMinValue = 0
            .orgMaxValue = 99999999 * 0.01D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

    End Sub

    ''' <summary>
    ''' The name list is created and cleared but receives no entries, so SetShortcuts gets an empty
    ''' array. It returns C_NORMAL unless an exception occurs, because SetShortcuts' own result is
    ''' not examined.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        '---------------------------------------------------------------------
        '   機能：ショートカットキー設定
        '     引数：    PO_ErrMsg    IO  エラーメッセージ
        '     戻り値：  0:終了   0>:エラー
        '---------------------------------------------------------------------

        Dim nRet As Integer = -255


        Dim asAddControlNm As New System.Collections.Generic.List(Of String)

        Try
            '--------------------
            '   変数初期化
            '--------------------
            PO_ErrMsg = ""
            asAddControlNm.Clear()


            '------------------------------------
            '   全画面共通のコントロール
            '------------------------------------
            SetShortcuts(Me, GcShortcut1, asAddControlNm.ToArray, True)

            '戻り値セット
            nRet = C_NORMAL

        Catch ex As Exception
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name

        End Try


        Return nRet
    End Function

    ''' <summary>
    ''' For each of the 11 columns that is visible, reads "ColWidth_" plus the colIdx name from this
    ''' form's section. Only numeric values of 5 or more are applied, so "3" or "abc" leave the
    ''' designer width. Any exception, e.g. a numeric string too large for CInt, stops the loop and
    ''' is shown in a message box.
    ''' </summary>
    Private Sub RestoreColWidth()
        '-------------------------------------------------------------------------------
        '   機能：列幅復元
        '   引数：なし
        '   戻値：なし
        '-------------------------------------------------------------------------------
        Dim sErrMsg As String = ""
        Dim sVal As String = ""
        Try


            With spd1_Main
                For nCol As Integer = 0 To 10

                    Dim col As FarPoint.Win.Spread.Column
                    col = .Columns(nCol)

                    '可視の場合のみ
                    If col.Visible = True Then
                        'iniから前回保存された列幅を取得し、幅を設定
                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(nCol, colIdx).ToString, sVal) = C_NORMAL Then
                            If IsNumeric(sVal) = True AndAlso CInt(sVal) >= 5 Then
                                col.Width = CInt(sVal)
                            End If
                        End If
                    End If

                    col = Nothing
                Next
            End With

        Catch ex As Exception
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name

        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Saves all 11 widths, hidden columns included, under the same keys RestoreColWidth reads; it
    ''' needs m_sIniSectionNm, which Disposed checks before calling.
    ''' </summary>
    Private Sub SaveColWidth()
        '-------------------------------------------------------------------------------
        '   機能：現在の列幅をiniに保存
        '   引数：なし
        '   戻値：なし
        '-------------------------------------------------------------------------------
        With spd1_Main
            '列幅の保存
            For nCol As Integer = 0 To 10
                Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(nCol, colIdx).ToString, CStr(.Columns(nCol).Width))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Switches the group between the two stored heights and sets the caption to "－" when expanded
    ''' and "＋" when collapsed. m_IsDispJoken2 records the state, so F8 and the button both toggle
    ''' from it.
    ''' </summary>
    Private Sub DispJoken2(ByVal PI_IsDisp As Boolean)
        '---------------------------------------------------------------------
        '   機能：検索条件（詳細）の表示・非表示
        '   引数：PI_IsDisp   I   True:表示する　False：非表示にする
        '---------------------------------------------------------------------

        If PI_IsDisp = True Then
            '表示する場合

            With pnlJoken2
                .Enabled = True
                .Visible = True
            End With

            grpJoken2.Height = m_nGrpJoken2Height_Disp

            btnSyousai.Text = "－(F8)"
            m_IsDispJoken2 = True
        Else
            '表示しない場合
            With pnlJoken2
                .Enabled = False
                .Visible = False
            End With

            grpJoken2.Height = m_nGrpJoken2Height_Hide

            btnSyousai.Text = "＋(F8)"
            m_IsDispJoken2 = False
        End If


    End Sub

    ''' <summary>
    ''' Clears each condition and, for code boxes, calls CdCheck after clearing so each control
    ''' re-evaluates its now-empty code.
    ''' </summary>
    Private Sub InitJoken()

        Dim sErrMsg As String = ""

        Try

            '-------------------------------------------------------------------------------
            '   機能：検索条件の初期化処理
            '   引数：なし
            '   戻値：なし
            '-------------------------------------------------------------------------------

            With txtSirskCd
                .Text = ""
                .CdCheck()
            End With
            ' Only the Include value checks the include option; any other value of Default_LogData
            ' checks Declude.
            If m_InitialCond.Default_LogData = genmFK03MacInitialCond_LogData.Include Then
                radLogData_Include.Checked = True
            Else
                radLogData_Declude.Checked = True
            End If

            txtDenNo_Fr.Text = ""
            txtDenNo_To.Text = ""

            ' Any is set first as a fallback, and the Select below may then overwrite it with Irai
            ' or Jisseki.
            radKakouFl_Any.Checked = True

            txtDenYmd_Fr.Text = m_sSearchYmd_1_Def
            txtDenYmd_To.Text = m_sSearchYmd_2_Def

            txtFinYmd_Fr.Text = ""
            txtFinYmd_To.Text = ""

            txtNoukiYmd_Fr.Text = ""
            txtNoukiYmd_To.Text = ""
            Select Case m_InitialCond.Default_KakouFl
                Case genmFK03InitialCond_KakouFl.Irai
                    radKakouFl_Irai.Checked = True
                Case genmFK03InitialCond_KakouFl.Jisseki
                    radKakouFl_Jisseki.Checked = True
                Case Else
                    radKakouFl_Any.Checked = True
            End Select

            txtJyuNo_Fr.Text = ""
            txtJyuNo_To.Text = ""

            With txtNounyuCd
                .Text = ""
                .CdCheck()

            End With

            ' Selects the login office gstrInpJigyou when so configured, otherwise the first
            ' entry; the combo must already be filled, which MyInitialize does before calling
            ' here.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                FK04_GetComboSelectIndex(CObj(cboJigyou), gstrInpJigyou, True, 0, 0)
            Else
                cboJigyou.SelectedIndex = 0
            End If

            With txtBukaCd
                .Text = ""
                .CdCheck()
            End With

            With txtTanCd
                .Text = ""
                .CdCheck()
            End With

            txtKakousyucd.Text = ""
            lblKakouSyuNm.Text = ""

            With txtHinCd
                .Text = ""
                .CdCheck()
            End With
            txtHinNm_Like.Text = ""

            With txtHinBnrCd1
                .Text = ""
                .CdCheck()
            End With

            With txtHinBnrCd2
                .Text = ""
                .CdCheck()
            End With

            With txtHinBnrCd3
                .Text = ""
                .CdCheck()
            End With

            With txtHinBnrCd4
                .Text = ""
                .CdCheck()
            End With

            With txtHinBnrCd5
                .Text = ""
                .CdCheck()
            End With

            With txtHinBnrCd6
                .Text = ""
                .CdCheck()
            End With

            txtBikou_Like.Text = ""

            With txtInpmanCd
                .Text = ""
                .CdCheck()
            End With

            '--計上項目
            txtSunpou1_Fr.Text = ""
            txtSunpou1_To.Text = ""

            txtSunpou2_Fr.Text = ""
            txtSunpou2_To.Text = ""

            txtSunpou4_Fr.Text = ""
            txtSunpou4_To.Text = ""

            ' The sort defaults to document date, descending.
            radSortField_DenYmd.Checked = True
            radSortOrder_Desc.Checked = True

        Catch ex As Exception
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name

        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Clears the message and reports C_NORMAL without changing any control, so its call in
    ''' MyInitialize stops initialization only if an exception occurs.
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        '-------------------------------------------------------------------------------
        '   機能：伝票機能の有無に対応したコントロールの表示設定
        '   引数：   PO_ErrMsg   IO  エラーメッセージ
        '   戻値：  0:終了   0<:警告   0>:エラー
        '-------------------------------------------------------------------------------

        Dim nRet As Integer = -255


        Try

            '--------------------
            '   変数初期化
            '--------------------
            PO_ErrMsg = ""

            'ここに特にやることはない

            '戻り値セット
            nRet = C_NORMAL

        Catch ex As Exception
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name

        End Try


        Return nRet
    End Function


#End Region

End Class
