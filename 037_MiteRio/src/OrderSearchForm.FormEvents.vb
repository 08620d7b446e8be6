' Runs the form-level events of a grid-based order search dialog. The constructor stores the
' initial conditions and calls MyInitialize, which sets up the grid columns, combos, the default
' search start and the controls those conditions show or hide. On first show, Load restores the
' column widths and window placement saved under a per-owner ini section and then searches. A user
' close is turned into Hide, and the selected row is recorded first, so the instance and its
' results live on between shows. Disposed writes the layout back, and the shortcut keys mirror the
' buttons, each acting only while its button is enabled.
Option Explicit On

Partial Public Class OrderSearchForm
    Inherits System.Windows.Forms.Form

    '========================================================================================
    ' 【 定  数 】
    '========================================================================================

    '========================================================================================
    ' 【メンバー変数】
    '========================================================================================

    Private m_sSearchYmd_1_Def As String = "" '変数名暫定
    ''' <summary>
    ''' Together with the field above, holds the default search period set in MyInitialize: the
    ''' start as a yyyyMMdd string, the end left empty.
    ''' </summary>
    Private m_sSearchYmd_2_Def As String = "" '変数名暫定

    Private m_nGrpJoken2Height_Disp As Integer = 190 '絞込2TWELL表示時のPanel2の表示上の高さ('txtKnskParam_YkNam'の表示上の最下部座標)
    Private m_nGrpJoken2Height_Hide As Integer = 20
    ''' <summary>
    ''' F8 and btnSyousai flip this through DispJoken2(Not m_IsDispJoken2), and Load passes its
    ''' current value, which is False on first show.
    ''' </summary>
    Private m_IsDispJoken2 As Boolean = False '絞込2TWELLは表示中か否か
    ''' <summary>
    ''' On a later show, a non-empty value here together with an existing m_ds makes Load call
    ''' SearchData(True) instead of running a new query.
    ''' </summary>
    Private m_sSql As String = ""
    ''' <summary>
    ''' Set in FormClosing just before hiding: the row of the first selection in multi-select mode,
    ''' the active row otherwise, or -1 when nothing is selected.
    ''' </summary>
    Private m_nSelectRowIdx As Integer = -1 '選択行インデックス
    ''' <summary>
    ''' Load restores layout and settings only while this is True, and every Load ends by setting it
    ''' to False.
    ''' </summary>
    Private m_IsFirstCall As Boolean = True '初回呼出

    Private m_RefreshOnly_On_Knsk As Boolean = False

    ''' <summary>
    ''' Stays empty until the first Load builds it, and Disposed saves the layout only when it is
    ''' non-empty.
    ''' </summary>
    Private m_sIniSectionNm As String = "" 'ini上のSection名
    Private m_sBgErrMsg As String = "" 'BGW内で発生したエラーの内容を保持


    'PGの初期化処理
    Public Sub New(ByVal PI_InitialCond As OrderLookup.gtypFK03JyuInitialCond)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        '「'デザイナーで作成されたコード」以外のコードをここに追加して下さい
        Dim psMsg As String = ""

        ' Errors reach psMsg either from MyInitialize's out parameter or from the Catch below, so
        ' the Finally block shows one message and sets DialogResult to Abort on either path.
        Try
            '-------------------------------------------------------------------
            '①フォーム画面を表示させる前に、必要な初期条件を受け取る変数にセット
            '-------------------------------------------------------------------
            m_InitialCond = PI_InitialCond

            '-----------------------------------
            '②フォーム画面のオブジェクトを初期化
            '-----------------------------------
            MyInitialize(psMsg)

        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method, so the message names this class
            ' and method rather than the place the exception was raised.
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            psMsg = ex.Message + vbNewLine + vbNewLine +
                st.GetMethod.ReflectedType.ToString + vbNewLine +
                st.GetMethod.Name

        Finally
            If psMsg <> "" Then
                MessageBox.Show(psMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                '自画面の初期化でエラーの場合起動してすぐに終了する場合は以下を記入
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    'フォームのオブジェクトを初期化するプライベートサブ
    'PO_ErrMsg	：（OUT）エラーメッセージ
    'return	：= 0：成功、< 0：失敗
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer
        '　標準的なエラーメッセージの構文
        '* 戻り値	：= 0：成功、< 0：失敗
        MyInitialize = -255
        ' The result stays -255 unless the Try runs to the end; an early Return or a caught
        ' exception leaves -255, with PO_ErrMsg filled by the failing call or by the Catch.
        Try

            '初期化
            PO_ErrMsg = ""

            'spd1の罫線等の初期設定
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never
            'Panel表示、非表示時に再描画されなくなることへの対応
            'shD対応 20220308
            spd1.Dock = DockStyle.Fill

            '入出力最強マップ、フォーカス表示設定
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            'SpreadのSheetViewオブジェクトの大部分の設定を行う
            With spd1_Main
                'データを表示しない時も、最大列位置が右に寄らない設定
                .Columns(-1).Resizable = True       'マウスによる列幅変更許可
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False         'マウスによる行高さ変更不許可
                .ColumnHeader.Rows(-1).Resizable = False  'マウスによる行高さ変更不許可
                spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows

                ' CanMultiSelect is read in three places: the grid operation mode here, the
                ' visibility of btnAll and btnNone, and how FormClosing reads the selected row.
                If m_InitialCond.CanMultiSelect = True Then
                    '複数行選択許可
                    .OperationMode = FarPoint.Win.Spread.OperationMode.MultiSelect
                Else
                    '行単位で選択
                    .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
                End If

                'オートジェネレートカラム無し（コントロールの列を使用）
                .AutoGenerateColumns = False
                'セル種類の自動設定をしない
                .DataAutoCellTypes = False
                'オートカラムサイズ無効
                .DataAutoSizeColumns = False
                '列数設定
                .ColumnCount = colIdx.INPMAN_RM + 1
                'データソースとの連携を解除
                For i As Integer = 0 To colIdx.INPMAN_RM
                    ' Each column index i gets the name of colIdx value i as its DataField, so a
                    ' data source bound later fills the columns by those names. ColumnCount is
                    ' INPMAN_RM + 1 so that the loop up to INPMAN_RM covers every column.
                    .Columns(i).DataField = CType(i, colIdx).ToString
                Next
                ' Clearing the data source and the row count leaves the grid empty until a search
                ' fills it.
                .DataSource = Nothing
                .RowCount = 0
            End With

            'その他のコントロール初期設定
            SetNrmCtlProperty()

            'ショートカットキー設定
            If SetShortcutsAll(PO_ErrMsg) <> Com01Def.C_OK Then
                ' PO_ErrMsg keeps whatever SetShortcutsAll wrote, and the constructor shows it.
                Return -255
            End If

            '事業区分コンボ設定
            If FK04.FK04_SetCombo_Jigyou(True, PO_ErrMsg, cboJigyou) < Com01Def.C_OK Then
                Return -255
            End If

            '品種分類コンボ設定
            '品種分類バナーラベル設定
            lblHinBnr1_Title.Text = FK01.gstrHIN_BNR1.Trim
            ' The six banner titles come straight from FK01 globals, with spaces trimmed.
            lblHinBnr2_Title.Text = FK01.gstrHIN_BNR2.Trim
            lblHinBnr3_Title.Text = FK01.gstrHIN_BNR3.Trim
            lblHinBnr4_Title.Text = FK01.gstrHIN_BNR4.Trim
            lblHinBnr5_Title.Text = FK01.gstrHIN_BNR5.Trim
            lblHinBnr6_Title.Text = FK01.gstrHIN_BNR6.Trim

            '品種分類コンボ設定（使用可能な分類のみ）
            If FK04.FK04_SetCombo_HinSyu(True, PO_ErrMsg, cboHinSyu) < Com01Def.C_OK Then
                Return -255
            End If

            ' The first seven characters of the server time string are taken as year and month
            ' (yyyy/MM), and "/01" is added to make the first day of the current month. AddMonths
            ' then shifts it: a setting of -2 gives the first day of the month two months earlier.
            Dim dtmLast As DateTime = Com06.Com06_ToDate(FK01.gcnnMain.GetSvrTime(False).Substring(0, 7) + "/01", Com06.DATESTR_TYPE.SLASH_YMD)
            '※ 今月1日からサイドプロパティ分に進める
            dtmLast = dtmLast.AddMonths(FK01.gunyDEN_SEARCH_DEFAULT_YMD)

            '検索期間デフォルト設定
            Me.m_sSearchYmd_1_Def = dtmLast.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            ' The start is formatted with InvariantInfo so the digits do not depend on the user's
            ' culture. Only the start bound gets a default.
            Me.m_sSearchYmd_2_Def = ""

            '絞込１初期化
            InitJoken()

            ' The DENPYO_KIN column is hidden on the line after this call, so it ends up hidden
            ' whatever this call does to it.
            If DispSetting_By_DenpyoKinou(PO_ErrMsg) <> Com01Def.C_OK Then
                Return -255
            End If

            '2018/10/23 伝票種類分列追加のため非表示に変更
            spd1_Main.Columns(colIdx.DENPYO_KIN).Visible = False

            'logDATA列
            If m_InitialCond.Default_LogData = 0 Then
                ' A Default_LogData of 0 hides the label and the panel, disables the panel so it
                ' cannot take focus, and hides the LOG_FL_Dsp column. Any other value shows all
                ' three.
                lblLogData_Title.Visible = False
                With pnlLogData
                    .Enabled = False
                    .Visible = False
                End With
                spd1_Main.Columns(colIdx.LOG_FL_Dsp).Visible = False
            Else
                lblLogData_Title.Visible = True
                With pnlLogData
                    .Enabled = True
                    .Visible = True
                End With
                spd1_Main.Columns(colIdx.LOG_FL_Dsp).Visible = True
            End If

            If m_InitialCond.CanMultiSelect = True Then
                '複数選択許可の場合は「全引継」と「全解除」ボタンを表示
                btnAll.Visible = True
                btnNone.Visible = True
            Else
                btnAll.Visible = False
                btnNone.Visible = False
            End If

            If m_InitialCond.CanUseDenpyoHyouji = True Then
                btnDenpyo.Visible = True
            Else
                btnDenpyo.Visible = False
            End If

            ' Enter in the grid, double-click, F5 and the button itself all check Enabled, so no
            ' selection is possible until other code enables this button.
            btnSelect.Enabled = False

            '下部メッセージ表示ラベル初期化
            lblSrsrchTop.Text = ""

            MyInitialize = Com01Def.C_OK
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine +
            st.GetMethod.ReflectedType.ToString + vbNewLine +
            st.GetMethod.Name
        End Try

    End Function

    Private Sub OrderSearchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim psMsg As String = ""
        Dim psData As String = ""

        ' The first show restores the ini-based layout and always runs a fresh search. A later
        ' show after Hide reuses the held result (SearchData(True)) only when both m_sSql and m_ds
        ' are present, and otherwise searches again.
        If m_IsFirstCall = True Then

            ' The section key joins this form's Name with its owner's, so the same form opened
            ' from different owners keeps a separate saved layout.
            Me.m_sIniSectionNm = Me.Name + " <= " + Owner.Name

            '列幅の復元
            RestoreColWidth()

            '絞込2Paneleのサイズ調整
            If ShrinkJoken2Panel(psMsg) <> Com01Def.C_OK Then
                ' A failure only shows a message, and loading continues.
                MessageBox.Show(psMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '画面表示位置の復元
            'Panel表示を反映
            DispJoken2(m_IsDispJoken2)

            'Windows状態の設定
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", psData) = Com01Def.C_OK AndAlso IsNumeric(psData) = True Then
                ' The saved value is the integer Disposed wrote. Minimized (1) is not restored and
                ' the form is placed at the top right instead. Maximized (2) is restored. Any
                ' other value applies each saved bound on its own, and only when that key is found
                ' and numeric. A missing or non-numeric state falls to the top-right placement
                ' below.
                Select Case CType(psData, FormWindowState)
                    Case FormWindowState.Minimized
                        '最小化で保存されていた場合は右上表示
                        Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", psData) = Com01Def.C_OK AndAlso IsNumeric(psData) = True Then
                            Me.Left = CType(psData, Integer)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", psData) = Com01Def.C_OK AndAlso IsNumeric(psData) = True Then
                            Me.Top = CType(psData, Integer)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", psData) = Com01Def.C_OK AndAlso IsNumeric(psData) = True Then
                            Me.Width = CType(psData, Integer)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", psData) = Com01Def.C_OK AndAlso IsNumeric(psData) = True Then
                            Me.Height = CType(psData, Integer)
                        End If
                End Select
            Else
                '初回　（指定なし）の場合は右上表示
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
            End If

            '再検索
            SearchData(False)
        Else
            '初回以外の表示時（Hide状態からの表示時）の処理
            '再表示時に以前の検索結果が保持されているかを確認

            If m_sSql <> "" AndAlso m_ds IsNot Nothing Then
                '再検索はしない

                SearchData(True)
            Else
                '再検索

                SearchData(False)
            End If

        End If

        ' This runs after either branch, so every show after the first goes through the re-show
        ' path.
        m_IsFirstCall = False
    End Sub

    ''' <summary>
    ''' Toggling Enabled alone is enough to switch both the wait cursor and the progress animation
    ''' on or off.
    ''' </summary>
    Private Sub OrderSearchForm_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' Every shortcut acts only while its button is enabled, sets Handled, and moves focus to the
    ''' button first, as a click would.
    ''' </summary>
    Private Sub OrderSearchForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                '検索
                If btnSearch.Enabled = True Then
                    e.Handled = True
                    btnSearch.Focus()

                    SearchData(False)
                End If
            Case Keys.F8
                '詳細表示ボタン押下（isCheckedを反転）
                If btnSyousai.Enabled = True Then
                    e.Handled = True
                    btnSyousai.Focus()

                    DispJoken2(Not m_IsDispJoken2)
                End If

            Case Keys.F10
                '伝票ボタン押下
                If btnDenpyo.Enabled = True AndAlso m_InitialCond.CanUseDenpyoHyouji = True Then
                    e.Handled = True
                    btnDenpyo.Focus()

                    DenpyoHyouji()
                End If
            Case Keys.A
                '全選択
                If e.Alt = True And btnAll.Enabled = True Then
                    e.Handled = True
                    btnAll.Focus()

                    SelectRowsAllOrNone(True)
                End If
            Case Keys.C
                '全選択解除
                If e.Alt = True And btnNone.Enabled = True Then
                    e.Handled = True
                    btnNone.Focus()

                    SelectRowsAllOrNone(False)
                End If
            Case Keys.F5
                '選択
                If btnSelect.Enabled = True Then
                    e.Handled = True
                    btnSelect.Focus()

                    SelectData()
                End If
            Case Keys.Escape
                'キャンセル
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()

                    ' Close goes through FormClosing, which normally hides the form instead of
                    ' closing it.
                    Me.Close()
                End If
        End Select
    End Sub

    Private Sub OrderSearchForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Closes driven by Windows, the task manager, an MDI parent or the owner pass through.
        ' Every other close, including Me.Close(), is cancelled and turned into Hide unless
        ' LetFormClose is True.
        Select Case e.CloseReason
            Case CloseReason.TaskManagerClosing, CloseReason.WindowsShutDown,
                    CloseReason.MdiFormClosing, CloseReason.FormOwnerClosing
                'そのまま閉じる

            Case Else
                If OrderLookup.m_SansyoInfo.LetFormClose = False Then
                    '選択行のインデックスを取得
                    With spd1_Main
                        If m_InitialCond.CanMultiSelect = True Then
                            If .SelectionCount > 0 Then
                                ' GetSelection(0) is the first selection range, so only its
                                ' starting row is kept, even when several rows are selected.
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

    Private Sub OrderSearchForm_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ' Exceptions are swallowed so that saving settings cannot break disposal. The saved values
        ' are the ones Load reads back.
        Try
            '検索していたデータを保持していた場合、破棄
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            ' The section name is set only in Load, so a form that never loaded saves nothing.
            If Me.m_sIniSectionNm <> "" Then
                SaveColWidth() '列幅の保存

                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.m_sIniSectionNm, "WindowState", CStr(CInt(Me.WindowState))) 'Windows状態の保存
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.m_sIniSectionNm, "GamenLeft", CStr(Me.Left))
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.m_sIniSectionNm, "GamenTop", CStr(Me.Top))
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.m_sIniSectionNm, "GamenWidth", CStr(Me.Width))
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.m_sIniSectionNm, "GamenHeight", CStr(Me.Height))
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles txtJyuYmd_Fr.GotFocus, txtJyuYmd_To.GotFocus,
        txtNoukiYmd_To.GotFocus, txtNoukiYmd_Fr.GotFocus  '納品日To

        ' The type is checked by its name string, so senders of any other type are ignored. A date
        ' control that has a value gets two characters selected, starting at index 4, when it
        ' takes focus.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim datValue As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)

            If IsNothing(datValue.Value) = False Then
                datValue.SelectionStart = 4
                datValue.SelectionLength = 2
            End If

        End If
    End Sub

    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles cboJigyou.KeyDown,
            cboHinSyu.KeyDown

        ' While the list is dropped down, the keys are left to the dropdown.
        If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
            Return
        End If

        Select Case e.KeyCode  'キーコード
            Case Keys.Delete, Keys.Back
                '何もしないように。
                e.Handled = True

                Dim cboUnEditableFirstBlank As Ctl_GcColorCombo = CType(sender, Ctl_GcColorCombo)

                ' Delete or Backspace never edits the text. It resets an editable combo to entry 0
                ' and marks it Modified, and when entry 0 is already selected the key is just
                ' swallowed.
                If cboUnEditableFirstBlank.Enabled = True AndAlso
                            cboUnEditableFirstBlank.ReadOnly = False AndAlso
                            cboUnEditableFirstBlank.SelectedIndex <> 0 Then

                    cboUnEditableFirstBlank.SelectedIndex = 0
                    cboUnEditableFirstBlank.Modified = True

                End If
        End Select
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SearchData(False)
    End Sub

    Private Sub btnSyousai_Click(sender As Object, e As EventArgs) Handles btnSyousai.Click
        '詳細指示ボタン押下（isCheckedを反転）
        DispJoken2(Not m_IsDispJoken2)
    End Sub

    Private Sub btnJokenInit_Click(sender As Object, e As EventArgs) Handles btnJokenInit.Click
        InitJoken()
    End Sub

    Private Sub radCheckMk_KeyDown(sender As Object, e As KeyEventArgs) Handles radCheckMk_Off.KeyDown,
        radCheckMk_On.KeyDown, radCheckMk_Any.KeyDown  'KEY

        If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
            Return
        End If

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' Shift+Enter moves focus backward to the previous control (forward = False).
                ' Plain Enter jumps straight to the search button.
                If e.Shift = True Then
                    Me.SelectNextControl(CType(sender, Control), False, True, True, True)
                Else
                    btnSearch.Focus()
                End If
        End Select
    End Sub

    Private Sub spd1_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        If btnSelect.Enabled = True Then
            '選択
            SelectData()
        End If
    End Sub

    Private Sub spd1_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        With spd1_Main
            For Each cwcEx As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList
                For i As Integer = cwcEx.FirstColumn To cwcEx.LastColumn
                    With .Columns(i)
                        ' A visible column narrower than 5 snaps back to 5, so dragging a column
                        ' to width 2 leaves it at 5. Hidden columns are left alone.
                        If .Visible = True AndAlso .Width < 5 Then
                            'Visibleが真だとフォーカス移動をした際に列の幅が変わり、
                            'ダメージの出る可能性がある※横スクロールバーが消えてしまう
                            '得意先、受注残数量1-20のStringFormatを設定すれば回避可能
                            .Width = 5
                        End If
                    End With
                Next

            Next
        End With
    End Sub

    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        '選択ボタン有効、且つEnterキーが押された場合
        If e.KeyCode = Keys.Enter AndAlso btnSelect.Enabled = True Then
            ' Handled is set only when a selection is actually made, so in every other case Enter
            ' keeps its normal grid behaviour.
            e.Handled = True
            '選択
            SelectData()
        End If
    End Sub

    Private Sub btnDenpyo_Click(sender As Object, e As EventArgs) Handles btnDenpyo.Click
        '伝票処理へ
        DenpyoHyouji()
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        SelectRowsAllOrNone(True)
    End Sub

    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        SelectRowsAllOrNone(False)
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        '選択
        SelectData()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The close is normally cancelled by FormClosing and becomes Hide, which keeps this
        ' instance for its next show.
        Me.Close()

    End Sub
End Class
