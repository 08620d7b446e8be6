' FRM_FK03_URI: 売上伝票検索, the sales slip search dialog of the shared library, written from its caller
' FK03Uri (the form itself was missing). FK03Uri.ShowSansyo builds it once with New(gtypFK03UriInitialCond)
' (DialogResult Abort when it can't be set up), shows it modally, and after it closes reads FK03Uri.m_SansyoInfo:
' SelLst holds the chosen slips (filled by FK03Uri.SetToStruct from the columns FK03Uri itself reads) and
' IsSelected tells a choice from a cancel. The form is kept and shown again by the next ShowSansyo;
' FK03Uri.EndSansyo sets LetFormClose and closes it for good.
' Search: D11_URI_HD (and its history DR11_URI_HD_LOG, LOG_FL 4, when history is included) of the login company,
' by slip date, slip number, customer code range and posted state; names from M27/M32/M29/M20.
Partial Public Class FRM_FK03_URI
    Inherits System.Windows.Forms.Form

    Private Const C_GAMEN_NAME As String = "売上伝票検索"
    ''' <summary>Program that shows one sales slip (伝票表示), started with the slip's DATA_NO.</summary>
    Private Const C_DENDSP_PGID As String = "D11S"
    ''' <summary>LOG_FL of the history rows that are read with the current ones (the value FK03Uri reads).</summary>
    Private Const C_LOG_FL_RIREKI As Integer = 4

    ''' <summary>Columns of the result grid.</summary>
    Private Enum enmCol
        ''' <summary>
        ''' Enum values are the grid column indexes, so LogFl through ChgYmd are columns 0 to 9 and
        ''' the enum doubles as the argument to Cells and Columns.
        ''' </summary>
        LogFl = 0
        DenYmd
        DenNo
        KeijoFl
        TokskCd
        TokskNm
        Kenmei
        TanRm
        JigyouRm
        ChgYmd
        ''' <summary>
        ''' ColCount comes after the last column, so its value (10) is the number of columns, and
        ''' MyInitialize sets ColumnCount from it.
        ''' </summary>
        ColCount
    End Enum

    ''' <summary>Header columns read from D11_URI_HD and DR11_URI_HD_LOG: the ones FK03Uri.SetToStruct reads.</summary>
    Private Shared ReadOnly C_HD_COLS() As String = {
        "KAISYA_CD", "DATA_NO", "SETL_YMD", "MON_SIMYMD", "DEN_YMD", "HAIT_YMD", "NOUKI_YMD", "TIKU_CD", "DEN_NO",
        "SEQSK_CD", "TOKSK_CD", "TOKSK_NM1", "TOKSK_NM2", "UNSOU_CD", "SOUFU_CD", "KOSUU", "MAISUU", "GOTANTOU",
        "GENKAKE_FL", "TAX_PROC_FL", "JDATA_NO", "JYU_NO", "TOKSK_TNO", "TAN_CD", "BUKA_CD", "JIGYOU_CD", "PROJ_CD",
        "KENMEI", "NOUNYU_CD", "NOUNYU_NM1", "NOUNYU_NM2", "POST_NO", "ADR1", "ADR2", "TELNO", "SIME_YMD", "KEIJO_FL",
        "TEKI_CD", "TEKI_NM1", "TEKI_NM2", "MEMO", "CHECK_FL", "DEN_FL", "OKURI_FL", "RABEL_FL", "TENSO_FL", "SEIQ_FL",
        "TRK_YMD", "MNT_YMD", "CHG_YMD", "INPMAN", "CNTER"}

    ''' <summary>使用前提条件</summary>
    Private m_InitialCond As FK03Uri.gtypFK03UriInitialCond
    ''' <summary>The rows of the last search; grid row N is m_ds.Tables(0).Rows(N).</summary>
    Private m_ds As DataSet
    ''' <summary>Default start of the slip date range: the 1st of the previous month.</summary>
    Private m_sDefYmdFr As String = ""

#Region "初期表示処理"

    ''' <summary>
    ''' Setup errors are caught here rather than thrown, so the caller always gets a constructed
    ''' form; when setup failed, the message is shown at once and the form reports Abort.
    ''' </summary>
    Public Sub New(ByVal PI_InitialCond As FK03Uri.gtypFK03UriInitialCond)
        InitializeComponent()

        Dim sErrMsg As String = ""
        Try
            m_InitialCond = PI_InitialCond
            MyInitialize()
        Catch ex As Exception
            sErrMsg = MakeErrMsg(ex)
        End Try
        If sErrMsg <> "" Then
            MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' FK03Uri.ShowSansyo disposes a form that reports Abort instead of showing it.
            Me.DialogResult = DialogResult.Abort
        End If
    End Sub

    ''' <summary>
    ''' Applies the FK01 colours, builds the grid, hides controls the initial conditions leave out,
    ''' then fills the search conditions.
    ''' </summary>
    Private Sub MyInitialize()
        ' FK01 colours
        Me.BackColor = FK01.gcolorFormBack
        Me.ForeColor = FK01.gcolorFormFore
        pnlTitle.BackColor = FK01.gcolorTitleBack
        lblTitle.ForeColor = FK01.gcolorTitleFore
        For Each lbl As Label In New Label() {lblDenYmd_Title, lblDenNo_Title, lblTokskCd_Title, lblKeijo_Title, lblLogData_Title}
            lbl.BackColor = FK01.gcolorLabelBack
            lbl.ForeColor = FK01.gcolorLabelFore
        Next
        For Each btn As Button In New Button() {btnJokenInit, btnSearch, btnAll, btnNone, btnDenpyo, btnSelect, btnCancel}
            btn.BackColor = FK01.gcolorButtonBack
            btn.ForeColor = FK01.gcolorButtonFore
        Next

        ' 一覧
        SpdComm.SetFocusIndicator(spd1)
        ' The operation mode must match CanMultiSelect, because SelectedRows reads the grid's
        ' selections only in multi-select mode and otherwise takes the active row.
        With spd1_Main
            .RowCount = 0
            .ColumnCount = enmCol.ColCount
            If m_InitialCond.CanMultiSelect Then
                .OperationMode = FarPoint.Win.Spread.OperationMode.MultiSelect
            Else
                .OperationMode = FarPoint.Win.Spread.OperationMode.SingleSelect
            End If
            ' Columns are set in enum order, with the widths in pixels and the header text shown
            ' to the user.
            SetColumn(enmCol.LogFl, "履歴", 36, FarPoint.Win.Spread.CellHorizontalAlignment.Center)
            SetColumn(enmCol.DenYmd, "売上日", 80, FarPoint.Win.Spread.CellHorizontalAlignment.Center)
            SetColumn(enmCol.DenNo, "伝票No", 70, FarPoint.Win.Spread.CellHorizontalAlignment.Right)
            SetColumn(enmCol.KeijoFl, "計上", 44, FarPoint.Win.Spread.CellHorizontalAlignment.Center)
            SetColumn(enmCol.TokskCd, "得意先コード", 100, FarPoint.Win.Spread.CellHorizontalAlignment.Left)
            SetColumn(enmCol.TokskNm, "得意先名", 200, FarPoint.Win.Spread.CellHorizontalAlignment.Left)
            SetColumn(enmCol.Kenmei, "件名", 160, FarPoint.Win.Spread.CellHorizontalAlignment.Left)
            SetColumn(enmCol.TanRm, "担当者", 80, FarPoint.Win.Spread.CellHorizontalAlignment.Left)
            SetColumn(enmCol.JigyouRm, "事業所", 80, FarPoint.Win.Spread.CellHorizontalAlignment.Left)
            SetColumn(enmCol.ChgYmd, "更新日時", 130, FarPoint.Win.Spread.CellHorizontalAlignment.Left)
        End With

        ' 履歴: not offered at all when the caller leaves it out of use
        Dim bLog As Boolean = (m_InitialCond.Default_LogData <> FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse)
        ' MakeSqlRead reads pnlLogData.Enabled and not just the radio button, so with OutOfUse the
        ' history table is never queried, whichever radio button is checked.
        lblLogData_Title.Visible = bLog
        pnlLogData.Visible = bLog
        pnlLogData.Enabled = bLog
        spd1_Main.Columns(enmCol.LogFl).Visible = bLog

        btnAll.Visible = m_InitialCond.CanMultiSelect
        btnNone.Visible = m_InitialCond.CanMultiSelect
        btnDenpyo.Visible = m_InitialCond.CanUseDenpyoHyouji
        ' Select and 伝票表示 stay disabled until ShowList finds at least one row.
        btnSelect.Enabled = False
        btnDenpyo.Enabled = False
        lblSrsrchTop.Text = ""

        ' Must run before InitJoken, which copies m_sDefYmdFr into the start-date box; it is
        ' computed only once, so later showings and 条件初期化 reuse the same date.
        m_sDefYmdFr = DefaultYmdFr()
        InitJoken()
    End Sub

    ''' <summary>
    ''' Locked makes the cells read-only. AllowAutoSort False keeps grid row N equal to m_ds row N,
    ''' which SelectData and DenpyoHyouji rely on when they turn a grid row into a data row.
    ''' </summary>
    Private Sub SetColumn(ByVal PI_Col As enmCol, ByVal PI_Label As String, ByVal PI_Width As Integer,
                          ByVal PI_Align As FarPoint.Win.Spread.CellHorizontalAlignment)
        With spd1_Main.Columns(PI_Col)
            .Label = PI_Label
            .Width = PI_Width
            .HorizontalAlignment = PI_Align
            .Locked = True
            .AllowAutoSort = False
        End With
    End Sub

    ''' <summary>The 1st of the previous month (server date) as yyyyMMdd.</summary>
    Private Function DefaultYmdFr() As String
        Dim dtToday As Date
        ' When the server's answer does not parse as yyyyMMdd, the local date is used instead.
        If Not Date.TryParseExact(FK01.gcnnMain.GetSvrTime(True), "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture,
                                  System.Globalization.DateTimeStyles.None, dtToday) Then
            dtToday = Date.Today
        End If
        ' Takes day 1 of the current month and then goes one month back, so a date in January
        ' gives 1 December of the year before.
        Return New Date(dtToday.Year, dtToday.Month, 1).AddMonths(-1).ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>検索条件の初期化</summary>
    Private Sub InitJoken()
        ' Only the start date gets a default; every other range bound is cleared, which leaves
        ' that bound open.
        txtDenYmd_Fr.Text = m_sDefYmdFr
        txtDenYmd_To.Text = ""
        txtDenNo_Fr.Text = ""
        txtDenNo_To.Text = ""
        txtTokskCd_Fr.Text = ""
        txtTokskCd_To.Text = ""
        ' Unposted checks 未, Sumi checks 済, and any other value checks the "any" option, which
        ' adds no posted-state condition.
        Select Case m_InitialCond.Default_KeijoFl
            Case FK03Uri.genmFK03InitialCond_KeijoFl.Unposted
                radKeijo_Mi.Checked = True
            Case FK03Uri.genmFK03InitialCond_KeijoFl.Sumi
                radKeijo_Sumi.Checked = True
            Case Else
                radKeijo_Any.Checked = True
        End Select
        ' Only Include checks the include button; Declude and OutOfUse both check exclude.
        If m_InitialCond.Default_LogData = FK03Uri.genmFK03UriInitialCond_LogData.Include Then
            radLogData_Include.Checked = True
        Else
            radLogData_Declude.Checked = True
        End If
    End Sub

