' Shows the most recent order and purchase lines for the supplier, product and dimensions that the
' caller puts in FK18Sir.m_SansyoInfo, and lets the user adopt one line's unit price. The
' constructor sets up the grid, search options and display settings. Load fills in the master
' names, restores the saved layout and starts the first search. SearchData checks the conditions,
' writes them back to m_SansyoInfo, builds a UNION query through MakeSqlRead and runs it on
' bgwKnsk; the form stays disabled until the completion handler binds m_ds to the grid. SelectData
' writes the chosen price into m_SansyoInfo and closes, and FormClosing saves column widths and
' window placement to the ini file that Load reads.
Imports System.ComponentModel

Public Class FRM_FK18_SIR
    '---------------------------------------------------------------------------
    ' 各MSGBOXタイトル
    '---------------------------------------------------------------------------
    Private Const C_GAMEN_NAME As String = "仕入単価履歴"

    '---------------------------------------------------------------------------
    ' Spread列幅
    '---------------------------------------------------------------------------
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5

    ''' <summary>
    ''' Holds the current search result. SearchData creates it, bgwKnsk_DoWork fills it on the
    ''' worker thread, RunWorkerCompleted binds it to the grid and SelectData reads it by row index.
    ''' It is replaced on each search and disposed on closing.
    ''' </summary>
    Private m_ds As DataSet = Nothing
    ''' <summary>
    ''' Query text built on the UI thread by MakeSqlRead just before the worker starts, then read by
    ''' bgwKnsk_DoWork; it is cleared whenever a search fails or is not started.
    ''' </summary>
    Private m_sSql As String = ""
    ''' <summary>
    ''' Carries the failure reason from the worker thread to bgwKnsk_RunWorkerCompleted; it stays
    ''' empty when the worker hit no error.
    ''' </summary>
    Private m_sBgErrMsg As String = ""

    '------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 列Index用列挙体
    ' → シート(画面)毎に異なるので注意すること。(他の列挙体定義と重複しないこと)
    '------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Enum colIdx
        ''' <summary>
        ''' Each member name must equal a column alias in the search SQL, because MyInitialize binds
        ''' column ii to the field named CType(ii, colIdx).ToString. The ini keys for column widths
        ''' are built from the same names, so renaming a member breaks both the binding and the
        ''' saved widths. The sixteen members before ColCnt give ColCnt the value 16.
        ''' </summary>
        DENPYO_TYPE = 0     '伝票
        DEN_YMD_Dsp         '伝票日付
        HTU_NO              '発注No
        DEN_NO_Dsp          '伝票No
        SUNPOU_1            '寸法１
        SUNPOU_2            '寸法２
        SUNPOU_3            '寸法３
        SUNPOU_4            '長さ
        INSU                '員数
        JUR                 '重量
        G_TANKA_KBN         '原
        TANKA               '単価
        KIN                 '金額
        ZEI_KBN_Dsp         '税
        JYU_NO              '受注No
        CHOKUSO_NM1         '直送先名１

        ''' <summary>
        ''' Must stay last so that its value equals the number of grid columns; the loops in
        ''' MyInitialize, RestoreColWidth and SaveColWidth all run from 0 to ColCnt - 1.
        ''' </summary>
        ColCnt              '列数(最後に設定)
    End Enum

    '---------------------------------------------------------------------------------------------
    ' INIT
    '---------------------------------------------------------------------------------------------
    Public Sub New()
        ' この呼び出しは、Windows Form Designer で必要です。
        InitializeComponent()

        '  InitializeComponent()呼び出しの後で初期化を追加します。
        Dim sErrMsg As String = ""
        ' The return value of MyInitialize is not checked, only whether a message came back. A
        ' failing step with a message, or an exception, ends with the message shown and
        ' DialogResult set to Abort.
        Try
            MyInitialize(sErrMsg)
        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message adds this
            ' class and method name after the exception text; every handler in this form builds
            ' its message the same way.
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                '初期処理でエラーが発生した時
                MessageBox.Show(sErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 on success and -255 otherwise, with the reason in PO_ErrMsg. A failing
    ''' SetShortcutsAll or DispSetting_By_DenpyoKinou jumps straight to Exit_Function, so the later
    ''' steps, including disabling btnSelect, are skipped.
    ''' </summary>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer
        '--------------------------------------------------------------------------
        ' 機能      : 初期処理
        ' 返り値    : 0      = 正常終了
        '             0以外  = 異常終了
        '--------------------------------------------------------------------------
        Dim iRtn As Integer = -255

        Try
            '正常終了
            PO_ErrMsg = ""

            '**** スプレッドの設定 ****
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            spd1.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)
            With spd1_Main
                .Columns(-1).Resizable = True               '列幅を変更可とする
                .RowHeader.Columns(-1).Resizable = False    '行ヘッダは変更不可
                .Rows.Default.Height = 20                   '行高さ
                .Rows(-1).Resizable = False                 '行高さは変更不可
                .ColumnHeader.Rows(-1).Resizable = False    '列ヘッダ行高さ変更不可

                ' Row selection together with RowMode makes a click or an arrow key select a whole
                ' row, and SelectData reads that row through ActiveRowIndex.
                spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows

                '入力モードを「行単位移動」にする
                .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode

                '自動列生成をさせない
                .AutoGenerateColumns = False
                ' With automatic columns, cell types and sizing turned off, binding m_ds later
                ' fills only the sixteen predefined columns. Extra query fields such as DEN_YMD,
                ' HDATA_NO and MNT_YMD stay in the DataSet but are not shown, and the cell types
                ' set below are not replaced by binding.
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False

                '検索クエリの列エイリアス「ColIdx名」でバインド設定
                '→SELECT結果の列差し変え時または列追加時でもバインドずれしない
                .ColumnCount = colIdx.ColCnt
                ' Example: column 11 gets DataField "TANKA", which matches the TANKA alias that
                ' both subqueries in MakeSqlRead_HtuData and MakeSqlRead_SirData produce.
                For ii As Integer = CInt(colIdx.DENPYO_TYPE) To CInt(colIdx.ColCnt) - 1
                    .Columns(ii).DataField = CType(ii, colIdx).ToString
                Next

                ' These casts require that these columns already carry a CurrencyCellType. Decimal
                ' places for quantity, weight and price come from program-wide settings, while the
                ' four dimension columns are fixed at two.
                CType(.Columns(colIdx.INSU).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = gKetaSUR_SYOSU_DISP
                CType(.Columns(colIdx.JUR).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = gKetaJUR_SYOSU_DISP
                CType(.Columns(colIdx.TANKA).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUNPOU_1).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.SUNPOU_2).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.SUNPOU_3).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.SUNPOU_4).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2

                'シートのバインドを外す
                .DataSource = Nothing

                '件数を0クリア
                .RowCount = 0
            End With

            ' When the third dimension is not in use, its grid column, title label and input box
            ' are hidden. RestoreColWidth skips hidden columns, so no saved width is applied to
            ' this one.
            If gunyUSE_SUNPOU_3 = 0 Then
                spd1_Main.Columns(colIdx.SUNPOU_3).Visible = False
                lblSunpou3_Title.Visible = False
                txtSunpou3.Visible() = False
            End If

            '**** 各種コントロールの設定 ****
            Call SetNrmCtlProperty()

            '**** 検索条件の設定 ****
            With cboUpDown
                .Items.Clear()
                ' The item values are all 0 and are not read. SearchData uses only SelectedIndex,
                ' so the order of these four items must match the integer values of
                ' FK18Sir.updownFl; index 3 is selected at start.
                .AddList("以上", CObj(0))
                .AddList("以下", CObj(0))
                .AddList("一致", CObj(0))
                .AddList("全て", CObj(0))
                .SelectedIndex = 3
            End With

            '**** ショートカットキーの設定 ****
            If SetShortcutsAll(PO_ErrMsg) <> 0 Then GoTo Exit_Function

            '**** 画面表示条件の設定 ****
            If DispSetting_By_DenpyoKinou(PO_ErrMsg) <> 0 Then GoTo Exit_Function

            '**** 画面項目の設定 ****
            btnSelect.Enabled = False

            iRtn = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        End Try

