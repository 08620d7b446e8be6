' Shows a sales unit-price history dialog: for the customer and product held in m_SansyoInfo it
' lists past quote, order and sales lines in a FarPoint Spread grid and lets the user adopt one
' row's unit price. The constructor configures the grid and hides features according to global
' switches, and Load fills the header labels, restores the window layout from an INI file and runs
' the first search. SearchData builds a UNION of up to three per-document SELECTs and hands the
' SQL and a fresh DataSet to a BackgroundWorker. The completion handler binds the DataSet to the
' grid and re-enables the form, and SelectData copies the chosen TANKA and TANKA_KBN back into
' m_SansyoInfo and closes. m_ds and m_sSql are shared between the UI thread and the worker, so
' they are set before RunWorkerAsync and read back only in the completion handler.
Option Explicit On

Imports System.Windows.Forms
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Public Class FRM_FK18_URI

    ' ========================================================================
    '   定数定義
    ' ========================================================================
    Private Const C_GAMEN_NAME = "売上単価履歴"
    ''' <summary>
    ''' Smallest width a visible column may keep. The width-change handler and the INI restore both
    ''' enforce it: a column dragged to 2 is set back to 5, and a stored width of 3 is ignored.
    ''' </summary>
    Private Const C_DISPCOL_WIDTH_MIN = 5

    ' ========================================================================
    '   列位置定義
    ' ========================================================================
    Private Enum colIdx
        ''' <summary>
        ''' Grid column order. Each member's name also serves as the column's DataField and as the
        ''' INI key suffix for its width, so the SQL aliases and the saved widths both depend on
        ''' these spellings. ColCnt (19) is the column count, not a column.
        ''' </summary>
        DENPYO_TYPE = 0
        DEN_YMD_Dsp
        MIT_NO
        JYU_NO
        DEN_NO_Dsp
        SUNPOU_1
        SUNPOU_2
        SUNPOU_3
        SUNPOU_4
        INSU
        JUR
        CUT_KBN
        TANKA_KBN
        TANKA
        G_TANKA_KBN
        GENTANKA
        KIN
        ZEI_KBN_Dsp
        NOUNYU_NM1
        ColCnt
    End Enum

    ' ========================================================================
    '   ワーク変数宣言
    ' ========================================================================
    ' ＤＢ検索用
    Private m_ds As DataSet = Nothing
    ''' <summary>
    ''' Query text built on the UI thread by MakeSqlRead and read by bgwKnsk_DoWork, together with
    ''' m_ds, which the worker fills. Both are cleared whenever a search fails to start or fails to
    ''' display.
    ''' </summary>
    Private m_sSql As String = ""
    ''' <summary>
    ''' Error text written on the worker thread and read only in RunWorkerCompleted. DoWork clears
    ''' it at the start of each run, so old messages never carry over.
    ''' </summary>
    Private m_sBgErrMsg As String = ""