#End Region

#Region "フォーム・キー操作"

    ''' <summary>Each showing (the first and every later ShowSansyo) lists the slips of the current conditions.</summary>
    Private Sub FRM_FK03_URI_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires when the dialog is hidden, so the search runs only on becoming
        ' visible. Conditions are not reset between showings, so a later ShowSansyo repeats the
        ' last search.
        If Me.Visible Then
            SearchData()
        End If
    End Sub

    Private Sub FRM_FK03_URI_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Each function key acts only when its button could, checked by the same Enabled or
        ' Visible flags, so a key never does what the button may not.
        Select Case e.KeyCode
            Case Keys.F1
                If btnSearch.Enabled Then
                    e.Handled = True
                    SearchData()
                End If
            Case Keys.F5
                If btnSelect.Enabled Then
                    e.Handled = True
                    SelectData()
                End If
            Case Keys.F6
                If btnDenpyo.Visible AndAlso btnDenpyo.Enabled Then
                    e.Handled = True
                    DenpyoHyouji()
                End If
            Case Keys.A
                ' Only Alt+A and Alt+C are taken, and only in multi-select mode; a plain A or C
                ' keeps its normal use.
                If e.Alt AndAlso btnAll.Visible Then
                    e.Handled = True
                    SelectRowsAllOrNone(True)
                End If
            Case Keys.C
                If e.Alt AndAlso btnNone.Visible Then
                    e.Handled = True
                    SelectRowsAllOrNone(False)
                End If
            Case Keys.Escape
                ' Escape always cancels, even when no search has run.
                e.Handled = True
                CancelSelect()
        End Select
    End Sub

    Private Sub FRM_FK03_URI_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Releases the DataSet of the last search when the form is finally disposed.
        If m_ds IsNot Nothing Then
            m_ds.Dispose()
            m_ds = Nothing
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SearchData()
    End Sub

    Private Sub btnJokenInit_Click(sender As Object, e As EventArgs) Handles btnJokenInit.Click
        InitJoken()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        SelectData()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        CancelSelect()
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        SelectRowsAllOrNone(True)
    End Sub

    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        SelectRowsAllOrNone(False)
    End Sub

    Private Sub btnDenpyo_Click(sender As Object, e As EventArgs) Handles btnDenpyo.Click
        DenpyoHyouji()
    End Sub

    Private Sub spd1_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        ' The header row and negative rows are ignored, so only a double-click on a data cell
        ' chooses.
        If Not e.ColumnHeader AndAlso e.Row >= 0 AndAlso btnSelect.Enabled Then
            SelectData()
        End If
    End Sub

    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        If e.KeyCode = Keys.Enter AndAlso btnSelect.Enabled Then
            ' Handled stops the grid from also treating Enter as its own key and moving the active
            ' cell.
            e.Handled = True
            SelectData()
        End If
    End Sub

#End Region

#Region "検索"

    ''' <summary>
    ''' Builds the SQL, reads it into a new DataSet, swaps that in as m_ds and fills the grid; every
    ''' error ends up in one message shown in Finally.
    ''' </summary>
    Private Sub SearchData()
        Dim sErrMsg As String = ""
        Dim ctlFocus As Control = Nothing
        Dim lstParam As New List(Of System.Data.SqlClient.SqlParameter)
        Dim ds As DataSet = Nothing
        Dim bOk As Boolean = False
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim sSql As String = MakeSqlRead(lstParam, ctlFocus, sErrMsg)
            ' A wrong condition returns "" with ctlFocus set; Exit Try goes to Finally, which
            ' shows the message and focuses that box.
            If sSql = "" Then Exit Try

            ds = New DataSet
            Dim nRtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(sSql, ds, "", lstParam.ToArray())
            ' Inv is accepted like Ok; any other result is reported with the connection's
            ' ErrorMessage.
            If nRtn <> Com01Def.Com01Err.Ok AndAlso nRtn <> Com01Def.Com01Err.Inv Then
                sErrMsg = "売上データ、売上履歴データの読み込みに失敗しました。" & vbCrLf & FK01.gcnnMain.ErrorMessage
                Exit Try
            End If

            ' The old set is disposed only after the read succeeds. Setting ds to Nothing keeps
            ' Finally from disposing the set now held in m_ds.
            If m_ds IsNot Nothing Then m_ds.Dispose()
            m_ds = ds
            ds = Nothing
            ShowList()
            bOk = True

        Catch ex As Exception
            sErrMsg = MakeErrMsg(ex)
        Finally
            If ds IsNot Nothing Then ds.Dispose()
            ' A wrong condition sets ctlFocus and keeps the previous list and its rows; only a
            ' failed read or an exception empties it.
            If Not bOk AndAlso ctlFocus Is Nothing Then
                ' a failed read leaves no stale list to choose from
                spd1_Main.RowCount = 0
                If m_ds IsNot Nothing Then m_ds.Dispose()
                m_ds = Nothing
                btnSelect.Enabled = False
                btnDenpyo.Enabled = False
            End If
            Me.Cursor = Cursors.Default
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Focus goes to the wrong condition first, else to the grid when it has rows, else to
            ' the start date.
            If ctlFocus IsNot Nothing Then
                ctlFocus.Focus()
            ElseIf spd1_Main.RowCount > 0 Then
                spd1.Focus()
            Else
                txtDenYmd_Fr.Focus()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The search SQL from the conditions, with the values as parameters in PO_Params; "" with PO_ErrMsg and
    ''' PO_FocusCtl set when a condition is wrong.
    ''' </summary>
    Private Function MakeSqlRead(ByRef PO_Params As List(Of System.Data.SqlClient.SqlParameter),
                                 ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As String
        Dim lstWhere As New List(Of String)   ' conditions on the header; "{A}" stands for its alias
        ' The list is cleared so that parameters from an earlier build never stay attached to this
        ' SQL.
        PO_Params.Clear()
        PO_ErrMsg = ""

        ' The company parameter is always added; both halves of the union filter on it.
        AddParam(PO_Params, "@KAISYA_CD", FK01.gstrKaiCd)

        ' 売上日
        Dim sYmdFr As String = Trim(txtDenYmd_Fr.Text)
        Dim sYmdTo As String = Trim(txtDenYmd_To.Text)
        ' Compared as strings, which orders equal-length yyyyMMdd values by date: "20240301" >
        ' "20240215" gives the range error.
        If sYmdFr <> "" AndAlso sYmdTo <> "" AndAlso sYmdFr > sYmdTo Then
            PO_ErrMsg = "売上日の範囲が正しくありません。"
            PO_FocusCtl = txtDenYmd_Fr
            Return ""
        End If
        If sYmdFr <> "" Then
            lstWhere.Add("{A}.DEN_YMD >= @DEN_YMD_FR")
            AddParam(PO_Params, "@DEN_YMD_FR", sYmdFr)
        End If
        If sYmdTo <> "" Then
            lstWhere.Add("{A}.DEN_YMD <= @DEN_YMD_TO")
            AddParam(PO_Params, "@DEN_YMD_TO", sYmdTo)
        End If

        ' 伝票No
        Dim nDenNoFr As Integer = 0
        Dim nDenNoTo As Integer = 0
        ' An empty box means no bound and leaves the number at 0; the range check below runs only
        ' when both boxes are filled, so that 0 never counts as a bound.
        If Trim(txtDenNo_Fr.Text) <> "" AndAlso Not Integer.TryParse(Trim(txtDenNo_Fr.Text), nDenNoFr) Then
            PO_ErrMsg = "伝票Noは数字で入力してください。"
            PO_FocusCtl = txtDenNo_Fr
            Return ""
        End If
        If Trim(txtDenNo_To.Text) <> "" AndAlso Not Integer.TryParse(Trim(txtDenNo_To.Text), nDenNoTo) Then
            PO_ErrMsg = "伝票Noは数字で入力してください。"
            PO_FocusCtl = txtDenNo_To
            Return ""
        End If
        If Trim(txtDenNo_Fr.Text) <> "" AndAlso Trim(txtDenNo_To.Text) <> "" AndAlso nDenNoFr > nDenNoTo Then
            PO_ErrMsg = "伝票Noの範囲が正しくありません。"
            PO_FocusCtl = txtDenNo_Fr
            Return ""
        End If
        If Trim(txtDenNo_Fr.Text) <> "" Then
            lstWhere.Add("{A}.DEN_NO >= @DEN_NO_FR")
            AddParam(PO_Params, "@DEN_NO_FR", nDenNoFr)
        End If
        If Trim(txtDenNo_To.Text) <> "" Then
            lstWhere.Add("{A}.DEN_NO <= @DEN_NO_TO")
            AddParam(PO_Params, "@DEN_NO_TO", nDenNoTo)
        End If

        ' 得意先
        Dim sCdFr As String = Trim(txtTokskCd_Fr.Text)
        Dim sCdTo As String = Trim(txtTokskCd_To.Text)
        ' CompareOrdinal compares character codes, so "A100" against "A099" is greater at the
        ' second character and gives the range error.
        If sCdFr <> "" AndAlso sCdTo <> "" AndAlso String.CompareOrdinal(sCdFr, sCdTo) > 0 Then
            PO_ErrMsg = "得意先の範囲が正しくありません。"
            PO_FocusCtl = txtTokskCd_Fr
            Return ""
        End If
        If sCdFr <> "" Then
            lstWhere.Add("{A}.TOKSK_CD >= @TOKSK_CD_FR")
            AddParam(PO_Params, "@TOKSK_CD_FR", sCdFr)
        End If
        If sCdTo <> "" Then
            lstWhere.Add("{A}.TOKSK_CD <= @TOKSK_CD_TO")
            AddParam(PO_Params, "@TOKSK_CD_TO", sCdTo)
        End If

        ' 計上
        If radKeijo_Mi.Checked Then
            lstWhere.Add("{A}.KEIJO_FL = @KEIJO_FL")
            AddParam(PO_Params, "@KEIJO_FL", CInt(FKDef.genmKeijoFl.Mi))
        ElseIf radKeijo_Sumi.Checked Then
            lstWhere.Add("{A}.KEIJO_FL = @KEIJO_FL")
            AddParam(PO_Params, "@KEIJO_FL", CInt(FKDef.genmKeijoFl.Sumi))
        End If

        Dim bLog As Boolean = pnlLogData.Enabled AndAlso radLogData_Include.Checked

        Dim sb As New System.Text.StringBuilder
        sb.Append("SELECT ")
        ' A limit of 0 or less means no TOP. For example, 500 gives "SELECT TOP 500 UHA.* FROM
        ' (...". The limit applies to current and history rows together.
        If FK01.gunyDEN_SEARCH_TOP > 0 Then
            sb.Append("TOP " & CInt(FK01.gunyDEN_SEARCH_TOP).ToString() & " ")
        End If
        ' The union is wrapped in the derived table UHA so that TOP and ORDER BY apply to the
        ' combined rows and not to one half.
        sb.Append("UHA.* FROM (")
        sb.Append(MakeSqlHalf("D11_URI_HD", "UH", False, lstWhere))
        If bLog Then
            ' @LOG_FL is added only with the history half, the only part that uses it; all other
            ' parameters are shared by both halves.
            AddParam(PO_Params, "@LOG_FL", C_LOG_FL_RIREKI)
            sb.Append(" UNION ALL ")
            sb.Append(MakeSqlHalf("DR11_URI_HD_LOG", "UHL", True, lstWhere))
        End If
        sb.Append(") AS UHA ")
        ' Newest slip date first. Rows with the same date and DATA_NO, a slip's current row and
        ' its history rows, stay together, with the latest MNT_YMD first.
        sb.Append("ORDER BY UHA.DEN_YMD DESC, UHA.DATA_NO DESC, UHA.MNT_YMD DESC")

        If FK01.gunyDEN_SEARCH_TOP > 0 Then
            ' With a limit of 1000 the label reads "上位1,000件まで表示"; it is set even when fewer rows
            ' come back.
            lblSrsrchTop.Text = "上位" & FK01.gunyDEN_SEARCH_TOP.ToString("#,##0") & "件まで表示"
        Else
            lblSrsrchTop.Text = ""
        End If
        Return sb.ToString()
    End Function

    ''' <summary>One SELECT of the union: the header table (LOG_FL 0) or its history table (LOG_FL @LOG_FL).</summary>
    Private Function MakeSqlHalf(ByVal PI_Table As String, ByVal PI_Alias As String, ByVal PI_IsLog As Boolean,
                                 ByVal PI_Where As List(Of String)) As String
        ' UNION ALL needs both halves to give the same columns in the same order, so both take
        ' C_HD_COLS in order, then LOG_FL, then the four names.
        Dim sb As New System.Text.StringBuilder
        sb.Append("SELECT ")
        For Each sCol As String In C_HD_COLS
            sb.Append(PI_Alias & "." & sCol & ", ")
        Next
        If PI_IsLog Then
            sb.Append(PI_Alias & ".LOG_FL, ")
        Else
            ' The current table gets a literal 0 as LOG_FL; ShowList uses 0 to tell current rows
            ' from history rows.
            sb.Append("0 AS LOG_FL, ")
        End If
        ' ISNULL turns a missing master row into "" instead of NULL, because ShowList applies CStr
        ' to TAN_RM and JIGYOU_RM, and CStr of DBNull throws.
        sb.Append("ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
        sb.Append("ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
        sb.Append("ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        sb.Append("ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM ")
        sb.Append("FROM " & PI_Table & " AS " & PI_Alias & " ")
        ' Each master is joined on company as well as code, so another company's master row never
        ' matches.
        sb.Append("LEFT JOIN M27_TIKU AS TI ON (" & PI_Alias & ".KAISYA_CD = TI.KAISYA_CD AND " & PI_Alias & ".TIKU_CD = TI.TIKU_CD) ")
        sb.Append("LEFT JOIN M32_TOKSK AS TK ON (" & PI_Alias & ".KAISYA_CD = TK.KAISYA_CD AND " & PI_Alias & ".TOKSK_CD = TK.TOKSK_CD) ")
        sb.Append("LEFT JOIN M29_TANTO AS TN ON (" & PI_Alias & ".KAISYA_CD = TN.KAISYA_CD AND " & PI_Alias & ".TAN_CD = TN.TAN_CD) ")
        sb.Append("LEFT JOIN M20_JIGYOUSYO AS JG ON (" & PI_Alias & ".KAISYA_CD = JG.KAISYA_CD AND " & PI_Alias & ".JIGYOU_CD = JG.JIGYOU_CD) ")
        sb.Append("WHERE " & PI_Alias & ".KAISYA_CD = @KAISYA_CD")
        If PI_IsLog Then
            sb.Append(" AND " & PI_Alias & ".LOG_FL = @LOG_FL")
        End If
        For Each sCond As String In PI_Where
            ' The shared condition list gets each half's alias, for example "{A}.DEN_NO >=
            ' @DEN_NO_FR" becomes "UHL.DEN_NO >= @DEN_NO_FR" in the history half.
            sb.Append(" AND " & sCond.Replace("{A}", PI_Alias))
        Next
        sb.Append(" ")
        Return sb.ToString()
    End Function

    Private Shared Sub AddParam(ByVal PO_Params As List(Of System.Data.SqlClient.SqlParameter), ByVal PI_Name As String, ByVal PI_Value As Object)
        ' The parameter type is inferred from the .NET value: the dates and customer codes go as
        ' strings, the slip numbers, posted state and LOG_FL as Integer.
        PO_Params.Add(New System.Data.SqlClient.SqlParameter(PI_Name, PI_Value))
    End Sub

    ''' <summary>Fills the grid from m_ds.</summary>
    Private Sub ShowList()
        Dim dt As DataTable = m_ds.Tables(0)
        With spd1_Main
            ' The selection is cleared and RowCount set to 0 first, so no cell or selection from
            ' the previous list survives.
            .ClearSelection()
            .RowCount = 0
            .RowCount = dt.Rows.Count
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim dr As DataRow = dt.Rows(i)
                ' LOG_FL 0 (current table) shows blank; any other value shows ■.
                .Cells(i, enmCol.LogFl).Value = If(CInt(dr("LOG_FL")) = 0, "", "■")
                .Cells(i, enmCol.DenYmd).Value = Com06.Com06_DayFmt(CStr(dr("DEN_YMD")).Trim())
                .Cells(i, enmCol.DenNo).Value = CInt(dr("DEN_NO")).ToString()
                ' Any value other than Sumi shows 未.
                .Cells(i, enmCol.KeijoFl).Value = If(CInt(dr("KEIJO_FL")) = FKDef.genmKeijoFl.Sumi, "済", "未")
                .Cells(i, enmCol.TokskCd).Value = CStr(dr("TOKSK_CD")).Trim()
                .Cells(i, enmCol.TokskNm).Value = CStr(dr("TOKSK_NM1")).Trim()
                .Cells(i, enmCol.Kenmei).Value = CStr(dr("KENMEI")).Trim()
                .Cells(i, enmCol.TanRm).Value = CStr(dr("TAN_RM")).Trim()
                .Cells(i, enmCol.JigyouRm).Value = CStr(dr("JIGYOU_RM")).Trim()
                ' Formatted with the invariant culture as yyyy/MM/dd HH:mm:ss, so the text does
                ' not depend on the PC's regional settings.
                .Cells(i, enmCol.ChgYmd).Value = CDate(dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
            Next
            If .RowCount > 0 Then
                ' The active cell goes to the first row, so in single-select mode SelectedRows and
                ' DenpyoHyouji have a row even before the user clicks; in multi-select mode every
                ' row starts out chosen.
                .SetActiveCell(0, 0)
                If m_InitialCond.CanMultiSelect Then
                    SelectRowsAllOrNone(True)
                End If
            End If
        End With
        btnSelect.Enabled = (spd1_Main.RowCount > 0)
        btnDenpyo.Enabled = (spd1_Main.RowCount > 0)
    End Sub

#End Region

#Region "選択"

    ''' <summary>The chosen rows go to FK03Uri.m_SansyoInfo and the dialog closes with OK.</summary>
    Private Sub SelectData()
        Dim sErrMsg As String = ""
        Try
            Dim lstRow As List(Of Integer) = SelectedRows()
            ' With no chosen row nothing happens and the dialog stays open.
            If lstRow.Count = 0 Then Exit Try

            ' Cleared first so that choices from an earlier showing of the reused form do not
            ' remain.
            FK03Uri.m_SansyoInfo.SelLst.Clear()
            For Each nRow As Integer In lstRow
                Dim typUri As New FK03Uri.gtypFK03Uri
                ' Each grid row is turned into a slip through the same-numbered row of m_ds, in
                ' ascending grid order.
                FK03Uri.SetToStruct(m_ds.Tables(0).Rows(nRow), typUri)
                FK03Uri.m_SansyoInfo.SelLst.Add(typUri)
            Next
            FK03Uri.m_SansyoInfo.IsSelected = True
            ' Setting DialogResult on a modally shown form closes it, and ShowSansyo then reads
            ' m_SansyoInfo.
            Me.DialogResult = DialogResult.OK

        Catch ex As Exception
            sErrMsg = MakeErrMsg(ex)
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>Grid rows chosen: the selected rows when several may be chosen, else the active row.</summary>
    Private Function SelectedRows() As List(Of Integer)
        Dim lstRow As New List(Of Integer)
        ' Before any successful search there is no data, and the empty list makes SelectData do
        ' nothing.
        If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 Then Return lstRow
        ' Capped by both counts, so an index never goes past either the grid or the table.
        Dim nCount As Integer = Math.Min(spd1_Main.RowCount, m_ds.Tables(0).Rows.Count)
        If m_InitialCond.CanMultiSelect Then
            For Each rng As FarPoint.Win.Spread.Model.CellRange In spd1_Main.GetSelections()
                ' A range whose Row is negative covers every row, for example a whole-column
                ' selection. Otherwise Row 2 with RowCount 3 gives rows 2, 3 and 4.
                Dim nFirst As Integer = If(rng.Row < 0, 0, rng.Row)
                Dim nLast As Integer = If(rng.Row < 0, nCount - 1, rng.Row + rng.RowCount - 1)
                For nRow As Integer = nFirst To Math.Min(nLast, nCount - 1)
                    ' Overlapping ranges would repeat rows, so each row is added once; Sort then
                    ' puts them in grid order.
                    If Not lstRow.Contains(nRow) Then lstRow.Add(nRow)
                Next
            Next
            lstRow.Sort()
        End If
        ' The active row is the choice in single-select mode, and also in multi-select mode when
        ' nothing is selected.
        If lstRow.Count = 0 AndAlso spd1_Main.ActiveRowIndex >= 0 AndAlso spd1_Main.ActiveRowIndex < nCount Then
            lstRow.Add(spd1_Main.ActiveRowIndex)
        End If
        Return lstRow
    End Function

    Private Sub CancelSelect()
        ' SelLst is left as it was; callers tell a cancel by IsSelected False.
        FK03Uri.m_SansyoInfo.IsSelected = False
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)
        With spd1_Main
            .ClearSelection()
            If PI_Select AndAlso .RowCount > 0 Then
                ' One range from cell (0,0) covering every row and column selects the whole list.
                .AddSelection(0, 0, .RowCount, .ColumnCount)
            End If
        End With
    End Sub

    ''' <summary>伝票表示: starts the slip display program with the active row's DATA_NO.</summary>
    Private Sub DenpyoHyouji()
        Dim sErrMsg As String = ""
        Try
            ' The active row is used even in multi-select mode; without a list or a valid active
            ' row, nothing happens.
            If m_ds Is Nothing OrElse spd1_Main.ActiveRowIndex < 0 OrElse spd1_Main.ActiveRowIndex >= m_ds.Tables(0).Rows.Count Then
                Exit Try
            End If
            Dim nDataNo As Integer = CInt(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)("DATA_NO"))
            Dim sExe As String = ""
            ' The program path is the exe directory plus "FkHb_D11S.exe".
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, "FkHb_" & C_DENDSP_PGID & ".exe", sExe)
            If Not System.IO.File.Exists(sExe) Then
                sErrMsg = "伝票表示のプログラム（" & sExe & "）が見つかりません。"
                Exit Try
            End If
            ' Arguments are separated by spaces in a fixed order: company, input person, terminal,
            ' terminal name, 0, then the slip's DATA_NO.
            Dim sArg As String = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " 0 " & nDataNo.ToString()
            ' The started program is not waited on, and the dialog stays open; a Nothing return is
            ' reported as a start failure.
            If Process.Start(sExe, sArg) Is Nothing Then
                sErrMsg = "伝票表示の起動に失敗しました。"
            End If
        Catch ex As Exception
            sErrMsg = MakeErrMsg(ex)
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

    Private Shared Function MakeErrMsg(ByVal ex As Exception) As String
        ' Frame 1 is the method whose Catch called MakeErrMsg, so the message gives the exception
        ' text, then that method's type and name.
        Dim sf As StackFrame = New StackTrace().GetFrame(1)
        Return ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
    End Function

End Class