Exit_Function:
        MyInitialize = iRtn
    End Function

    ''' <summary>
    ''' Runs after the constructor. It reads the supplier, product and dimensions that the caller
    ''' placed in FK18Sir.m_SansyoInfo, restores the layout and starts the first search. bRtn
    ''' becomes True once SearchData has been called, which only means the search has started; the
    ''' results arrive later in bgwKnsk_RunWorkerCompleted.
    ''' </summary>
    Private Sub FRM_FK18_SIR_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sErrMsg As String = ""
        Dim sTmp As String = ""
        Dim sSirskNm1 As String = ""
        Dim sSirskNm2 As String = ""
        Dim sHinNm As String = ""
        Dim sHinNm2 As String = ""

        Dim bRtn As Boolean = False

        Try
            '仕入先と商品を設定
            lblSirskCd.Text = FK18Sir.m_SansyoInfo.SIRSK_CD
            lblHinCd.Text = FK18Sir.m_SansyoInfo.HIN_CD

            '仕入先データの取得
            If GetSirskNm(FK18Sir.m_SansyoInfo.SIRSK_CD, sSirskNm1, sSirskNm2, sErrMsg) <> 0 Then Exit Sub
            lblSirskNm.Text = sSirskNm1 + " " + sSirskNm2
            If GetHinNm(FK18Sir.m_SansyoInfo.HIN_CD, sHinNm, sHinNm2, sErrMsg) <> 0 Then Exit Sub
            lblHinNm.Text = sHinNm + " " + sHinNm2

            '寸法値の設定
            txtSunpou1.Value = FK18Sir.m_SansyoInfo.SUNPOU_1
            txtSunpou2.Value = FK18Sir.m_SansyoInfo.SUNPOU_2
            txtSunpou3.Value = FK18Sir.m_SansyoInfo.SUNPOU_3
            txtSunpou4.Value = FK18Sir.m_SansyoInfo.SUNPOU_4

            '前回状態を復元
            Call RestoreColWidth()

            '画面位置の復元
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", sTmp) = 0 AndAlso IsNumeric(sTmp) Then
                Dim iWindowState As Integer = CInt(sTmp)
                Select Case iWindowState
                    ' A form that was closed while minimized is not reopened minimized; it is
                    ' placed at the top right, as on a first start.
                    Case FormWindowState.Minimized
                        Call Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    ' In the normal state each bound is read separately, so a missing or
                    ' non-numeric key leaves only that one value at its designer default.
                    Case Else
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", sTmp) = 0 Then
                            If IsNumeric(sTmp) Then
                                Me.Left = CInt(sTmp)
                            End If
                        End If
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", sTmp) = 0 Then
                            If IsNumeric(sTmp) Then
                                Me.Top = CInt(sTmp)
                            End If
                        End If
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", sTmp) = 0 Then
                            If IsNumeric(sTmp) Then
                                Me.Width = CInt(sTmp)
                            End If
                        End If
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", sTmp) = 0 Then
                            If IsNumeric(sTmp) Then
                                Me.Height = CInt(sTmp)
                            End If
                        End If
                End Select
            Else
                Call Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
            End If

            '"全仕入先で検索"をOFFにし、検索データの取得
            chkAllSirsk.Checked = False

            ' This runs after DispSetting_By_DenpyoKinou in the constructor, so the check states
            ' set here take precedence over the ones set there, except that the order target
            ' stays off while order numbers are off.
            If gkinoURI_USE_JYUNO = True Then
                chkTarget_Htu.Checked = gkinoSIR_USE_HTUNO
                chkTarget_Sir.Checked = True
            End If

            ' SearchData disables the form and returns as soon as the worker has started, so this
            ' call does not wait for any data.
            Call SearchData()

            bRtn = True

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        Finally
            ' bRtn is still False after an exception or an early exit, so neither search nor price
            ' adoption can be used on a form whose names failed to load.
            If bRtn = False Then
                btnSearch.Enabled = False
                btnSelect.Enabled = False
            End If

            If sErrMsg <> "" Then
                ' The form is shown before the message box so that the message appears over a
                ' visible form while Load is still running.
                Me.Show()
                MessageBox.Show(sErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' SearchData disables the whole form while the worker runs and RunWorkerCompleted enables it
    ''' again. This handler ties the wait cursor and the progress animation to that same period, and
    ''' the disabled form takes no clicks or keys that could start a second search while bgwKnsk is
    ''' busy.
    ''' </summary>
    Private Sub FRM_FK18_SIR_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' F1 and F5 mirror the search and price buttons, and each key acts only while its button is
    ''' enabled, so the keys follow the same rules as the buttons. Escape closes without setting any
    ''' selection in m_SansyoInfo.
    ''' </summary>
    Private Sub FRM_FK18_SIR_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                '検索
                If btnSearch.Enabled Then
                    e.Handled = True
                    btnSearch.Focus()
                    Call SearchData()
                End If
            Case Keys.F5
                '単価採用
                If btnSelect.Enabled Then
                    e.Handled = True
                    btnSelect.Focus()
                    Call SelectData()
                End If
            Case Keys.Escape
                If btnCancel.Enabled Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs on every close, including the close at the end of SelectData and the one from Escape.
    ''' Exceptions are swallowed, so a failure to write the ini file does not stop the form from
    ''' closing.
    ''' </summary>
    Private Sub FRM_FK18_SIR_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            '列幅保存
            Call SaveColWidth()

            '画面位置の記録
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            ' When the form is maximized these are the maximized bounds. In that case Load
            ' restores only the maximized state and does not read these values.
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' TypeName compares the runtime class name. For a Ctl_GcColorDate that has a value, this
    ''' selects the two characters starting at offset 4 of its text.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(sender As System.Object, e As System.EventArgs)
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim ctl As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)
            If Not IsNothing(ctl.Value) Then
                ctl.SelectionStart = 4
                ctl.SelectionLength = 2
            End If
            ctl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Hiding the supplier code and name while all suppliers are searched matches the SQL builders,
    ''' which drop the supplier condition while this box is checked.
    ''' </summary>
    Private Sub chkAllSirsk_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllSirsk.CheckedChanged
        Dim chk As Ctl_ColorCheck = chkAllSirsk

        lblSirskCd.Visible = Not chk.Checked
        lblSirskNm.Visible = Not chk.Checked

        chk = Nothing
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Call SearchData()
    End Sub

    ''' <summary>
    ''' A double-click adopts the price of the active row only while btnSelect is enabled. That is
    ''' the case only after a search has returned rows.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        If btnSelect.Enabled Then
            Call SelectData()
        End If
    End Sub

    ''' <summary>
    ''' Covers every column in each changed range. Hidden columns are left as they are. Example: a
    ''' visible column dragged to a width of 2 is raised back to 5.
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        'シートの列幅が極端に小さくならないように制御
        With spd1_Main
            Dim objItem As FarPoint.Win.Spread.ColumnWidthChangeExtents
            For Each objItem In e.ColumnList
                For ii As Integer = objItem.FirstColumn To objItem.LastColumn
                    With .Columns(ii)
                        If .Visible Then
                            If .Width < C_DISPCOL_WIDTH_MIN Then
                                .Width = C_DISPCOL_WIDTH_MIN
                            End If
                        End If
                    End With
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Enter in the grid adopts the active row's price, just like a double-click or F5. Setting
    ''' e.Handled keeps the grid from also processing the key.
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnSelect.Enabled Then
                e.Handled = True
                Call SelectData()
            End If
        End If
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Call SelectData()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' For each visible column, reads ColWidth_ plus the enum member name from this form's ini
    ''' section. The value is applied only if it is numeric and at least 5; smaller, missing or
    ''' non-numeric values keep the designer width. Example: ColWidth_TANKA=80 sets the price column
    ''' to 80, while ColWidth_TANKA=3 is ignored.
    ''' </summary>
    Private Sub RestoreColWidth()
        '---------------------------------------------------------------------------
        ' 機能      : 各列の列幅を復元
        ' 返り値    : なし
        ' 機能説明  : 
        ' 備考      : 
        '---------------------------------------------------------------------------
        Dim sErrMsg As String = ""
        Dim sValue As String = ""

        Try
            With spd1_Main
                For ii As Integer = colIdx.DENPYO_TYPE To colIdx.ColCnt - 1
                    With .Columns(ii)
                        If .Visible Then
                            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name,
                                                  "ColWidth_" + CType(ii, colIdx).ToString,
                                                  sValue) = 0 Then
                                If IsNumeric(sValue) Then
                                    If CInt(sValue) < C_DISPCOL_WIDTH_MIN Then
                                    Else
                                        .Width = CInt(sValue)
                                    End If
                                End If
                            End If
                        End If
                    End With
                Next
            End With

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes every column, hidden ones included, under the same ColWidth_ keys that
    ''' RestoreColWidth reads. There is no Try here, so an exception goes up to FormClosing, which
    ''' swallows it and skips the window-position writes that follow.
    ''' </summary>
    Private Sub SaveColWidth()
        '--------------------------------------------------------------------------
        ' 機能      : 各列の列幅を保存
        ' 返り値    : なし
        ' 機能説明  : 
        ' 備考      : 
        '--------------------------------------------------------------------------
        With spd1_Main
            For ii As Integer = colIdx.DENPYO_TYPE To colIdx.ColCnt - 1
                Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name,
                                        "ColWidth_" + CType(ii, colIdx).ToString,
                                        CStr(.Columns(ii).Width))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Enables the panel of target check boxes with a transparent background, or disables it with
    ''' the locked background color. DispSetting_By_DenpyoKinou disables the same panel directly and
    ''' does not change its color.
    ''' </summary>
    Private Sub ChangeEnabled_Target(PI_Enabled As Boolean)
        '--------------------------------------------------------------------------
        ' 機能      : 表示対象を使用可/不可にする
        ' 返り値    : なし
        ' 機能説明  : 
        ' 備考      : 
        '--------------------------------------------------------------------------
        With pnlTarget
            If PI_Enabled = True Then
                .Enabled = True
                .BackColor = System.Drawing.Color.Transparent
            Else
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    Private Sub SetNrmCtlProperty()
        '--------------------------------------------------------------------------
        ' 機能      : 通常コントロール(Ctl_GcColorText等)のプロパティを設定
        ' 返り値    : なし
        ' 機能説明  : 
        ' 備考      : 
        '--------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Passes the form, GcShortcut1 and an empty list to CtlDef.SetShortcuts. Returns 0 on success,
    ''' or -255 with a message if the call throws.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        '--------------------------------------------------------------------------
        ' 機能      : ショートカットキーを設定
        ' 返り値    : 0      = 正常終了
        '             0以外  = 異常終了
        ' 機能説明  : 
        ' 備考      : 
        '--------------------------------------------------------------------------
        Dim iRtn As Integer = -255
        Dim listFK01Pos As New List(Of String)

        Try
            PO_ErrMsg = ""

            '**** 一応初期化する ****
            listFK01Pos.Clear()

            '**** ショートカットキーの設定 ****
            Call CtlDef.SetShortcuts(Me, GcShortcut1, listFK01Pos.ToArray, True)

            iRtn = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        End Try

Exit_Function:
        SetShortcutsAll = iRtn
    End Function

    ''' <summary>
    ''' Called once from MyInitialize, before Load runs; it hides columns and targets for the
    ''' numbers that the slip settings do not use. When order numbers are off, only purchase data
    ''' can be searched: the order box is cleared and hidden, purchase is forced on and the panel is
    ''' disabled, so ErrCheck_Joken cannot fail on both targets being off.
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        '--------------------------------------------------------------------------
        ' 機能      : 伝票機能に応じて画面表示を設定する
        ' 返り値    : 0 = 正常, 0以外 = 異常
        ' 機能説明  : 
        ' 備考      : 
        '--------------------------------------------------------------------------
        Dim iRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            '受注No
            If gkinoSIR_USE_JYUNO = False Then
                spd1_Main.Columns(colIdx.JYU_NO).Visible = False
            End If

            '発注No
            If gkinoSIR_USE_HTUNO = False Then
                With chkTarget_Htu
                    .Checked = False
                    .Enabled = False
                    .Visible = False
                    chkTarget_Sir.Checked = True
                    pnlTarget.Enabled = False
                    spd1_Main.Columns(colIdx.HTU_NO).Visible = False
                End With
            End If

            iRtn = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        End Try