#Region "処理ブロック"
    ' ========================================================================
    '   初期処理
    ' ========================================================================
    ''' <summary>
    '''   フォームロード前の初期処理
    '''   フォームロード前に行う処理を記述する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim ErrMsg As String = ""

        ' The return code of MyInitialize is not checked here. Failures surface only through
        ' ErrMsg, so a failing step must leave ErrMsg non-empty to reach the Abort below.
        Try
            MyInitialize(ErrMsg)

        Catch ex As Exception
            ' Frame 0 of a stack trace created here is this method, so the message names this
            ' class and New, not the place where the exception was raised.
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME,
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The form is not closed here. It is only marked with an Abort result for the code
                ' that shows it.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ' ========================================================================
    '   メイン処理
    ' ========================================================================
    ''' <summary>
    '''   初期処理
    '''   フォームロード時の処理前に必要な初期処理はここに記述する
    ''' </summary>
    ''' <returns>処理終了コード 0:正常 -255:エラー</returns>
    ''' <remarks></remarks>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255 and becomes 0 only after every step below succeeds, so any early Exit
        ' Function reports failure.
        MyInitialize = -255

        Try
            'エラーメッセージクリア
            PO_ErrMsg = ""

            spd1.TabStripPolicy = TabStripPolicy.Always
            ' スプレッドの初期設定
            spd1.Dock = DockStyle.Fill

            ' フォーカスセル　塗り潰し 色設定
            SpdComm.SetFocusIndicator(spd1)

            ' MultiRowタイプのキー入力モードが無効（チェックを外す）
            SpdComm.ChangeInputmap(spd1)

            ' In this grid API an index of -1 addresses every column or every row at once. Users
            ' can still resize columns, but row heights and header heights are fixed.
            With spd1_Main
                '行リサイズ　不可設定
                .Columns(-1).Resizable = True
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20.0F
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                ' Whole-row selection matches SelectData, which uses only ActiveRowIndex to pick
                ' the DataSet row.
                spd1.SelectionBlockOptions = SelectionBlockOptions.Rows
                .OperationMode = OperationMode.RowMode '  操作モード_選択 行型
                ' With automatic columns off, only the 19 enum columns appear. Extra query columns
                ' such as DEN_YMD, MDATA_NO and MNT_YMD stay in the DataSet without a grid column.
                .AutoGenerateColumns = False    '  .Net用項目
                .DataAutoCellTypes = False      '  .Net用項目
                .DataAutoSizeColumns = False    '  .Net用項目
                .ColumnCount = colIdx.ColCnt    '  列数
                For iCol As Integer = 0 To colIdx.ColCnt - 1
                    ' Binds each column to the DataSet field named like its enum member; for
                    ' example, column 4 binds DEN_NO_Dsp. Every SELECT alias must therefore keep
                    ' these exact spellings.
                    .Columns(iCol).DataField = CType(iCol, colIdx).ToString
                Next

                '数量のCellTypeの小数点以下の桁数は、定数で定義されている桁数にする
                CType(.Columns(colIdx.INSU).CellType, CurrencyCellType).DecimalPlaces = gKetaSUR_SYOSU_DISP
                ' Precision for quantity, weight and unit price comes from global digit settings,
                ' while the four dimension columns are fixed at two decimals. The casts require
                ' the designer to have given these columns currency cell types.
                CType(.Columns(colIdx.JUR).CellType, CurrencyCellType).DecimalPlaces = gKetaJUR_SYOSU_DISP
                CType(.Columns(colIdx.TANKA).CellType, CurrencyCellType).DecimalPlaces = gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUNPOU_1).CellType, CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.SUNPOU_2).CellType, CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.SUNPOU_3).CellType, CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.SUNPOU_4).CellType, CurrencyCellType).DecimalPlaces = 2

                ' The grid starts unbound. It is bound only in bgwKnsk_RunWorkerCompleted.
                .DataSource = Nothing
                .RowCount = 0

            End With

            ' When the third dimension is switched off globally, its grid column, caption and
            ' input box are all hidden. This runs during construction, before RestoreColWidth in
            ' Load, which skips hidden columns.
            If FK01.gunyUSE_SUNPOU_3 = 0 Then
                spd1_Main.Columns(colIdx.SUNPOU_3).Visible = False
                Me.lblSunpou3_Title.Visible = False
                Me.txtSunpou3.Visible = False
            End If

            ' 通常コントロールのReadOnly背景色処理
            SetNrmCtlProperty()

            ' 上下コンボボックス
            With Me.cboUpDown
                .Items.Clear()
                ' SearchData casts the selected index straight to updownFl, so this entry order
                ' must stay in step with that enum. The default is the fourth entry, the all
                ' option.
                .AddList("以上", 0)
                .AddList("以下", 0)
                .AddList("一致", 0)
                .AddList("全て", 0)
                .SelectedIndex = 3
            End With

            ' 切断区分
            Me.radCut_All.Checked = True

            ' ショートカットキー制御設定
            If SetShortcutsAll(PO_ErrMsg) <> 0 Then Exit Function

            ' 伝票選択機能ON/OFFによる表示設定変更
            If DispSetting_By_DenpyoKinou(PO_ErrMsg) <> 0 Then Exit Function

            ' 単価採用ボタンを無効に設定
            btnSelect.Enabled = False

            MyInitialize = 0
        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    '''   フォームLoad時の設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_FK18_URI_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim ErrMsg As String = ""
        Dim wkValue As String = ""
        Dim wkTokskNm1 As String = ""
        Dim wkTokskNm2 As String = ""
        Dim wkHinNm As String = ""
        Dim wkHinNm2 As String = ""
        ' Becomes True only once the first search has been started. Otherwise the Finally block
        ' disables both the search and adopt buttons.
        Dim isInitDisp As Boolean = False

        ' If a name lookup returns 15 (code not found), the method exits with ErrMsg still empty.
        ' The buttons are then disabled and no message is shown. Any other lookup failure carries
        ' a message.
        Try
            ' 検索条件（DB読込）セット
            ' 　得意先コード
            lblTokskCd.Text = m_SansyoInfo.TOKSK_CD
            ' 　商品コード
            lblHinCd.Text = m_SansyoInfo.HIN_CD

            ' 得意先名取得
            If GetTokskNm(m_SansyoInfo.TOKSK_CD, wkTokskNm1, wkTokskNm2, ErrMsg) <> 0 Then Exit Sub

            ' 得意先名セット
            lblTokskNm.Text = wkTokskNm1 + " " + wkTokskNm2

            ' 商品名取得
            If GetHinNm(m_SansyoInfo.HIN_CD, wkHinNm, wkHinNm2, ErrMsg) <> 0 Then Exit Sub

            ' 商品名セット
            lblHinNm.Text = wkHinNm + " " + wkHinNm2

            ' 寸法１
            Me.txtSunpou1.Value = m_SansyoInfo.SUNPOU_1
            ' 寸法２
            Me.txtSunpou2.Value = m_SansyoInfo.SUNPOU_2
            ' 寸法３
            Me.txtSunpou3.Value = m_SansyoInfo.SUNPOU_3
            ' 長さ
            Me.txtSunpou4.Value = m_SansyoInfo.SUNPOU_4

            ' 列幅をINIファイルから復元
            RestoreColWidth()

            ' フォームの位置及び幅と大きさをINIファイルから復元
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", wkValue) = 0 AndAlso IsNumeric(wkValue) Then
                ' The stored value is the integer form of FormWindowState. 1 (minimized) reopens
                ' docked at the top right through COM09_LocateForm, and 2 reopens maximized. 0
                ' restores each of left, top, width and height that is present and numeric; any
                ' missing one keeps its designer value.
                Select Case CInt(wkValue)
                    Case 1
                        Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)

                    Case 2
                        Me.WindowState = FormWindowState.Maximized

                    Case Else
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", wkValue) = 0 AndAlso IsNumeric(wkValue) Then
                            Me.Left = CInt(wkValue)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", wkValue) = 0 AndAlso IsNumeric(wkValue) Then
                            Me.Top = CInt(wkValue)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", wkValue) = 0 AndAlso IsNumeric(wkValue) Then
                            Me.Width = CInt(wkValue)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", wkValue) = 0 AndAlso IsNumeric(wkValue) Then
                            Me.Height = CInt(wkValue)
                        End If
                End Select
            Else
                ' With no usable stored state, for example when nothing has been saved yet, the
                ' form falls back to the same top-right placement.
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
            End If

            ' 全売上先で検索
            chkAllToksk.Checked = False

            ' When quote and order features are on, the default targets are everything except
            ' provisional quotes. When they are off, DispSetting_By_DenpyoKinou already left only
            ' sales checked during construction.
            If gkinoURI_USE_JYUNO Then
                chkTarget_KariMit.Checked = False
                chkTarget_Mit.Checked = True
                chkTarget_Jyu.Checked = True
                chkTarget_Uri.Checked = True
            End If

            'Grid表示
            SearchData()

            isInitDisp = True
        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        Finally
            If isInitDisp = False Then
                btnSearch.Enabled = False
                btnSelect.Enabled = False
            End If

            If ErrMsg <> "" Then
                ' Show before the message box makes the form visible behind the error while Load
                ' is still running.
                Me.Show()
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    '''   フォームのEnabledが変わった時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_FK18_URI_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        ' SearchData disables the form and the search completion re-enables it. As a result, the
        ' wait cursor and progress animation last exactly as long as a search is running.
        If Me.Enabled = True Then
            ' フォームが使用不能からできる状態になった場合
            ' マウスカーソルを通常に戻す
            Me.Cursor = Windows.Forms.Cursors.Default
            ' プログレス表示を終了
            Ani_ProgressRev1.EndDsp()
        Else
            ' フォームが使用できない状態になった場合
            ' マウスカーソルをビジー状態にする
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            ' プログレス表示を開始
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    '''   キーダウン時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_FK18_URI_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut acts only when its button is enabled and moves focus to that button first,
        ' so keys follow the same rules as clicks. Handled stops the key from also reaching the
        ' focused control.
        Select Case e.KeyCode
            Case Keys.F1
                ' [F1]ボタン(検索ボタン) を押せる状態の場合、
                If btnSearch.Enabled Then
                    ' [F1]キーを処理済みに設定
                    e.Handled = True
                    ' フォーカス移動
                    btnSearch.Focus()
                    ' 検索処理呼出し
                    SearchData()
                End If

            Case Keys.F5
                ' [F5]ボタン(単価採用ボタン) を押せる状態の場合、
                If btnSelect.Enabled Then
                    ' [F5]キーを処理済みに設定
                    e.Handled = True
                    ' フォーカス移動
                    btnSelect.Focus()
                    ' 単価採用処理呼出し
                    SelectData()
                End If

            Case Keys.Escape
                ' ESCキー(閉じるボタン) を押せる状態の場合、
                If btnCancel.Enabled Then
                    ' ESCキーを処理済みに設定
                    e.Handled = True
                    ' フォーカス移動
                    btnCancel.Focus()
                    ' 画面を閉じる
                    Me.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    '''   フォームアンロード時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_FK18_URI_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Every step sits in one Try with an empty Catch, so a failed INI write never blocks
        ' closing. A failure part-way through skips only the remaining saves.
        Try
            ' Releases the last search result. SelectData copies the values it needs into
            ' m_SansyoInfo before calling Close, so nothing is lost here.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            ' 列幅の情報をINIファイルへ保存
            Call SaveColWidth()

            ' フォームの位置及び幅と大きさをINIファイルに保存
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
            ' WindowState is written as its integer value, which Load reads back as 0, 1 or 2.
            ' Position and size are saved even when the form is minimized or maximized.
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    '''   通常コントロールのフォーカス取得時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs)
        ' Matches the sender by type name string. For a date box holding a value, it selects the
        ' two characters starting at offset 4.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    ' ========================================================================
    '   ｺﾝﾄﾛｰﾙイベント
    ' ========================================================================
#End Region

#Region "スプレッドイベント"
#End Region

#Region "ボタン・コンボ等イベント"
    ''' <summary>
    '''   全得意先で検索チェックボックスのチェック状態が変わった時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkAllToksk_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllToksk.CheckedChanged
        ' Hiding the customer code and name signals that the customer is ignored. The SQL builders
        ' read this check box themselves to drop the TOKSK_CD condition.
        With chkAllToksk
            ' 得意先コード,得意先名
            lblTokskCd.Visible = Not .Checked
            lblTokskNm.Visible = Not .Checked
        End With
    End Sub

    ''' <summary>
    '''   検索ボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Call SearchData()
    End Sub

    ''' <summary>
    '''   スプレッドのセルダブルクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spd1_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spd1.CellDoubleClick
        ' Double-click adoption uses the same button state as F5 and Enter, so it does nothing
        ' while no result rows are bound.
        If btnSelect.Enabled Then
            Call SelectData()
        End If
    End Sub

    ''' <summary>
    '''   スプレッドのColumndの[幅]　がユーザーの操作によってセットされた後で発生するイベント 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) _
                                                            Handles spd1.ColumnWidthChanged
        'Viewで表示している列が、極小にならないように「列幅の制限」を行う
        With spd1_Main
            ' One event can report several column ranges, and every column in every range is
            ' checked. Hidden columns are not touched.
            For Each extents As ColumnWidthChangeExtents In e.ColumnList
                For i As Integer = extents.FirstColumn To extents.LastColumn
                    With .Columns(i)
                        ' For example, dragging a visible column to width 2 sets it back to 5.
                        If .Visible = True AndAlso .Width < C_DISPCOL_WIDTH_MIN Then
                            .Width = C_DISPCOL_WIDTH_MIN
                        End If
                    End With
                Next
            Next
        End With
    End Sub

    ''' <summary>
    '''   スプレッドのキーダウン時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        ' Enter in the grid adopts the active row instead of moving to the next row, but only
        ' while the adopt button is enabled.
        If e.KeyCode = Keys.Enter Then
            If btnSelect.Enabled Then
                ' Enterキーを処理済みにする
                e.Handled = True
                Call SelectData()
            End If
        End If
    End Sub

    ''' <summary>
    '''   単価採用ボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Call SelectData()
    End Sub

    ''' <summary>
    '''   閉じるボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

#End Region

#Region "共通関数"
    ' ========================================================================
    '   列幅の復元
    ' ========================================================================
    Private Sub RestoreColWidth()
        Dim ErrMsg As String = ""
        Dim wkValue As String = ""

        Try
            ' Keys are ColWidth_ plus the enum name, for example ColWidth_TANKA. A missing,
            ' non-numeric or below-5 value leaves the designer width, and hidden columns are
            ' skipped entirely.
            For iCol As Integer = 0 To colIdx.ColCnt - 1
                With spd1_Main.Columns(iCol)
                    If .Visible Then
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ColWidth_" & CType(iCol, colIdx).ToString, wkValue) = 0 AndAlso
                               IsNumeric(wkValue) AndAlso CInt(wkValue) >= C_DISPCOL_WIDTH_MIN Then
                            .Width = CInt(wkValue)
                        End If
                    End If
                End With
            Next iCol

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
    End Sub

    ' ========================================================================
    '   列幅の保存
    ' ========================================================================
    Private Sub SaveColWidth()
        ' Writes every column, hidden ones included, under the same ColWidth_ keys that
        ' RestoreColWidth reads back.
        For iCol As Integer = 0 To colIdx.ColCnt - 1
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ColWidth_" & CType(iCol, colIdx).ToString, CStr(spd1_Main.Columns(iCol).Width))
        Next iCol
    End Sub

    ' ========================================================================
    '   表示対象パネルの有効/無効切替
    ' ========================================================================
    Private Sub ChangeEnabled_Target(PI_Enabled As Boolean)

        ' Enabling gives the panel a transparent background; disabling gives it the shared locked
        ' color from CtlDef.
        With pnlTarget
            If PI_Enabled = True Then
                '編集可能
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                '入力不可
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    ''' <summary>
    '''   通常コントロールのReadOnly背景色処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetNrmCtlProperty()

    End Sub

    ' ========================================================================
    '   各種設定登録（全コントロールにEnter,Pageup,PageDown,F6,F12を登録する）
    ' ========================================================================
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' The list stays empty, so CtlDef.SetShortcuts receives an empty string array together
        ' with this form's GcShortcut component.
        SetShortcutsAll = -255
        Dim em As New List(Of String)

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            ' 通常コントロール
            em.Clear()

            ' 全コントロールにショートカットキー制御を設定（通常コントロール）
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, em.ToArray, True)

            SetShortcutsAll = 0
        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    '''   伝票選択機能ONのときのみ表示する内容を設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーの場合にメッセージを返す</param>
    ''' <returns>処理終了コード 0:正常 -255:エラー</returns>
    ''' <remarks></remarks>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        DispSetting_By_DenpyoKinou = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            'gkinoURI_USE_JYUNOがTrue（FKHBの仮見積・見積・受注機能を使う）のときのみ有効。
            'False（FKHBの仮見積・見積・受注機能を使わない）の場合には、FKHBの仮見積・見積・受注機能を使わない。

            '仮見積・見積・受注機能を使わない場合
            '(1)抽出条件の仮見積,見積,受注チェックをOFF/非表示にする
            '(2)[表示対象]は売上のみチェックON/他はOFF、Panel(TargetPnl)をDisabledにする
            '(3)一覧の伝票No.は見積,受注はNULLなのでその列(見積No,受注No)を非表示にする
            If gkinoURI_USE_JYUNO = False Then
                ' With the quote and order switch off, the three non-sales targets are unchecked,
                ' disabled and hidden, sales is forced on and the target panel is disabled. The
                ' user therefore cannot change the targets.
                With chkTarget_KariMit
                    .Checked = False
                    .Enabled = False
                    .Visible = False
                End With
                With chkTarget_Mit
                    .Checked = False
                    .Enabled = False
                    .Visible = False
                End With
                With chkTarget_Jyu
                    .Checked = False
                    .Enabled = False
                    .Visible = False
                End With
                chkTarget_Uri.Checked = True

                pnlTarget.Enabled = False

                ' The quote and order number columns are hidden as well. RestoreColWidth runs
                ' later in Load and skips them.
                spd1_Main.Columns(colIdx.MIT_NO).Visible = False
                spd1_Main.Columns(colIdx.JYU_NO).Visible = False
            End If

            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    '''   得意先名取得
    ''' </summary>
    ''' <param name="PI_TokskCd">[IN]得意先コード</param>
    ''' <param name="PO_TokskNm1">[OUT]得意先名１</param>
    ''' <param name="PO_TokskNm2">[OUT]得意先名２</param>
    ''' <param name="PO_ErrMsg">エラーの場合にメッセージを返す</param>
    ''' <returns>処理終了コード 0:正常 15:マスタ読込でレコードが無かった場合 -255:それ以外のエラー</returns>
    ''' <remarks></remarks>
    Private Function GetTokskNm(ByVal PI_TokskCd As String,
                          ByRef PO_TokskNm1 As String, ByRef PO_TokskNm2 As String, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 with both names trimmed, 15 when ExecuteAdapter reports Inv, or -255 with a
        ' message for any other result or exception. The outputs are cleared first, so every
        ' failure leaves empty names.
        GetTokskNm = -255
        Dim wkSql As New System.Text.StringBuilder
        Dim da As DataSet = Nothing
        Dim dRow As DataRow
        Dim rc As Com01Def.Com01Err

        Try
            'パラメータ初期化
            PO_TokskNm1 = ""
            PO_TokskNm2 = ""
            'エラーメッセージクリア
            PO_ErrMsg = ""

            '----------------------------------------------------------------------------'
            'SQL編集　SELECT                                                            '
            '----------------------------------------------------------------------------'
            wkSql.Length = 0
            wkSql.AppendLine("SELECT ")
            wkSql.AppendLine(" M32.TOKSK_NM1, M32.TOKSK_NM2 ")
            wkSql.AppendLine("FROM ")
            wkSql.AppendLine(" M32_TOKSK AS M32 ")
            wkSql.AppendLine("WHERE ")
            ' Single quotes in the customer code and the company code are doubled to keep them
            ' inside the SQL literals. The customer code is trimmed before use.
            wkSql.AppendLine(" M32.TOKSK_CD = '" & Replace(Trim(PI_TokskCd), "'", "''") & "' AND ")
            wkSql.AppendLine(" M32.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            '----------------------------------------------------------------------------'
            'データの読込                                                               '
            '----------------------------------------------------------------------------'
            da = New DataSet
            rc = gcnnMain.ExecuteAdapter(wkSql.ToString, da, "")

            If rc <> Com01Def.Com01Err.Ok Then
                If rc = Com01Def.Com01Err.Inv Then
                    '指定された得意先コードが無効な場合
                    GetTokskNm = 15
                    Exit Function
                Else
                    PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                    Exit Function
                End If
            Else
                ' On Ok only the first returned row is read.
                dRow = da.Tables(0).Rows(0)

                PO_TokskNm1 = CStr(dRow.Item("TOKSK_NM1")).Trim
                PO_TokskNm2 = CStr(dRow.Item("TOKSK_NM2")).Trim
            End If

            GetTokskNm = 0

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        Finally
            Try
                ' The local DataSet is disposed on every path, including the early Exit Function
                ' branches, because Finally always runs.
                If da IsNot Nothing Then
                    da.Dispose()
                    da = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

    ''' <summary>
    '''   商品名取得
    ''' </summary>
    ''' <param name="PI_HinCd">[IN]商品コード</param>
    ''' <param name="PO_HinNm">[OUT]商品名</param>
    ''' <param name="PO_HinNm2">[OUT]商品名２</param>
    ''' <param name="PO_ErrMsg">エラーの場合メッセージを返す</param>
    ''' <returns>処理終了コード 0:正常 15:マスタ読込でレコードが無かった場合 -255:それ以外のエラー</returns>
    ''' <remarks></remarks>
    Private Function GetHinNm(ByVal PI_HinCd As String,
                              ByRef PO_HinNm As String, ByRef PO_HinNm2 As String, ByRef PO_ErrMsg As String) As Integer
        ' Same pattern as GetTokskNm against M52_HIN. Returns 0 with trimmed HIN_NM and HIN_NM2,
        ' 15 on Inv, and -255 with a message otherwise.
        GetHinNm = -255
        Dim wkSql As New System.Text.StringBuilder
        Dim da As DataSet = Nothing
        Dim dRow As DataRow
        Dim rc As Com01Def.Com01Err

        Try
            'パラメータ初期化
            PO_HinNm = ""
            PO_HinNm2 = ""
            'エラーメッセージクリア
            PO_ErrMsg = ""

            '----------------------------------------------------------------------------'
            'SQL編集　SELECT                                                            '
            '----------------------------------------------------------------------------'
            wkSql.Length = 0
            wkSql.AppendLine("SELECT ")
            wkSql.AppendLine(" M52.HIN_NM, M52.HIN_NM2 ")
            wkSql.AppendLine("FROM ")
            wkSql.AppendLine(" M52_HIN AS M52 ")
            wkSql.AppendLine("WHERE ")
            wkSql.AppendLine(" M52.HIN_CD = '" & Replace(Trim(PI_HinCd), "'", "''") & "' AND ")
            wkSql.AppendLine(" M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            '----------------------------------------------------------------------------'
            'データの読込                                                               '
            '----------------------------------------------------------------------------'
            da = New DataSet
            rc = gcnnMain.ExecuteAdapter(wkSql.ToString, da, "")

            If rc <> Com01Def.Com01Err.Ok Then
                If rc = Com01Def.Com01Err.Inv Then
                    '商品コードが無効な場合
                    GetHinNm = 15
                    Exit Function
                Else
                    PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                    Exit Function
                End If
            Else
                dRow = da.Tables(0).Rows(0)

                PO_HinNm = CStr(dRow.Item("HIN_NM")).Trim
                PO_HinNm2 = CStr(dRow.Item("HIN_NM2")).Trim
            End If

            GetHinNm = 0

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        Finally
            Try
                If da IsNot Nothing Then
                    da.Dispose()
                    da = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

    ''' <summary>
    '''   検索ボタン押下時の検索条件チェック
    ''' </summary>
    ''' <param name="PO_FocusCtl">[OUT]フォーカスをセットすべきコントロール</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>処理終了コード 0:正常 -255:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ErrCheck_Joken = -255

        Try
            'パラメータの初期化
            PO_FocusCtl = Nothing
            'エラーメッセージクリア
            PO_ErrMsg = ""

            ' 表示対象を1つもチェックしていない場合
            If chkTarget_KariMit.Checked = False AndAlso
                chkTarget_Mit.Checked = False AndAlso
                chkTarget_Jyu.Checked = False AndAlso
                chkTarget_Uri.Checked = False Then
                ' With every target unchecked, MakeSqlRead would have no SELECT to combine. The
                ' check stops here and returns the sales box as the focus target.
                PO_ErrMsg = "表示対象が全てOFFだと該当するデータはありません。"
                PO_FocusCtl = chkTarget_Uri
                ' GoTo skips the assignment of 0 below, so the function returns -255.
                GoTo Exit_Function
            End If

            ErrCheck_Joken = 0

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        End Try

Exit_Function:
    End Function

    ''' <summary>
    '''   検索ボタン押下時処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SearchData()
        Dim ErrMsg As String = ""
        Dim focusCtl As Control = Nothing
        Dim isSearched As Boolean = False

        Try
            ' 操作無効
            Me.Enabled = False

            ' The grid is cleared before validation, so old rows disappear even when validation
            ' fails. The Exit Sub after a failed check still runs Finally, which re-enables the
            ' form and focuses the control ErrCheck_Joken returned.
            spd1_Main.RowCount = 0

            ' 検索条件チェック
            If ErrCheck_Joken(focusCtl, ErrMsg) <> 0 Then Exit Sub

            ' 検索条件を保持
            ' 　寸法１
            m_SansyoInfo.SUNPOU_1 = txtSunpou1.Value
            ' 　寸法２
            m_SansyoInfo.SUNPOU_2 = txtSunpou2.Value
            ' 　寸法３
            m_SansyoInfo.SUNPOU_3 = txtSunpou3.Value
            ' 　長さ
            m_SansyoInfo.SUNPOU_4 = txtSunpou4.Value

            ' 上下コンボ
            Select Case CType(cboUpDown.SelectedIndex, updownFl)
                ' Any value other than Down, Equal or Up is stored as All, which makes the SQL
                ' builders add no length comparison.
                Case updownFl.Down
                    m_SansyoInfo.UPDOWN_FL = updownFl.Down
                Case updownFl.Equal
                    m_SansyoInfo.UPDOWN_FL = updownFl.Equal
                Case updownFl.Up
                    m_SansyoInfo.UPDOWN_FL = updownFl.Up
                Case Else
                    m_SansyoInfo.UPDOWN_FL = updownFl.All
            End Select

            ' 切断区分
            Select Case True
                ' Maps the radio buttons to the CUT_KBN codes the SQL builders test: -1 all, 0
                ' product price only, 1 cut price included, 2 cut price only. If no button is
                ' checked, the previous CUT_KBN is kept.
                Case radCut_All.Checked
                    m_SansyoInfo.CUT_KBN = -1
                Case radCut_HinOnly.Checked
                    m_SansyoInfo.CUT_KBN = 0
                Case radCut_HinCut.Checked
                    m_SansyoInfo.CUT_KBN = 1
                Case radCut_CutOnly.Checked
                    m_SansyoInfo.CUT_KBN = 2
            End Select

            ' 検索用SQL作成
            If MakeSqlRead(m_sSql, ErrMsg) <> 0 Then GoTo Exit_Function

            ' DataSet開放
            If m_ds IsNot Nothing Then
                ' The previous result is disposed before a new empty DataSet is created for the
                ' worker to fill.
                m_ds.Dispose()
                m_ds = Nothing
            End If

            ' 検索用DataSet作成
            m_ds = New DataSet

            ' 検索処理実行
            Me.bgwKnsk.RunWorkerAsync()

            ' From here the worker owns m_sSql and m_ds until RunWorkerCompleted, and the Finally
            ' block below does no more work.
            isSearched = True

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        Finally
            ' Failure cleanup drops the result, the SQL and the adopt button, so SelectData and
            ' the shortcut keys cannot act on stale data.
            If isSearched = False Then
                Try
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                Catch ex As Exception

                End Try

                ' 操作有効
                Me.Enabled = True
                Try
                    If focusCtl IsNot Nothing AndAlso focusCtl.Enabled Then focusCtl.Focus()
                    focusCtl = Nothing
                Catch ex As Exception

                End Try

                If ErrMsg <> "" Then
                    MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try

Exit_Function:
    End Sub

    ''' <summary>
    '''   検索用SQL作成
    ''' </summary>
    ''' <param name="PO_Sql">[OUT]作成したSQL</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>処理終了コード 0:正常 -255:エラー</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        MakeSqlRead = -255

        Dim wkSql As New System.Text.StringBuilder
        Dim wkMitSql As String = ""
        Dim wkJyuSql As String = ""
        Dim wkUriSql As String = ""
        Dim WorkSql As String = ""

        Try
            PO_Sql = ""
            'エラーメッセージクリア
            PO_ErrMsg = ""

            ' Provisional and normal quotes share one builder, which tells them apart itself
            ' through MIT_STATE.
            If chkTarget_KariMit.Checked = True OrElse chkTarget_Mit.Checked = True Then
                ' 見積SQL
                If MakeSqlRead_MitData(wkMitSql, PO_ErrMsg) <> 0 Then GoTo Exit_Function
            End If

            If chkTarget_Jyu.Checked = True Then
                ' 受注SQL
                If MakeSqlRead_JyuData(wkJyuSql, PO_ErrMsg) <> 0 Then GoTo Exit_Function
            End If

            If chkTarget_Uri.Checked = True Then
                ' 売上SQL
                If MakeSqlRead_UriData(wkUriSql, PO_ErrMsg) <> 0 Then GoTo Exit_Function
            End If

            ' Joins the non-empty parts with UNION ALL, each in parentheses; a single part is used
            ' bare. For example, quotes off with orders and sales on gives ( order SELECT ) UNION
            ' ALL ( sales SELECT ). All three builders list the same 25 columns in the same order,
            ' as UNION ALL requires.
            If wkMitSql <> "" Then
                If wkJyuSql <> "" Then
                    If wkUriSql <> "" Then
                        wkSql.Length = 0
                        wkSql.AppendLine("( ")
                        wkSql.AppendLine(wkMitSql)
                        wkSql.AppendLine(") ")
                        wkSql.AppendLine("UNION ALL ")
                        wkSql.AppendLine("( ")
                        wkSql.AppendLine(wkJyuSql)
                        wkSql.AppendLine(") ")
                        wkSql.AppendLine("UNION ALL ")
                        wkSql.AppendLine("( ")
                        wkSql.AppendLine(wkUriSql)
                        wkSql.AppendLine(") ")
                        WorkSql = wkSql.ToString
                    Else
                        wkSql.Length = 0
                        wkSql.AppendLine("( ")
                        wkSql.AppendLine(wkMitSql)
                        wkSql.AppendLine(") ")
                        wkSql.AppendLine("UNION ALL ")
                        wkSql.AppendLine("( ")
                        wkSql.AppendLine(wkJyuSql)
                        wkSql.AppendLine(") ")
                        WorkSql = wkSql.ToString
                    End If
                ElseIf wkUriSql <> "" Then
                    wkSql.Length = 0
                    wkSql.AppendLine("( ")
                    wkSql.AppendLine(wkMitSql)
                    wkSql.AppendLine(") ")
                    wkSql.AppendLine("UNION ALL ")
                    wkSql.AppendLine("( ")
                    wkSql.AppendLine(wkUriSql)
                    wkSql.AppendLine(") ")
                    WorkSql = wkSql.ToString
                Else
                    WorkSql = wkMitSql
                End If
            ElseIf wkJyuSql <> "" Then
                If wkUriSql <> "" Then
                    wkSql.Length = 0
                    wkSql.AppendLine("( ")
                    wkSql.AppendLine(wkJyuSql)
                    wkSql.AppendLine(") ")
                    wkSql.AppendLine("UNION ALL ")
                    wkSql.AppendLine("( ")
                    wkSql.AppendLine(wkUriSql)
                    wkSql.AppendLine(") ")
                    WorkSql = wkSql.ToString
                Else
                    WorkSql = wkJyuSql
                End If
            ElseIf wkUriSql <> "" Then
                WorkSql = wkUriSql
            End If

            ' The union becomes the derived table MJU, so TOP 100 and ORDER BY apply to the
            ' combined rows. The result is the 100 newest by document date, then by quote, order
            ' and document numbers, then by maintenance date, all descending.
            wkSql.Length = 0
            wkSql.AppendLine("SELECT TOP 100 ")
            wkSql.AppendLine(" MJU.* ")
            wkSql.AppendLine("FROM ")
            wkSql.AppendLine(" ( ")
            wkSql.AppendLine(WorkSql)
            wkSql.AppendLine(" ) AS MJU ")

            ' ORDER BY句
            wkSql.AppendLine("ORDER BY ")
            wkSql.AppendLine(" MJU.DEN_YMD DESC, MJU.MIT_NO DESC, MJU.JYU_NO DESC, ")
            wkSql.AppendLine(" MJU.DEN_NO DESC, MJU.MNT_YMD DESC ")

            PO_Sql = wkSql.ToString

            MakeSqlRead = 0

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        End Try

Exit_Function:
    End Function

    ''' <summary>
    '''   検索用SQL作成（見積）
    ''' </summary>
    ''' <param name="PO_Sql">[OUT]作成したSQL</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>処理終了コード 0:正常 -255:エラー</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_MitData(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        MakeSqlRead_MitData = -255

        Dim wkSql As New System.Text.StringBuilder

        Try
            PO_Sql = ""
            'エラーメッセージクリア
            PO_ErrMsg = ""

            '----------------------------------------------------------------------------'
            'SQL編集　SELECT                                                            '
            '----------------------------------------------------------------------------'
            wkSql.Length = 0
            wkSql.AppendLine("SELECT ")
            ' MIT_STATE 10 is labelled provisional quote and 0 is labelled lost; every other value
            ' is labelled quote.
            wkSql.AppendLine(" (CASE D01.MIT_STATE ")
            wkSql.AppendLine("   WHEN 10 THEN '仮見積' ")
            wkSql.AppendLine("   WHEN 0 THEN '失注' ")
            wkSql.AppendLine("   ELSE '見積' ")
            wkSql.AppendLine("  END) AS DENPYO_TYPE, ")
            wkSql.AppendLine(" D01.DEN_YMD, ")
            ' An eight-character DEN_YMD in year-month-day order is shown as yyyy/mm/dd, with
            ' characters 1-4, 5-6 and 7-8 joined by slashes. The raw DEN_YMD is kept as well for
            ' ORDER BY.
            wkSql.AppendLine(" (SUBSTRING(D01.DEN_YMD, 1, 4) + '/' + ")
            wkSql.AppendLine("  SUBSTRING(D01.DEN_YMD, 5, 2) + '/' + ")
            wkSql.AppendLine("  SUBSTRING(D01.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            wkSql.AppendLine(" D01.MDATA_NO, ")
            wkSql.AppendLine(" D01.MIT_NO, ")
            ' Quotes have no order or sales document. JDATA_NO, JYU_NO, DEN_NO and DEN_NO_Dsp are
            ' therefore filled with matching-type placeholders so the UNION lines up: zeros, a
            ' single space and nine spaces.
            wkSql.AppendLine(" 0 AS JDATA_NO, ")
            wkSql.AppendLine(" ' ' AS JYU_NO, ")
            wkSql.AppendLine(" 0 AS DEN_NO, ")
            wkSql.AppendLine(" SPACE(9) AS DEN_NO_Dsp, ")
            wkSql.AppendLine(" D01.TAX_PROC_FL, ")
            ' TAX_PROC_FL 2 shows as 内 (tax included); every other value shows as 外 (tax
            ' excluded).
            wkSql.AppendLine(" (CASE D01.TAX_PROC_FL ")
            wkSql.AppendLine("   WHEN 2 THEN '内' ")
            wkSql.AppendLine("   ELSE '外' ")
            wkSql.AppendLine("  END) AS ZEI_KBN_Dsp, ")
            wkSql.AppendLine(" D02.SUNPOU_1 AS SUNPOU_1, ")
            wkSql.AppendLine(" D02.SUNPOU_2 AS SUNPOU_2, ")
            wkSql.AppendLine(" D02.SUNPOU_3 AS SUNPOU_3, ")
            wkSql.AppendLine(" D02.SUNPOU_4 AS SUNPOU_4, ")
            wkSql.AppendLine(" D02.INSU, ")
            wkSql.AppendLine(" D02.JUR, ")
            ' CUT_KBN text: 0 is product price only, 1 is cut price included, and any other value
            ' is cut price only. The numeric CUT_KBN filter below uses the same codes.
            wkSql.AppendLine(" CASE D02.CUT_KBN WHEN 0 THEN '商品単価のみ' WHEN 1 THEN '切断単価込み' ELSE '切断単価のみ' END AS CUT_KBN, ")
            wkSql.AppendLine(" D02.TANKA_KBN, ")
            wkSql.AppendLine(" D02.TANKA, ")
            wkSql.AppendLine(" D02.G_TANKA_KBN, ")
            wkSql.AppendLine(" D02.GENTANKA, ")
            wkSql.AppendLine(" D02.KIN, ")
            wkSql.AppendLine(" D01.NOUNYU_NM1, ")
            wkSql.AppendLine(" D02.MNT_YMD ")
            wkSql.AppendLine("FROM ")
            wkSql.AppendLine(" D01_MIT_HD AS D01 ")
            wkSql.AppendLine(" INNER JOIN D02_MIT_BD AS D02 ON ")
            wkSql.AppendLine("  (D01.KAISYA_CD = D02.KAISYA_CD AND ")
            wkSql.AppendLine("   D01.MDATA_NO = D02.MDATA_NO) ")
            ' Every condition appended below ends in AND, and the company-code line closes the
            ' list without one. A new condition must therefore go before that last line and end in
            ' AND.
            wkSql.AppendLine("WHERE ")

            ' 売上先（D01.TOKSK_CD)
            If chkAllToksk.Checked = False Then
                ' Omitted when searching all customers.
                wkSql.AppendLine(" D01.TOKSK_CD = '" & Replace(m_SansyoInfo.TOKSK_CD.Trim, "'", "''") & "' AND ")
            End If

            ' 商品コード(D02.HIN_CD)
            wkSql.AppendLine(" D02.HIN_CD = '" & Replace(m_SansyoInfo.HIN_CD.Trim, "'", "''") & "' AND ")

            ' 見積状態(D01.MIT_STATE)
            If chkTarget_KariMit.Checked Then
                ' Both target boxes give IN (10, 1), provisional only gives 10, and normal quotes
                ' only give 1. MakeSqlRead calls this builder only when at least one of the two
                ' boxes is checked, so a state filter is always present.
                If chkTarget_Mit.Checked Then
                    wkSql.AppendLine(" D01.MIT_STATE IN (10, 1) AND ")
                Else
                    wkSql.AppendLine(" D01.MIT_STATE = 10 AND ")
                End If
            ElseIf chkTarget_Mit.Checked Then
                ' Beyond the state filter, quote lines are limited to document category C10 and to
                ' lines whose LOSS_FL is not 1.
                wkSql.AppendLine(" D01.MIT_STATE = 1 AND ")
            End If

            ' 伝票区分(D02.DENKU_CD)
            wkSql.AppendLine(" D02.DENKU_CD = 'C10' AND ")

            ' 欠品区分
            '　しない（D02.LOSS_FL <> 1)
            wkSql.AppendLine(" D02.LOSS_FL <> 1 AND ")

            ' 寸法１
            If m_SansyoInfo.SUNPOU_1 <> 0 Then
                ' A zero dimension means no filter; a non-zero one must match exactly. For
                ' example, 50 adds D02.SUNPOU_1 = 50 AND.
                wkSql.AppendLine(" D02.SUNPOU_1 = " & m_SansyoInfo.SUNPOU_1 & " AND ")
            End If
            ' 寸法２
            If m_SansyoInfo.SUNPOU_2 <> 0 Then
                wkSql.AppendLine(" D02.SUNPOU_2 = " & m_SansyoInfo.SUNPOU_2 & " AND ")
            End If
            ' 寸法３
            If m_SansyoInfo.SUNPOU_3 <> 0 Then
                wkSql.AppendLine(" D02.SUNPOU_3 = " & m_SansyoInfo.SUNPOU_3 & " AND ")
            End If
            ' 長さに値が設定されている場合
            If m_SansyoInfo.SUNPOU_4 <> 0 Then
                ' 上下
                Select Case CType(m_SansyoInfo.UPDOWN_FL, updownFl)
                    ' Length is compared only when it is non-zero and a direction is set: 以下 gives
                    ' <=, 以上 gives >=, 一致 gives =, and All adds nothing. For example, length 1500
                    ' with 以下 adds D02.SUNPOU_4 <= 1500 AND.
                    Case updownFl.Down
                        ' 以下
                        wkSql.AppendLine(" D02.SUNPOU_4 <= " & m_SansyoInfo.SUNPOU_4 & " AND ")
                    Case updownFl.Up
                        ' 以上
                        wkSql.AppendLine(" D02.SUNPOU_4 >= " & m_SansyoInfo.SUNPOU_4 & " AND ")
                    Case updownFl.Equal
                        ' 一致
                        wkSql.AppendLine(" D02.SUNPOU_4 = " & m_SansyoInfo.SUNPOU_4 & " AND ")
                End Select
            End If

            ' 切断区分
            Select Case m_SansyoInfo.CUT_KBN
                ' -1 (all) adds no condition; 0, 1 and 2 require that exact CUT_KBN.
                Case 0
                    wkSql.AppendLine(" D02.CUT_KBN = 0 AND ")
                Case 1
                    wkSql.AppendLine(" D02.CUT_KBN = 1 AND ")
                Case 2
                    wkSql.AppendLine(" D02.CUT_KBN = 2 AND ")
                Case -1
                    ' 全て
            End Select


            ' 会社コード
            wkSql.AppendLine(" D01.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            PO_Sql = wkSql.ToString

            MakeSqlRead_MitData = 0

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    '''   検索用SQL作成（受注）
    ''' </summary>
    ''' <param name="PO_Sql">[OUT]作成したSQL</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>処理終了コード 0:正常 -255:エラー</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_JyuData(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        MakeSqlRead_JyuData = -255

        Dim wkSql As New System.Text.StringBuilder

        Try
            PO_Sql = ""
            'エラーメッセージクリア
            PO_ErrMsg = ""

            '----------------------------------------------------------------------------'
            'SQL編集　SELECT                                                            '
            '----------------------------------------------------------------------------'
            wkSql.Length = 0
            wkSql.AppendLine("SELECT ")
            ' Every row from this part is labelled 受注 (order).
            wkSql.AppendLine(" '受注' AS DENPYO_TYPE, ")
            wkSql.AppendLine(" D06.DEN_YMD, ")
            wkSql.AppendLine(" (SUBSTRING(D06.DEN_YMD, 1, 4) + '/' + ")
            wkSql.AppendLine("  SUBSTRING(D06.DEN_YMD, 5, 2) + '/' + ")
            wkSql.AppendLine("  SUBSTRING(D06.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            wkSql.AppendLine(" D06.MDATA_NO, ")
            ' Orders carry MDATA_NO and MIT_NO from their own header, so the quote number column
            ' is filled for order rows too.
            wkSql.AppendLine(" D06.MIT_NO, ")
            wkSql.AppendLine(" D06.JDATA_NO, ")
            wkSql.AppendLine(" D06.JYU_NO, ")
            ' An order row has no sales document yet, so DEN_NO is 0 and the display number is
            ' blank.
            wkSql.AppendLine(" 0 AS DEN_NO, ")
            wkSql.AppendLine(" SPACE(9) AS DEN_NO_Dsp, ")
            wkSql.AppendLine(" D06.TAX_PROC_FL, ")
            wkSql.AppendLine(" (CASE D06.TAX_PROC_FL ")
            wkSql.AppendLine("   WHEN 2 THEN '内' ")
            wkSql.AppendLine("   ELSE '外' ")
            wkSql.AppendLine("  END) AS ZEI_KBN_Dsp, ")
            wkSql.AppendLine(" D07.SUNPOU_1 AS SUNPOU_1, ")
            wkSql.AppendLine(" D07.SUNPOU_2 AS SUNPOU_2, ")
            wkSql.AppendLine(" D07.SUNPOU_3 AS SUNPOU_3, ")
            wkSql.AppendLine(" D07.SUNPOU_4 AS SUNPOU_4, ")
            wkSql.AppendLine(" D07.INSU, ")
            wkSql.AppendLine(" D07.JUR, ")
            wkSql.AppendLine(" CASE D07.CUT_KBN WHEN 0 THEN '商品単価のみ' WHEN 1 THEN '切断単価込み' ELSE '切断単価のみ' END AS CUT_KBN, ")
            wkSql.AppendLine(" D07.TANKA_KBN, ")
            wkSql.AppendLine(" D07.TANKA, ")
            wkSql.AppendLine(" D07.G_TANKA_KBN, ")
            wkSql.AppendLine(" D07.GENTANKA, ")
            wkSql.AppendLine(" D07.KIN, ")
            wkSql.AppendLine(" D06.NOUNYU_NM1, ")
            wkSql.AppendLine(" D07.MNT_YMD ")
            wkSql.AppendLine("FROM ")
            wkSql.AppendLine(" D06_JYU_HD AS D06 ")
            wkSql.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            wkSql.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            wkSql.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            wkSql.AppendLine("WHERE ")

            ' 売上先（D06.TOKSK_CD)
            If chkAllToksk.Checked = False Then
                ' Same customer, product, dimension, length and cut rules as the quote builder,
                ' applied to D06 and D07. Order lines are limited to document categories 410 and
                ' 420, with no LOSS_FL condition.
                wkSql.AppendLine(" D06.TOKSK_CD = '" & Replace(m_SansyoInfo.TOKSK_CD.Trim, "'", "''") & "' AND ")
            End If

            ' 商品コード(D07.HIN_CD)
            wkSql.AppendLine(" D07.HIN_CD = '" & Replace(m_SansyoInfo.HIN_CD.Trim, "'", "''") & "' AND ")

            ' 伝票区分(D07.DENKU_CD) 受注明細を参照するので410と420のみを対象とする
            wkSql.AppendLine(" D07.DENKU_CD IN ('410', '420') AND ")

            ' 欠品区分
            '　しない（D02.LOSS_FL <> 1) は、受注に存在しないため考慮無し

            ' 寸法１
            If m_SansyoInfo.SUNPOU_1 <> 0 Then
                ' A zero dimension adds no condition here either.
                wkSql.AppendLine(" D07.SUNPOU_1 = " & m_SansyoInfo.SUNPOU_1 & " AND ")
            End If
            ' 寸法２
            If m_SansyoInfo.SUNPOU_2 <> 0 Then
                wkSql.AppendLine(" D07.SUNPOU_2 = " & m_SansyoInfo.SUNPOU_2 & " AND ")
            End If
            ' 寸法３
            If m_SansyoInfo.SUNPOU_3 <> 0 Then
                wkSql.AppendLine(" D07.SUNPOU_3 = " & m_SansyoInfo.SUNPOU_3 & " AND ")
            End If
            ' 長さに値が設定されている場合
            If m_SansyoInfo.SUNPOU_4 <> 0 Then
                ' 上下
                Select Case CType(m_SansyoInfo.UPDOWN_FL, updownFl)
                    ' Same direction mapping as for quotes: Down gives <=, Up gives >=, Equal
                    ' gives =.
                    Case updownFl.Down
                        ' 以下
                        wkSql.AppendLine(" D07.SUNPOU_4 <= " & m_SansyoInfo.SUNPOU_4 & " AND ")
                    Case updownFl.Up
                        ' 以上
                        wkSql.AppendLine(" D07.SUNPOU_4 >= " & m_SansyoInfo.SUNPOU_4 & " AND ")
                    Case updownFl.Equal
                        ' 一致
                        wkSql.AppendLine(" D07.SUNPOU_4 = " & m_SansyoInfo.SUNPOU_4 & " AND ")
                End Select
            End If

            ' 切断区分
            Select Case m_SansyoInfo.CUT_KBN
                Case 0
                    wkSql.AppendLine(" D07.CUT_KBN = 0 AND ")
                Case 1
                    wkSql.AppendLine(" D07.CUT_KBN = 1 AND ")
                Case 2
                    wkSql.AppendLine(" D07.CUT_KBN = 2 AND ")
                Case -1
                    ' 全て
            End Select

            ' 会社コード
            wkSql.AppendLine(" D06.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            PO_Sql = wkSql.ToString

            MakeSqlRead_JyuData = 0

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    '''   検索用SQL作成（売上）
    ''' </summary>
    ''' <param name="PO_Sql">[OUT]作成したSQL</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>処理終了コード 0:正常 -255:エラー</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_UriData(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        MakeSqlRead_UriData = -255

        Dim wkSql As New System.Text.StringBuilder

        Try
            PO_Sql = ""
            'エラーメッセージクリア
            PO_ErrMsg = ""

            '----------------------------------------------------------------------------'
            'SQL編集　SELECT                                                            '
            '----------------------------------------------------------------------------'
            wkSql.Length = 0
            wkSql.AppendLine("SELECT ")
            ' Every row from this part is labelled 売上 (sales). Lines are limited to document
            ' categories 510 and 520, with no LOSS_FL condition.
            wkSql.AppendLine(" '売上' AS DENPYO_TYPE, ")
            wkSql.AppendLine(" D11.DEN_YMD, ")
            wkSql.AppendLine(" (SUBSTRING(D11.DEN_YMD, 1, 4) + '/' + ")
            wkSql.AppendLine("  SUBSTRING(D11.DEN_YMD, 5, 2) + '/' + ")
            wkSql.AppendLine("  SUBSTRING(D11.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            ' Sales lines get their quote numbers through the LEFT JOIN to the order line. A sale
            ' with no matching order line is still returned, with MDATA_NO 0 and MIT_NO empty.
            wkSql.AppendLine(" ISNULL(D07.MDATA_NO, 0) AS MDATA_NO, ")
            wkSql.AppendLine(" ISNULL(D07.MIT_NO, '') AS MIT_NO, ")
            wkSql.AppendLine(" D12.JDATA_NO, ")
            wkSql.AppendLine(" D12.JYU_NO, ")
            wkSql.AppendLine(" D11.DEN_NO, ")
            ' DEN_NO is cast to at most nine characters, the same width as the SPACE(9)
            ' placeholders in the other two parts.
            wkSql.AppendLine(" CAST(D11.DEN_NO AS varchar(9)) AS DEN_NO_Dsp, ")
            wkSql.AppendLine(" D11.TAX_PROC_FL, ")
            wkSql.AppendLine(" (CASE D11.TAX_PROC_FL ")
            wkSql.AppendLine("   WHEN 2 THEN '内' ")
            wkSql.AppendLine("   ELSE '外' ")
            wkSql.AppendLine("  END) AS ZEI_KBN_Dsp, ")
            wkSql.AppendLine(" D12.SUNPOU_1 AS SUNPOU_1, ")
            wkSql.AppendLine(" D12.SUNPOU_2 AS SUNPOU_2, ")
            wkSql.AppendLine(" D12.SUNPOU_3 AS SUNPOU_3, ")
            wkSql.AppendLine(" D12.SUNPOU_4 AS SUNPOU_4, ")
            wkSql.AppendLine(" D12.INSU, ")
            wkSql.AppendLine(" D12.JUR, ")
            wkSql.AppendLine(" CASE D12.CUT_KBN WHEN 0 THEN '商品単価のみ' WHEN 1 THEN '切断単価込み' ELSE '切断単価のみ' END AS CUT_KBN, ")
            wkSql.AppendLine(" D12.TANKA_KBN, ")
            wkSql.AppendLine(" D12.TANKA, ")
            wkSql.AppendLine(" D12.G_TANKA_KBN, ")
            wkSql.AppendLine(" D12.GENTANKA, ")
            wkSql.AppendLine(" D12.KIN, ")
            wkSql.AppendLine(" D11.NOUNYU_NM1, ")
            wkSql.AppendLine(" D12.MNT_YMD ")
            wkSql.AppendLine("FROM ")
            wkSql.AppendLine(" D11_URI_HD AS D11 ")
            wkSql.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
            wkSql.AppendLine("  (D11.KAISYA_CD = D12.KAISYA_CD AND ")
            wkSql.AppendLine("   D11.DATA_NO = D12.DATA_NO) ")
            wkSql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            ' The join matches order data number, line sequence and company. The company test sits
            ' in ON rather than WHERE, so sales rows without an order line are not filtered out.
            wkSql.AppendLine("   D07.JDATA_NO = D12.JDATA_NO AND D07.JMEI_SEQ = D12.JMEI_SEQ ")
            wkSql.AppendLine("   AND D07.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            wkSql.AppendLine("WHERE ")

            ' 売上先（D11.TOKSK_CD)
            If chkAllToksk.Checked = False Then
                wkSql.AppendLine(" D11.TOKSK_CD = '" & Replace(m_SansyoInfo.TOKSK_CD.Trim, "'", "''") & "' AND ")
            End If

            ' 商品コード(D12.HIN_CD)
            wkSql.AppendLine(" D12.HIN_CD = '" & Replace(m_SansyoInfo.HIN_CD.Trim, "'", "''") & "' AND ")

            ' 伝票区分(D12.DENKU_CD) 売上明細を参照するので510と520のみを対象とする
            wkSql.AppendLine(" D12.DENKU_CD IN ('510', '520') AND ")

            ' 欠品区分
            '　しない（D02.LOSS_FL <> 1) は、売上に存在しないため考慮無し

            ' 寸法１
            If m_SansyoInfo.SUNPOU_1 <> 0 Then
                ' Same zero-means-no-filter rule for the dimensions, applied to D12.
                wkSql.AppendLine(" D12.SUNPOU_1 = " & m_SansyoInfo.SUNPOU_1 & " AND ")
            End If
            ' 寸法２
            If m_SansyoInfo.SUNPOU_2 <> 0 Then
                wkSql.AppendLine(" D12.SUNPOU_2 = " & m_SansyoInfo.SUNPOU_2 & " AND ")
            End If
            ' 寸法３
            If m_SansyoInfo.SUNPOU_3 <> 0 Then
                wkSql.AppendLine(" D12.SUNPOU_3 = " & m_SansyoInfo.SUNPOU_3 & " AND ")
            End If
            ' 長さに値が設定されている場合
            If m_SansyoInfo.SUNPOU_4 <> 0 Then
                ' 上下
                Select Case CType(m_SansyoInfo.UPDOWN_FL, updownFl)
                    ' Same length direction mapping, applied to D12.SUNPOU_4.
                    Case updownFl.Down
                        ' 以下
                        wkSql.AppendLine(" D12.SUNPOU_4 <= " & m_SansyoInfo.SUNPOU_4 & " AND ")
                    Case updownFl.Up
                        ' 以上
                        wkSql.AppendLine(" D12.SUNPOU_4 >= " & m_SansyoInfo.SUNPOU_4 & " AND ")
                    Case updownFl.Equal
                        ' 一致
                        wkSql.AppendLine(" D12.SUNPOU_4 = " & m_SansyoInfo.SUNPOU_4 & " AND ")
                End Select
            End If

            ' 切断区分
            Select Case m_SansyoInfo.CUT_KBN
                Case 0
                    wkSql.AppendLine(" D12.CUT_KBN = 0 AND ")
                Case 1
                    wkSql.AppendLine(" D12.CUT_KBN = 1 AND ")
                Case 2
                    wkSql.AppendLine(" D12.CUT_KBN = 2 AND ")
                Case -1
                    ' 全て
            End Select

            ' 会社コード
            wkSql.AppendLine(" D11.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            PO_Sql = wkSql.ToString

            MakeSqlRead_UriData = 0

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    '''　単価採用
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelectData()
        Dim ErrMsg As String = ""

        Try
            ' Does nothing when there is no result table, the result is empty or no row is active.
            ' In those cases the form neither closes nor shows a message.
            If m_ds Is Nothing OrElse
                m_ds.Tables.Count = 0 OrElse
                m_ds.Tables(0).Rows.Count = 0 OrElse
                spd1_Main.ActiveRowIndex < 0 Then
                Exit Sub
            End If

            With m_SansyoInfo
                ' IsSelected records that a row was adopted, alongside the chosen price and its
                ' price kind.
                .IsSelected = True
                ' The grid's active row index is used directly as the DataSet row index, relying
                ' on the grid being bound to m_ds in the same order. TANKA and TANKA_KBN are read
                ' from the raw query columns, not from the grid cells.
                .SelTanka = CDec(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("TANKA"))
                .SelTankaKbn = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("TANKA_KBN"))
            End With

            ' Closing runs FormClosing, which disposes m_ds only after the values above were
            ' copied out.
            Close()

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
              objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
              objStackTrace.GetFrame(0).GetMethod.Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "バックグラウンドワーカー"
    ' ========================================================================
    '   バックグラウンド実行処理
    ' ========================================================================
    Private Sub bgwKnsk_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork
        Try
            ' Runs on a worker thread and uses only m_sSql, m_ds and m_sBgErrMsg, never controls.
            ' e.Result starts as Err, so an exception leaves it there.
            e.Result = Com01Def.Com01Err.Err
            m_sBgErrMsg = ""

            ' ExecuteAdapter fills m_ds in place. Inv is passed on as a result code rather than
            ' turned into an error message.
            Select Case gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.Inv
                    e.Result = Com01Def.Com01Err.Inv

                Case Else
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            m_sBgErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        End Try
    End Sub

    Private Sub bgwKnsk_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork finishes. It is the only place where a started search
    ''' binds the grid and re-enables the form.
    ''' </summary>
    Private Sub bgwKnsk_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        Dim ErrMsg As String = ""
        Dim isDispData As Boolean = False

        Try
            ' A result of -255 counts as failure, with the worker's own message preferred. Inv
            ' does not count as failure, so an empty result is bound normally and the adopt button
            ' stays disabled.
            If CInt(e.Result) = -255 Then
                '検索に失敗しました。
                If m_sBgErrMsg <> "" Then
                    ErrMsg = m_sBgErrMsg
                Else
                    ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                ' Exit Try still runs Finally, which clears the state and re-enables the form.
                Exit Try
            End If

            ' 検索結果をスプレッドにセット
            ' 　全ての非表示部分を先に設定すること
            '   単価を先にセットすると、「このバーションではサポートされていません。」
            '   というエラーとなってしまうため
            spd1_Main.DataSource = m_ds

            ' 単価列をActive状態にする
            spd1_Main.SetActiveCell(0, colIdx.TANKA)

            ' 単価採用ボタンの有効設定
            btnSelect.Enabled = (spd1_Main.RowCount > 0)

            ' Reaching here means the grid shows m_ds, the active cell is TANKA in row 0, and
            ' adopting is enabled only when at least one row is bound.
            isDispData = True

        Catch ex As Exception
            Dim objStackTrace = New System.Diagnostics.StackTrace(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                objStackTrace.GetFrame(0).GetMethod.Name
        Finally
            Try
                ' Failure path: same cleanup as SearchData, so no stale result or SQL remains and
                ' adopting is off.
                If isDispData = False Then
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If
            Catch ex As Exception

            End Try

            ' 画面の有効化
            Me.Enabled = True
            ' Re-enabling ends the wait cursor and progress animation through EnabledChanged. Show
            ' makes sure the form is visible before focus is set.
            Me.Show()

            Try
                ' Focus goes to the grid when rows exist, otherwise to the control after pnlJoken1
                ' in tab order. Errors while moving focus are ignored.
                If spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    '検索ボタンの次へ移動
                    Me.SelectNextControl(pnlJoken1, True, True, True, True)
                    Me.ActiveControl.Focus()

                End If
            Catch ex As Exception

            End Try

            If ErrMsg <> "" Then
                '■メッセージ　ボックス
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