Exit_Function:
        DispSetting_By_DenpyoKinou = iRtn
    End Function

    ''' <summary>
    ''' Looks up the supplier's two name fields for the current company code. The code is trimmed
    ''' and any single quotes are doubled before it goes into the SQL literal. Returns 0 with
    ''' trimmed names, 15 for a Com01Err.Inv result with no message, or -255 with a message for any
    ''' other failure.
    ''' </summary>
    Private Function GetSirskNm(
            ByVal PI_SirskCd As String,
            ByRef PO_SirskNm1 As String,
            ByRef PO_SirskNm2 As String,
            ByRef PO_ErrMsg As String) As Integer
        '---------------------------------------------------------------------------
        ' 機能      : 仕入先マスタより、仕入先名を取得する
        ' 返り値    : 0      = 正常終了
        '             0以外  = 異常終了
        ' 機能説明  : 
        ' 備考      : 
        '---------------------------------------------------------------------------
        Dim iRtn As Integer = -255
        Dim iRet As Com01Def.Com01Err
        Dim objBuilder As New Text.StringBuilder
        Dim objDs As DataSet = Nothing

        Try
            PO_SirskNm1 = ""
            PO_SirskNm2 = ""
            PO_ErrMsg = ""

            'SQL生成
            objBuilder.Length = 0

            objBuilder.AppendLine("SELECT ")
            objBuilder.AppendLine(" M42.SIRSK_NM1, M42.SIRSK_NM2 ")
            objBuilder.AppendLine("FROM ")
            objBuilder.AppendLine(" M42_SIRSK AS M42 ")
            objBuilder.AppendLine("WHERE ")
            objBuilder.AppendLine(" M42.SIRSK_CD = '" + Replace(Trim(PI_SirskCd), "'", "''") + "' AND ")
            objBuilder.AppendLine(" M42.KAISYA_CD = '" + Replace(gstrKaiCd, "'", "''") + "' ")

            '読込
            objDs = New DataSet
            iRet = gcnnMain.ExecuteAdapter(objBuilder.ToString(), objDs, "")
            objBuilder.Length = 0

            If iRet <> Com01Def.Com01Err.Ok Then
                If iRet = Com01Def.Com01Err.Inv Then
                    iRtn = 15
                Else
                    PO_ErrMsg = "仕入先マスタの読み込みに失敗しました。"
                End If
                ' GoTo leaves the Try block, so the Finally block still disposes objDs before
                ' Exit_Function sets the result.
                GoTo Exit_Function
            End If

            ' Only the first returned row is read. A NULL name column makes the String cast throw,
            ' and that is reported through PO_ErrMsg.
            With objDs.Tables(0).Rows(0)
                PO_SirskNm1 = CType(.Item("SIRSK_NM1"), String).Trim
                PO_SirskNm2 = CType(.Item("SIRSK_NM2"), String).Trim
            End With

            iRtn = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name

        Finally
            Try
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
                '握りつぶす
            End Try
        End Try

Exit_Function:
        GetSirskNm = iRtn
    End Function

    ''' <summary>
    ''' Mirrors GetSirskNm for the product master table. It uses the same return codes (0, 15 for
    ''' Com01Err.Inv, and -255 with a message), the same quote doubling and the same first-row rule.
    ''' </summary>
    Private Function GetHinNm(
        ByVal PI_HinCd As String,
        ByRef PO_HinNm As String,
        ByRef PO_HinNm2 As String,
        ByRef PO_ErrMsg As String) As Integer
        '---------------------------------------------------------------------------
        ' 機能      : 商品マスタより、商品名を取得する
        ' 返り値    : 0      = 正常終了
        '             0以外  = 異常終了
        ' 機能説明  : 
        ' 備考      : 
        '---------------------------------------------------------------------------
        Dim iRtn As Integer = -255
        Dim iRet As Com01Def.Com01Err
        Dim objBuilder As New Text.StringBuilder
        Dim objDs As DataSet = Nothing

        Try
            PO_HinNm = ""
            PO_HinNm2 = ""
            PO_ErrMsg = ""

            'SQL生成
            objBuilder.Length = 0

            objBuilder.AppendLine("SELECT ")
            objBuilder.AppendLine(" M52.HIN_NM, M52.HIN_NM2 ")
            objBuilder.AppendLine("FROM ")
            objBuilder.AppendLine(" M52_HIN AS M52 ")
            objBuilder.AppendLine("WHERE ")
            objBuilder.AppendLine(" M52.HIN_CD = '" + Replace(Trim(PI_HinCd), "'", "''") + "' AND ")
            objBuilder.AppendLine(" M52.KAISYA_CD = '" + Replace(gstrKaiCd, "'", "''") + "' ")

            '読込
            objDs = New DataSet
            iRet = gcnnMain.ExecuteAdapter(objBuilder.ToString(), objDs, "")
            objBuilder.Length = 0

            If iRet <> Com01Def.Com01Err.Ok Then
                If iRet = Com01Def.Com01Err.Inv Then
                    iRtn = 15
                Else
                    PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                End If
                GoTo Exit_Function
            End If

            With objDs.Tables(0).Rows(0)
                PO_HinNm = CType(.Item("HIN_NM"), String).Trim
                PO_HinNm2 = CType(.Item("HIN_NM2"), String).Trim
            End With

            iRtn = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name

        Finally
            Try
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
                '握りつぶす
            End Try
        End Try

Exit_Function:
        GetHinNm = iRtn
    End Function

    ''' <summary>
    ''' When both targets are off, returns -255 with a message and chkTarget_Sir as the control to
    ''' focus, because MakeSqlRead would then have no subquery to run. SearchData focuses that
    ''' control after it re-enables the form.
    ''' </summary>
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        '--------------------------------------------------------------------------
        ' 機能      : 検索条件の入力チェック
        ' 返り値    : 0        = 正常終了
        '             0以外    = 異常終了
        ' 機能説明  : 
        ' 備考      : 
        '--------------------------------------------------------------------------
        Dim iRtn As Integer = -255

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '表示対象
            If chkTarget_Htu.Checked = False AndAlso chkTarget_Sir.Checked = False Then
                PO_ErrMsg = "表示対象が全てOFFだと該当するデータはありません。"
                PO_FocusCtl = chkTarget_Sir
                GoTo Exit_Function
            End If

            iRtn = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        End Try

Exit_Function:
        ErrCheck_Joken = iRtn
    End Function

    ''' <summary>
    ''' The order of steps matters. The form is disabled, the grid emptied and the input checked.
    ''' Next the dimensions and length comparison are written back into FK18Sir.m_SansyoInfo, where
    ''' both the caller and the SQL builders read them. Then the SQL is built and a fresh DataSet is
    ''' created before bgwKnsk starts. Once the worker is running, the Finally block does nothing
    ''' and RunWorkerCompleted takes over.
    ''' </summary>
    Private Sub SearchData()
        '---------------------------------------------------------------------------
        ' 機能説明  : 検索ボタン押下時
        '             → バックグラウンドで読み込みを行う
        ' 備考      : 
        '---------------------------------------------------------------------------
        Dim sErrMsg As String = ""
        Dim objFocusCtl As Control = Nothing
        Dim bBgExec As Boolean = False

        Try
            Me.Enabled = False

            '**** ワーク初期化 ****
            With spd1_Main
                .RowCount = 0
            End With

            '**** 入力チェック ****
            If ErrCheck_Joken(objFocusCtl, sErrMsg) <> 0 Then Exit Sub

            '**** 検索条件の整理(呼び出し元PG用に値を保持) ****
            FK18Sir.m_SansyoInfo.SUNPOU_1 = txtSunpou1.Value
            FK18Sir.m_SansyoInfo.SUNPOU_2 = txtSunpou2.Value
            FK18Sir.m_SansyoInfo.SUNPOU_3 = txtSunpou3.Value
            FK18Sir.m_SansyoInfo.SUNPOU_4 = txtSunpou4.Value
            ' SelectedIndex is compared with the integer values of FK18Sir.updownFl. Any index
            ' that matches none of Down, Equal or Up, including -1, is treated as All and adds no
            ' length condition.
            Select Case cboUpDown.SelectedIndex
                Case CInt(FK18Sir.updownFl.Down)
                    FK18Sir.m_SansyoInfo.UPDOWN_FL = CType(FK18Sir.updownFl.Down, FK18Sir.updownFl)
                Case CInt(FK18Sir.updownFl.Equal)
                    FK18Sir.m_SansyoInfo.UPDOWN_FL = CType(FK18Sir.updownFl.Equal, FK18Sir.updownFl)
                Case CInt(FK18Sir.updownFl.Up)
                    FK18Sir.m_SansyoInfo.UPDOWN_FL = CType(FK18Sir.updownFl.Up, FK18Sir.updownFl)
                Case Else
                    FK18Sir.m_SansyoInfo.UPDOWN_FL = CType(FK18Sir.updownFl.All, FK18Sir.updownFl)
            End Select

            'SQL生成
            If MakeSqlRead(m_sSql, sErrMsg) <> 0 Then Exit Sub

            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' RunWorkerAsync returns at once. bBgExec records that the cleanup and re-enabling now
            ' belong to bgwKnsk_RunWorkerCompleted.
            bgwKnsk.RunWorkerAsync()
            bBgExec = True

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name

        Finally
            ' Runs only when the worker was not started. It clears the grid and stored state,
            ' disables price adoption and gives the form back to the user to correct the
            ' conditions.
            If bBgExec = False Then
                Try
                    With spd1_Main
                        .RowCount = 0
                    End With
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                Catch ex As Exception

                End Try

                Me.Enabled = True

                Try
                    If objFocusCtl IsNot Nothing Then
                        If objFocusCtl.Enabled Then
                            objFocusCtl.Focus()
                        End If
                    End If
                    objFocusCtl = Nothing
                Catch ex As Exception

                End Try

                If sErrMsg <> "" Then
                    MessageBox.Show(sErrMsg, C_GAMEN_NAME,
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds one subquery for each checked target and combines them. With both checked the result
    ''' is the order SQL UNION ALL the purchase SQL, which works because both builders select the
    ''' same 22 columns in the same order. The combined set is wrapped as HTU_SIR and cut to the
    ''' first 100 rows of the descending sort, so the grid shows at most 100 of the newest lines.
    ''' </summary>
    Private Function MakeSqlRead(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        '--------------------------------------------------------------------------
        ' 機能      : SQL文を生成する
        ' 返り値    : 0      = 正常終了
        '             0以外  = 異常終了
        ' 機能説明  : 
        ' 備考      : 
        '--------------------------------------------------------------------------
        Dim iRtn As Integer = -255
        Dim objBuilder As New Text.StringBuilder
        Dim sSQL_Htu As String = ""
        Dim sSQL_Sir As String = ""
        Dim sSQL_Main As String = ""

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            '発注データのSQL取得
            If chkTarget_Htu.Checked = True Then
                If MakeSqlRead_HtuData(sSQL_Htu, PO_ErrMsg) <> 0 Then GoTo Exit_Function
            End If

            '仕入データのSQL取得
            If chkTarget_Sir.Checked = True Then
                If MakeSqlRead_SirData(sSQL_Sir, PO_ErrMsg) <> 0 Then GoTo Exit_Function
            End If

            'UNION
            If sSQL_Htu <> "" And sSQL_Sir <> "" Then
                objBuilder.Length = 0
                objBuilder.AppendLine("( ")
                objBuilder.AppendLine(sSQL_Htu)
                objBuilder.AppendLine(") ")
                objBuilder.AppendLine("UNION ALL ")
                objBuilder.AppendLine("( ")
                objBuilder.AppendLine(sSQL_Sir)
                objBuilder.AppendLine(") ")
                sSQL_Main = objBuilder.ToString()
            ElseIf sSQL_Htu <> "" Then
                sSQL_Main = sSQL_Htu
            Else
                sSQL_Main = sSQL_Sir
            End If

            'SQL取得
            '--- 伝票日付DESC, 発注No DESC, 伝票No DESC, 最終更新日DESC
            objBuilder.Length = 0
            ' Sorting by DEN_NO after HTU_NO puts higher slip numbers first within the same date
            ' and order number. Order rows always carry DEN_NO 0, and MNT_YMD breaks any remaining
            ' ties.
            objBuilder.AppendLine("SELECT TOP 100 ")
            objBuilder.AppendLine(" HTU_SIR.* ")
            objBuilder.AppendLine("FROM ")
            objBuilder.AppendLine(" ( ")
            objBuilder.AppendLine(sSQL_Main)
            objBuilder.AppendLine(" ) AS HTU_SIR ")
            objBuilder.AppendLine("ORDER BY ")
            objBuilder.AppendLine(" HTU_SIR.DEN_YMD DESC, HTU_SIR.HTU_NO DESC, ")
            objBuilder.AppendLine(" HTU_SIR.DEN_NO DESC, HTU_SIR.MNT_YMD DESC ")

            PO_Sql = objBuilder.ToString()
            iRtn = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        End Try

Exit_Function:
        MakeSqlRead = iRtn
    End Function

    ''' <summary>
    ''' Builds the order-side query from the header and body tables, joined on company code and
    ''' HDATA_NO. Its column list must stay aligned position by position with MakeSqlRead_SirData
    ''' for the UNION ALL, and its aliases must match the colIdx names for the grid binding.
    ''' </summary>
    Private Function MakeSqlRead_HtuData(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        '--------------------------------------------------------------------------
        ' 機能      : 発注データを取得するSQLを生成する
        ' 返り値    : 0      = 正常終了
        '             0以外  = 異常終了
        ' 機能説明  : 
        ' 備考      : 
        '--------------------------------------------------------------------------
        Dim iRtn As Integer = -255
        Dim objBuilder As New Text.StringBuilder

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            objBuilder.Length = 0

            'SELECT
            objBuilder.AppendLine("SELECT ")
            objBuilder.AppendLine(" '発注' AS DENPYO_TYPE, ")                  '//DENPYO_TYPE
            objBuilder.AppendLine(" D21.DEN_YMD, ")                            '//DEN_YMD
            ' Reformats the stored date string for display by joining characters 1-4, 5-6 and 7-8
            ' with slashes, so 12345678 becomes 1234/56/78. The raw DEN_YMD is still selected for
            ' sorting.
            objBuilder.AppendLine(" (SUBSTRING(D21.DEN_YMD, 1, 4) + '/' + ")
            objBuilder.AppendLine("  SUBSTRING(D21.DEN_YMD, 5, 2) + '/' + ")
            objBuilder.AppendLine("  SUBSTRING(D21.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            objBuilder.AppendLine(" D21.HDATA_NO, ")                           '//HDATA_NO
            objBuilder.AppendLine(" D21.HTU_NO, ")                             '//HTU_NO
            ' Order lines have no slip number, so DEN_NO is 0 and DEN_NO_Dsp is nine spaces. This
            ' matches the nine-character text of purchase slip numbers in the other half of the
            ' UNION.
            objBuilder.AppendLine(" 0 AS DEN_NO, ")                            '//DEN_NO
            objBuilder.AppendLine(" SPACE(9) AS DEN_NO_Dsp, ")                 '//DEN_NO_Dsp
            objBuilder.AppendLine(" D21.TAX_PROC_FL, ")                        '//TAX_PROC_FL
            ' A TAX_PROC_FL of 2 displays 内; any other value, including NULL, falls to ELSE and
            ' displays 外.
            objBuilder.AppendLine(" (CASE D21.TAX_PROC_FL ")
            objBuilder.AppendLine("   WHEN " & CStr(2) & " THEN '内' ")
            objBuilder.AppendLine("   ELSE '外' ")
            objBuilder.AppendLine("  END) AS ZEI_KBN_Dsp, ")                   '//ZEI_KBN_Dsp
            objBuilder.AppendLine(" D22.SUNPOU_1, ")                           '//SUNPOU_1
            objBuilder.AppendLine(" D22.SUNPOU_2, ")                           '//SUNPOU_2
            objBuilder.AppendLine(" D22.SUNPOU_3, ")                           '//SUNPOU_3
            objBuilder.AppendLine(" D22.SUNPOU_4, ")                           '//SUNPOU_4
            objBuilder.AppendLine(" D22.INSU, ")                               '//INSU
            objBuilder.AppendLine(" D22.JUR, ")                                '//JUR
            objBuilder.AppendLine(" D22.G_TANKA_KBN, ")                        '//G_TANKA_KBN
            objBuilder.AppendLine(" D22.TANKA, ")                              '//TANKA
            objBuilder.AppendLine(" D22.KIN, ")                                '//KIN
            objBuilder.AppendLine(" D21.JDATA_NO, ")                           '//JDATA_NO
            objBuilder.AppendLine(" D21.JYU_NO, ")                             '//JYU_NO
            objBuilder.AppendLine(" D21.CHOKUSO_NM1, ")                        '//CHOKUSO_NM1
            objBuilder.AppendLine(" D22.MNT_YMD ")                             '//MNT_YMD
            'FROM
            objBuilder.AppendLine("FROM ")
            objBuilder.AppendLine(" D21_HTU_HD AS D21 ")
            objBuilder.AppendLine(" INNER JOIN D22_HTU_BD AS D22 ON ")
            objBuilder.AppendLine("  (D21.KAISYA_CD = D22.KAISYA_CD AND ")
            objBuilder.AppendLine("   D21.HDATA_NO = D22.HDATA_NO) ")
            'WHERE
            objBuilder.AppendLine("WHERE ")
            '仕入先
            If chkAllSirsk.Checked = False Then
                ' Each condition ends in AND, and the company condition at the end closes the
                ' chain, so any combination of the optional conditions still gives valid SQL.
                ' While all suppliers are being searched, the supplier condition is left out.
                objBuilder.AppendLine(" D21.SIRSK_CD = '" + FK18Sir.m_SansyoInfo.SIRSK_CD.Trim.Replace("'", "''") + "' AND ")
            End If
            '商品
            objBuilder.AppendLine(" D22.HIN_CD = '" + FK18Sir.m_SansyoInfo.HIN_CD.Trim.Replace("'", "''") + "' AND ")
            '寸法1
            If FK18Sir.m_SansyoInfo.SUNPOU_1 <> 0 Then
                ' For dimensions 1 to 3, zero means no condition and any other value must match
                ' exactly. Example: SUNPOU_1 = 50 adds D22.SUNPOU_1 = 50, while 0 adds nothing.
                objBuilder.AppendLine(" D22.SUNPOU_1 = " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_1) + " AND ")
            End If
            '寸法2
            If FK18Sir.m_SansyoInfo.SUNPOU_2 <> 0 Then
                objBuilder.AppendLine(" D22.SUNPOU_2 = " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_2) + " AND ")
            End If
            '寸法3
            If FK18Sir.m_SansyoInfo.SUNPOU_3 <> 0 Then
                objBuilder.AppendLine(" D22.SUNPOU_3 = " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_3) + " AND ")
            End If
            '長さ増減
            Select Case FK18Sir.m_SansyoInfo.UPDOWN_FL
                ' The length is compared according to UPDOWN_FL and, unlike the other dimensions,
                ' the condition is added even when the length is 0; All matches no case and adds
                ' nothing. Example: a length of 4000 with Down adds D22.SUNPOU_4 <= 4000.
                Case FK18Sir.updownFl.Down
                    objBuilder.AppendLine(" D22.SUNPOU_4 <= " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_4) + " AND ")
                Case FK18Sir.updownFl.Up
                    objBuilder.AppendLine(" D22.SUNPOU_4 >= " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_4) + " AND ")
                Case FK18Sir.updownFl.Equal
                    objBuilder.AppendLine(" D22.SUNPOU_4 = " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_4) + " AND ")
            End Select
            objBuilder.AppendLine(" D22.DENKU_CD IN ('010', '020') AND ")
            objBuilder.AppendLine(" D21.KAISYA_CD = '" + Replace(gstrKaiCd, "'", "''") + "' ")

            PO_Sql = objBuilder.ToString()
            iRtn = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        End Try

        Return iRtn
    End Function

    ''' <summary>
    ''' Purchase-side counterpart of MakeSqlRead_HtuData. It joins header and body on company code
    ''' and DATA_NO and builds its WHERE conditions by the same rules; only the DENKU_CD values and
    ''' the table prefixes differ.
    ''' </summary>
    Private Function MakeSqlRead_SirData(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        '--------------------------------------------------------------------------
        ' 機能      : 仕入データを取得するSQLを生成する
        ' 返り値    : 0      = 正常終了
        '             0以外  = 異常終了
        ' 機能説明  : 
        ' 備考      : 
        '--------------------------------------------------------------------------
        Dim iRtn As Integer = -255
        Dim objBuilder As New Text.StringBuilder

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            objBuilder.Length = 0

            'SELECT
            objBuilder.AppendLine("SELECT ")
            objBuilder.AppendLine(" '仕入' AS DENPYO_TYPE, ")                  '//DENPYO_TYPE
            objBuilder.AppendLine(" D31.DEN_YMD, ")                            '//DEN_YMD
            objBuilder.AppendLine(" (SUBSTRING(D31.DEN_YMD, 1, 4) + '/' + ")
            objBuilder.AppendLine("  SUBSTRING(D31.DEN_YMD, 5, 2) + '/' + ")
            objBuilder.AppendLine("  SUBSTRING(D31.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            objBuilder.AppendLine(" D32.HDATA_NO, ")                           '//HDATA_NO
            ' A purchase line with no order number gets nine spaces instead of NULL, so HTU_NO
            ' holds text in both halves of the UNION and displays as blank.
            objBuilder.AppendLine(" ISNULL(D32.HTU_NO, SPACE(" + CStr(9) + ")) AS HTU_NO, ")
            objBuilder.AppendLine(" D31.DEN_NO, ")                             '//DEN_NO
            ' The numeric slip number is kept as DEN_NO for sorting and is cast to text for the
            ' display column bound to DEN_NO_Dsp.
            objBuilder.AppendLine(" CAST(D31.DEN_NO AS varchar(9)) AS DEN_NO_Dsp, ")
            objBuilder.AppendLine(" D31.TAX_PROC_FL, ")                        '//TAX_PROC_FL
            objBuilder.AppendLine(" (CASE D31.TAX_PROC_FL ")
            objBuilder.AppendLine("   WHEN " & CStr(2) & " THEN '内' ")
            objBuilder.AppendLine("   ELSE '外' ")
            objBuilder.AppendLine("  END) AS ZEI_KBN_Dsp, ")                   '//ZEI_KBN_Dsp
            objBuilder.AppendLine(" D32.SUNPOU_1, ")                           '//SUNPOU_1
            objBuilder.AppendLine(" D32.SUNPOU_2, ")                           '//SUNPOU_2
            objBuilder.AppendLine(" D32.SUNPOU_3, ")                           '//SUNPOU_3
            objBuilder.AppendLine(" D32.SUNPOU_4, ")                           '//SUNPOU_4
            objBuilder.AppendLine(" D32.INSU, ")                               '//INSU
            objBuilder.AppendLine(" D32.JUR, ")                                '//JUR
            objBuilder.AppendLine(" D32.G_TANKA_KBN, ")                        '//G_TANKA_KBN
            objBuilder.AppendLine(" D32.TANKA, ")                              '//TANKA
            objBuilder.AppendLine(" D32.KIN, ")                                '//KIN
            objBuilder.AppendLine(" D32.JDATA_NO, ")                           '//JDATA_NO
            objBuilder.AppendLine(" D32.JYU_NO, ")                             '//JYU_NO
            objBuilder.AppendLine(" D31.CHOKUSO_NM1, ")                        '//CHOKUSO_NM1
            objBuilder.AppendLine(" D32.MNT_YMD ")                             '//MNT_YMD
            'FROM
            objBuilder.AppendLine("FROM ")
            objBuilder.AppendLine(" D31_SIR_HD AS D31 ")
            objBuilder.AppendLine(" INNER JOIN D32_SIR_BD AS D32 ON ")
            objBuilder.AppendLine("  (D31.KAISYA_CD = D32.KAISYA_CD AND ")
            objBuilder.AppendLine("   D31.DATA_NO = D32.DATA_NO) ")
            'WHERE
            objBuilder.AppendLine("WHERE ")
            '仕入先
            If chkAllSirsk.Checked = False Then
                objBuilder.AppendLine(" D31.SIRSK_CD = '" + FK18Sir.m_SansyoInfo.SIRSK_CD.Trim.Replace("'", "''") + "' AND ")
            End If
            '商品
            objBuilder.AppendLine(" D32.HIN_CD = '" + FK18Sir.m_SansyoInfo.HIN_CD.Trim.Replace("'", "''") + "' AND ")
            '寸法1
            If FK18Sir.m_SansyoInfo.SUNPOU_1 <> 0 Then
                objBuilder.AppendLine(" D32.SUNPOU_1 = " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_1) + " AND ")
            End If
            '寸法2
            If FK18Sir.m_SansyoInfo.SUNPOU_2 <> 0 Then
                objBuilder.AppendLine(" D32.SUNPOU_2 = " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_2) + " AND ")
            End If
            '寸法3
            If FK18Sir.m_SansyoInfo.SUNPOU_3 <> 0 Then
                objBuilder.AppendLine(" D32.SUNPOU_3 = " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_3) + " AND ")
            End If
            '長さ増減
            Select Case FK18Sir.m_SansyoInfo.UPDOWN_FL
                Case FK18Sir.updownFl.Down
                    objBuilder.AppendLine(" D32.SUNPOU_4 <= " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_4) + " AND ")
                Case FK18Sir.updownFl.Up
                    objBuilder.AppendLine(" D32.SUNPOU_4 >= " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_4) + " AND ")
                Case FK18Sir.updownFl.Equal
                    objBuilder.AppendLine(" D32.SUNPOU_4 = " + CStr(FK18Sir.m_SansyoInfo.SUNPOU_4) + " AND ")
            End Select
            objBuilder.AppendLine(" D32.DENKU_CD IN ('110', '120') AND ")
            objBuilder.AppendLine(" D31.KAISYA_CD = '" + Replace(gstrKaiCd, "'", "''") + "' ")

            PO_Sql = objBuilder.ToString()
            iRtn = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        End Try

        Return iRtn
    End Function

    ''' <summary>
    ''' Exits without action when there is no result, the table is empty or no row is active.
    ''' Otherwise it copies TANKA and the trimmed G_TANKA_KBN of the active row into
    ''' FK18Sir.m_SansyoInfo, sets IsSelected and closes, and the caller reads these values
    ''' afterwards. The row is taken from m_ds by ActiveRowIndex, which assumes that grid row i is
    ''' DataTable row i.
    ''' </summary>
    Private Sub SelectData()
        '---------------------------------------------------------------------------
        ' 機能      : 単価採用処理
        ' 返り値    : なし
        ' 機能説明  : 
        ' 備考      : 
        '---------------------------------------------------------------------------
        Dim sErrMsg As String = ""

        Try
            If m_ds Is Nothing Then Exit Sub
            If m_ds.Tables.Count = 0 Then Exit Sub
            If m_ds.Tables(0).Rows.Count = 0 Then Exit Sub
            If spd1_Main.ActiveRowIndex < 0 Then Exit Sub

            With FK18Sir.m_SansyoInfo
                .IsSelected = True
                .SelTanka = CDec(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)("TANKA"))
                .SelGTankaKbn = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)("G_TANKA_KBN")).Trim

                Me.Close()
            End With

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf +
                            st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                            st2.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and touches no controls; it fills m_ds with m_sSql, both prepared by
    ''' SearchData. e.Result starts as Com01Err.Err and becomes Ok or Inv only for those results.
    ''' Every exception is caught here, so RunWorkerCompleted can always read e.Result, and the
    ''' reason travels back through m_sBgErrMsg.
    ''' </summary>
    Private Sub bgwKnsk_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwKnsk.DoWork
        '---------------------------------------------------------------------------
        ' 機能説明  : 検索処理
        ' 備考      : 
        '---------------------------------------------------------------------------
        Try
            e.Result = Com01Def.Com01Err.Err
            m_sBgErrMsg = ""

            Select Case gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    e.Result = Com01Def.Com01Err.Inv
                Case Else
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            m_sBgErrMsg = ex.Message + vbCrLf + vbCrLf +
                            st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                            st2.GetMethod().Name
        End Try
    End Sub

    Private Sub bgwKnsk_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged
        '---------------------------------------------------------------------------
        ' 機能説明  : 
        ' 備考      : 
        '---------------------------------------------------------------------------
        ' 特になし
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. A result of -255 is treated as failure, which relies on
    ''' Com01Def.Com01Err.Err having that integer value. Ok and Inv both go on to bind m_ds, so an
    ''' Inv result shows whatever the DataSet holds, possibly no rows.
    ''' </summary>
    Private Sub bgwKnsk_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        '---------------------------------------------------------------------------
        ' 機能説明  : 検索処理後
        ' 備考      : 
        '---------------------------------------------------------------------------
        Dim sErrMsg As String = ""
        Dim bDataExists As Boolean = False

        Try
            If CType(e.Result, Integer) = -255 Then
                If m_sBgErrMsg <> "" Then
                    sErrMsg = m_sBgErrMsg
                Else
                    sErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            End If

            'データセットの設定
            spd1_Main.DataSource = m_ds
            spd1_Main.SetActiveCell(0, colIdx.TANKA)

            ' Price adoption by button, key or double-click is possible only when at least one row
            ' came back.
            btnSelect.Enabled = spd1_Main.RowCount > 0

            bDataExists = True

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim st2 As StackFrame = st1.GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st2.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st2.GetMethod().Name
        Finally
            ' After a failure or an exception, the grid and stored result are reset in the same
            ' way as in SearchData's own failure path.
            If bDataExists = False Then
                Try
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                Catch ex As Exception

                End Try
            End If

            ' Re-enabling also ends the wait cursor and the progress animation through
            ' FRM_FK18_SIR_EnabledChanged.
            Me.Enabled = True
            Me.Show()   '最前面に表示する
            Try
                ' With rows, focus goes to the grid so that Enter or F5 adopts the active row's
                ' price. Otherwise focus moves with SelectNextControl starting from pnlJoken1, so
                ' the user can change the conditions.
                If spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    Me.SelectNextControl(pnlJoken1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
            Catch ex As Exception
            End Try

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
End Class
