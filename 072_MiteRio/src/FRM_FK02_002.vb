''' <summary>
''' Shows a picker for one kind of master data and returns the row the user chooses.
''' FK02.genmFK02_Mode decides the window title in the constructor, which Search method runs in
''' Load, and which shared FK02 record btnOk_Click fills. Each Search method appends its own ORDER
''' BY to the SQL in FK02.gstrFK02_Sql, loads the result into m_ds and binds m_ds.Tables(0) to the
''' grid. btnOk_Click then reads the DataRow at the grid's active row index, so grid order and table
''' order must stay the same. Results go back only through shared state: the per-mode FK02 record or
''' list, plus FK02.gblnFK02_Select, which only OK sets. Enter, Escape and double-click all call the
''' same OK and Cancel handlers, and each method shows its own errors in a message box instead of
''' throwing.
''' </summary>
Public Class FRM_FK02_002

#Region "型定義"
    '参照画面列定義（担当者）
    Private Enum enmTanto
        ''' <summary>
        ''' Cd = 0 makes each member a zero-based grid column index for the Tanto mode, and these
        ''' indexes are passed straight to BindDataColumn.
        ''' </summary>
        Cd = 0
        Rm
        JigyouRm
        BukaRm
        ''' <summary>
        ''' ColEnd is one past the last shown column, so its value (4 here) is also the column count
        ''' given to the sheet.
        ''' </summary>
        ColEnd
    End Enum
    '参照画面列定義（部課）
    Private Enum enmBuka
        ''' <summary>
        ''' Columns used in Buka mode; ColEnd (2) is the sheet's column count.
        ''' </summary>
        Cd = 0
        Rm
        ColEnd
    End Enum
    '参照画面列定義（事業所）
    Private Enum enmJigyou
        ''' <summary>
        ''' Columns used in Jigyou mode; ColEnd (2) is the sheet's column count.
        ''' </summary>
        Cd = 0
        Rm
        ColEnd
    End Enum
    '参照画面列定義（倉庫）
    Private Enum enmSouko
        ''' <summary>
        ''' Columns used in Souko mode; ColEnd (2) is the sheet's column count.
        ''' </summary>
        Cd = 0
        Rm
        ColEnd
    End Enum
    '参照画面列定義（分類）
    Private Enum enmBnr
        ''' <summary>
        ''' One layout shared by the six classification-style modes (TokskBnr, SirskBnr, HinBnr,
        ''' Kaisyu, MitTekiyo, SeibiBnr), so their SQL must supply BNR_CD and BNR_NM columns.
        ''' </summary>
        Cd = 0
        Nm
        ColEnd
    End Enum
#End Region

#Region "定数定義"
    ''' <summary>
    ''' Caption for message boxes from the constructor and SetSpdDefine; the other methods use
    ''' C_MODULE_NAME as their caption.
    ''' </summary>
    Private Const C_MSGBOX_TITLE As String = "マスタデータ参照"
    Private Const C_MODULE_NAME As String = "FRM_FK02_002"

    ''' <summary>
    ''' Column widths used for column 0 and column 1 in every mode except Tanpin; the HinBnr modes
    ''' override the name width with 246.
    ''' </summary>
    Private Const C_CD_WIDTH As Integer = 50                                        'コード幅
    Private Const C_NM_WIDTH As Integer = 123                                       '名称幅

    ''' <summary>
    ''' Widths for the two Tanpin columns, applied in Load after SearchTanpin has bound them.
    ''' </summary>
    Private Const C_WIDTH_TANPIN_1 As Integer = 120                                 '機械番号用幅
    Private Const C_WIDTH_TANPIN_2 As Integer = 100                                 '現在倉庫略名用幅

    ''' <summary>
    ''' The name is registered in SetSpdDefine and applied to every cell in Load, so both must use
    ''' this same constant.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_WORDWRAP As String = "styWordWrap"
#End Region

#Region "変数定義"
    ''' <summary>
    ''' Holds the search result; Tables(0) is both the grid's data source and the row source that
    ''' btnOk_Click reads. Load empties it and FormClosing disposes it.
    ''' </summary>
    Dim m_ds As New DataSet

#End Region

#Region "起動／終了処理"
    ''' <summary>
    ''' Builds the grid definition before Load runs, so the named word-wrap style already exists
    ''' when Load applies it to the cells. If SetSpdDefine fails, it has already shown its message,
    ''' and the title and position are left unset.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim strPO_ErrMsg As String = ""
        Try
            '画面定義
            If SetSpdDefine() <> 0 Then Exit Sub

            ' Only the listed modes get a title. HinBnr1 uses the shared label alone, while
            ' HinBnr2 and HinBnr3 add a space and FK02.genmFK02_002_TitleAdd after it. Any other
            ' mode keeps the designer title.
            Select Case FK02.genmFK02_Mode
                Case FK02.FK02Mode.Tanto
                    Me.Text = "担当者参照"
                Case FK02.FK02Mode.Buka
                    Me.Text = "部課参照"
                Case FK02.FK02Mode.Jigyou
                    Me.Text = "事業所参照"
                Case FK02.FK02Mode.Souko
                    Me.Text = "倉庫参照"
                Case FK02.FK02Mode.TokskBnr
                    Me.Text = "得意先分類参照"
                Case FK02.FK02Mode.SirskBnr
                    Me.Text = "仕入先分類参照"
                Case FK02.FK02Mode.HinBnr1
                    Me.Text = FK01.gstrHIN_BNR1
                Case FK02.FK02Mode.HinBnr2
                    Me.Text = FK01.gstrHIN_BNR2 & " " & FK02.genmFK02_002_TitleAdd
                Case FK02.FK02Mode.HinBnr3
                    Me.Text = FK01.gstrHIN_BNR3 & " " & FK02.genmFK02_002_TitleAdd
                Case FK02.FK02Mode.Kaisyu
                    Me.Text = "回収方法参照"
                Case FK02.FK02Mode.MitTekiyo
                    Me.Text = "見積摘要参照"
                Case FK02.FK02Mode.SeibiBnr
                    Me.Text = "整備分類参照"
                Case FK02.FK02Mode.Tanpin
                    Me.Text = "単品参照"
            End Select


            'フォームを画面右上に配置する。
            Dim frm As Form = Me
            ' The form is passed as a Form variable to the shared helper, with right and top as
            ' the position.
            Com09.COM09_LocateForm(frm, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)

            ' Focus starts on the grid, so Enter and the arrow keys work on the rows at once.
            Me.ActiveControl = spdMain
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method, not the place inside a callee where the exception was thrown.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' On a failure the message is shown and DialogResult is set to Abort; the form
                ' object is still created.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Disables the form and shows the wait cursor while the query runs. The Finally block undoes
    ''' both, even when an error message is shown.
    ''' </summary>
    Private Sub FRM_FK02_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strPO_ErrMsg As String = ""

        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Tables are removed before the search so that no table left from an earlier fill sits
            ' at index 0, which every later step reads.
            m_ds.Tables.Clear()

            ' Clears the grid before it is rebound to the new table.
            spdMain.ActiveSheet.RowCount = 0

            ' The three HinBnr modes share one search; they differ only in the SQL the caller
            ' supplies and in which codes btnOk_Click copies.
            Select Case FK02.genmFK02_Mode
                Case FK02.FK02Mode.Tanto
                    SearchTanto()
                Case FK02.FK02Mode.Buka
                    SearchBuka()
                Case FK02.FK02Mode.Jigyou
                    SearchJigyou()
                Case FK02.FK02Mode.Souko
                    SearchSouko()
                Case FK02.FK02Mode.TokskBnr
                    SearchTokskBnr()
                Case FK02.FK02Mode.SirskBnr
                    SearchSirskBnr()
                Case FK02.FK02Mode.HinBnr1, FK02.FK02Mode.HinBnr2, FK02.FK02Mode.HinBnr3
                    SearchHinBnr()
                Case FK02.FK02Mode.Kaisyu
                    SearchKaisyu()
                Case FK02.FK02Mode.MitTekiyo
                    SearchMitTekiyo()
                Case FK02.FK02Mode.SeibiBnr
                    SearchSeibiBnr()
                Case FK02.FK02Mode.Tanpin
                    SearchTanpin()
            End Select

            ' Labels and widths are set after the search, when the sheet has been cut down to its
            ' shown columns. Tanto's extra columns 2 and 3 keep the labels and widths set in
            ' SearchTanto.
            With Me.spdMain.ActiveSheet
                Select Case FK02.genmFK02_Mode
                    Case FK02.FK02Mode.Tanpin
                        .Columns(0).Label = FK01.gstrKIKAKU_TITLE   'KISK_TITLE0003[スペース]最大文字数
                        '最大12バイト目まで表示
                        .Columns(0).Width = C_WIDTH_TANPIN_1        'WIDTH_WID_03(16)⇒120
                        .Columns(1).Label = "現在倉庫略名"          'SO_RM
                        '最大8バイト目まで表示
                        .Columns(1).Width = C_WIDTH_TANPIN_2        'WIDTH_WID_03(100)
                    Case Else
                        .Columns(0).Label = "ｺｰﾄﾞ"                  'コード
                        .Columns(0).Width = C_CD_WIDTH
                        .Columns(1).Label = "名称"                  '名称
                        Select Case FK02.genmFK02_Mode
                            Case FK02.FK02Mode.HinBnr1, FK02.FK02Mode.HinBnr2, FK02.FK02Mode.HinBnr3
                                ' The HinBnr modes use a fixed name width of 246 instead of
                                ' C_NM_WIDTH (123).
                                .Columns(1).Width = 246
                            Case Else
                                .Columns(1).Width = C_NM_WIDTH
                        End Select

                End Select


                ' Skipped when there are no rows, because the range would end at row -1.
                If .RowCount > 0 Then
                    ' Every cell, including Tanto's four columns, gets the word-wrap style so that
                    ' long text can wrap before the rows are measured.
                    .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT_WORDWRAP
                End If
                ' Each row is sized to fit its wrapped text, with 19 as the smallest height. For
                ' example, a row whose preferred height is 15 becomes 19, and a two-line row
                ' measured at 30 stays at 30.
                For i As Integer = 0 To .RowCount - 1
                    .Rows(i).Height = .Rows(i).GetPreferredHeight
                    If .Rows(i).Height < 19 Then .Rows(i).Height = 19
                Next

            End With


            'レコードなしなら
            If spdMain.ActiveSheet.Rows.Count > 0 Then
                ' With rows present, focus goes to the grid, so Enter selects the active row.
                Me.ActiveControl = spdMain
            Else


                ' With no rows, OK is disabled and focus moves to Cancel, so there is no row for
                ' btnOk_Click to read.
                btnOK.Enabled = False
                Me.ActiveControl = btnCancel

            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                ' Only errors raised in Load itself get here; each Search method shows its own
                ' failures and does not rethrow them.
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Runs in Finally, so the form is usable again even after a failed load.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub FRM_FK02_002_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Releases the dataset when the form closes; any exception here is ignored so that
            ' closing always goes ahead.
            If m_ds IsNot Nothing Then m_ds.Dispose()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "画面内の項目定義処理"
    ''' <summary>
    ''' Sets up the grid once, from the constructor. It returns 0 on success and keeps the default
    ''' -255 on any failure, and it shows the error message itself, so the caller only needs to
    ''' stop.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim strPO_ErrMsg As String = ""

        'Default
        Dim intRtn As Integer = -255
        Try
            ' Hides the sheet tab strip; the form only ever shows its one sheet.
            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never

            SpdComm.SetFocusIndicator(spdMain)

            SpdComm.ChangeInputmap(Me.spdMain)
            spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Columns
            spdMain.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            '単品参照はSpreadの単一選択ではなく複数選択としたい
            '  →単一選択であると、「選択」ボタン押下後にフォーカスが移動した際に、
            '    フォーカスのあった１行のみが選択範囲ではなくなってしまう不都合が発生する為
            If FK02.genmFK02_Mode = FK02.FK02Mode.Tanpin Then
                ' Only Tanpin mode switches to extended (multi-row) selection. The other modes
                ' keep the designer's operation mode and are read through the active row only.
                spdMain_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect
            End If

            ' If the style cannot be added, the helper's message is placed in strPO_ErrMsg. Exit
            ' Try then leaves intRtn at -255, and Finally shows that message.
            If AddNamedStyle_TextWordWrap(C_STYLENAME_TEXT_WORDWRAP, strPO_ErrMsg) <> 0 Then Exit Try

            spdMain.ActiveSheet.RowCount = 0

            ' Reached only when every step above succeeded.
            intRtn = 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then

                System.Windows.Forms.MessageBox.Show(strPO_ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Form-level keys. Enter on the grid confirms when there are rows and an active row, and
    ''' cancels otherwise. Enter on any other control moves to the next tab stop, wrapping around.
    ''' Escape always cancels.
    ''' </summary>
    Private Sub FRM_FK02_002_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.Name

                    Case "spdMain"
                        If spdMain.ActiveSheet.RowCount > 0 And _
                           spdMain.ActiveSheet.ActiveRowIndex >= 0 Then
                            ' The handlers do not use sender or e, so Nothing is passed for both.
                            btnOk_Click(Nothing, Nothing)
                            e.Handled = True
                        Else
                            btnCancel_Click(Nothing, Nothing)
                            e.Handled = True
                        End If
                    Case Else
                        ' The arguments ask for forward order, tab stops only, nested controls
                        ' included, and wrapping past the last control.
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        e.Handled = True
                End Select

            Case Keys.Escape
                btnCancel_Click(Nothing, Nothing)
                e.Handled = True
        End Select

    End Sub
#End Region

#Region "ボタン"
    ''' <summary>
    ''' Copies the chosen row into the FK02 record that matches the current mode, then sets
    ''' FK02.gblnFK02_Select and closes the form. If anything throws first, the message is shown,
    ''' the flag is not set and the form stays open.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strPO_ErrMsg As String = ""

        Try

            ' The grid's active row index is used directly as the DataTable row index, which works
            ' because the sheet is bound to this table in the same order. With no active row the
            ' index is -1, Rows throws, and the catch block shows the message.
            Dim row As DataRow = m_ds.Tables(0).Rows(spdMain.ActiveSheet.ActiveRowIndex)

            '処理モードにより分岐
            Select Case FK02.genmFK02_Mode

                Case FK02.FK02Mode.Tanto            '担当者参照
                    ' Text fields are trimmed before they are stored.
                    FK02.gusrFK02_Tanto.TAN_CD = Trim(row("TAN_CD"))
                    FK02.gusrFK02_Tanto.TAN_NM = Trim(row("TAN_NM"))
                    FK02.gusrFK02_Tanto.TAN_RM = Trim(row("TAN_RM"))
                    FK02.gusrFK02_Tanto.BUKA_CD = Trim(row("BUKA_CD"))
                    FK02.gusrFK02_Tanto.BUKA_RM = Trim(row("BUKA_RM"))
                    FK02.gusrFK02_Tanto.JIGYOU_CD = Trim(row("JIGYOU_CD"))
                    FK02.gusrFK02_Tanto.JIGYOU_NM = Trim(row("JIGYOU_NM"))
                    FK02.gusrFK02_Tanto.JIGYOU_RM = Trim(row("JIGYOU_RM"))
                    FK02.gusrFK02_Tanto.SOUKO_CD = Trim(row("SOUKO_CD"))
                    FK02.gusrFK02_Tanto.SOUKO_RM = Trim(row("SOUKO_RM"))
                    FK02.gusrFK02_Tanto.PASS = Trim(row("PASS"))
                    ' SIYO_KBN is copied as the raw column value, without Trim.
                    FK02.gusrFK02_Tanto.SIYO_KBN = row("SIYO_KBN")

                Case FK02.FK02Mode.Buka             '部課参照
                    FK02.gusrFK02_Buka.BUKA_CD = Trim(row("BUKA_CD"))
                    FK02.gusrFK02_Buka.BUKA_NM = Trim(row("BUKA_NM"))
                    FK02.gusrFK02_Buka.BUKA_RM = Trim(row("BUKA_RM"))
                    FK02.gusrFK02_Buka.JIGYOU_CD = Trim(row("JIGYOU_CD"))

                Case FK02.FK02Mode.Jigyou           '事業所参照
                    FK02.gusrFK02_Jigyou.JIGYOU_CD = Trim(row("JIGYOU_CD"))
                    FK02.gusrFK02_Jigyou.JIGYOU_NM = Trim(row("JIGYOU_NM"))
                    FK02.gusrFK02_Jigyou.JIGYOU_RM = Trim(row("JIGYOU_RM"))
                    FK02.gusrFK02_Jigyou.SOUKO_CD = Trim(row("SOUKO_CD"))
                    FK02.gusrFK02_Jigyou.PRINT_MOJI1 = Trim(row("PRINT_MOJI1"))
                    FK02.gusrFK02_Jigyou.PRINT_MOJI2 = Trim(row("PRINT_MOJI2"))
                    FK02.gusrFK02_Jigyou.PRINT_MOJI3 = Trim(row("PRINT_MOJI3"))

                Case FK02.FK02Mode.Souko            '倉庫参照
                    FK02.gusrFK02_Souko.SOUKO_CD = Trim(row("SOUKO_CD"))
                    FK02.gusrFK02_Souko.SOUKO_NM = Trim(row("SOUKO_NM"))
                    FK02.gusrFK02_Souko.SOUKO_RM = Trim(row("SOUKO_RM"))
                    ' SOUKO_KBN and SIYO_KBN are copied as raw values; the other fields are
                    ' trimmed.
                    FK02.gusrFK02_Souko.SOUKO_KBN = row("SOUKO_KBN")
                    FK02.gusrFK02_Souko.SIYO_KBN = row("SIYO_KBN")

                Case FK02.FK02Mode.TokskBnr         '得意先分類参照
                    FK02.gusrFK02_TokskBnr.BNR_CD = Trim(row("BNR_CD"))
                    FK02.gusrFK02_TokskBnr.BNR_NM = Trim(row("BNR_NM"))

                Case FK02.FK02Mode.SirskBnr         '仕入先分類参照
                    FK02.gusrFK02_SirskBnr.BNR_CD = Trim(row("BNR_CD"))
                    FK02.gusrFK02_SirskBnr.BNR_NM = Trim(row("BNR_NM"))

                ' At level one, the chosen code is stored both as BNR_CD and as HIN_BNR_CD1.
                Case FK02.FK02Mode.HinBnr1          '商品分類参照(階層一つ)
                    FK02.gusrFK02_HinBnr.BNR_CD = Trim(row("BNR_CD"))
                    FK02.gusrFK02_HinBnr.BNR_NM = Trim(row("BNR_NM"))
                    FK02.gusrFK02_HinBnr.HIN_BNR_CD1 = Trim(row("BNR_CD"))

                ' At level two, the row's own BNR_CD becomes HIN_BNR_CD2, and its HIN_BNR_CD1
                ' column supplies the parent code.
                Case FK02.FK02Mode.HinBnr2          '商品分類参照(階層二つ目)
                    FK02.gusrFK02_HinBnr.BNR_CD = Trim(row("BNR_CD"))
                    FK02.gusrFK02_HinBnr.BNR_NM = Trim(row("BNR_NM"))
                    FK02.gusrFK02_HinBnr.HIN_BNR_CD1 = Trim(row("HIN_BNR_CD1"))
                    FK02.gusrFK02_HinBnr.HIN_BNR_CD2 = Trim(row("BNR_CD"))

                ' At level three, the row supplies both parent codes and its own BNR_CD becomes
                ' HIN_BNR_CD3. For example, a row with HIN_BNR_CD1 "A", HIN_BNR_CD2 "B" and BNR_CD
                ' "C" stores A, B and C as codes 1, 2 and 3.
                Case FK02.FK02Mode.HinBnr3          '商品分類参照(階層三つ目)
                    FK02.gusrFK02_HinBnr.BNR_CD = Trim(row("BNR_CD"))
                    FK02.gusrFK02_HinBnr.BNR_NM = Trim(row("BNR_NM"))
                    FK02.gusrFK02_HinBnr.HIN_BNR_CD1 = Trim(row("HIN_BNR_CD1"))
                    FK02.gusrFK02_HinBnr.HIN_BNR_CD2 = Trim(row("HIN_BNR_CD2"))
                    FK02.gusrFK02_HinBnr.HIN_BNR_CD3 = Trim(row("BNR_CD"))

                Case FK02.FK02Mode.Kaisyu           '回収方法参照
                    FK02.gusrFK02_Kaisyu.BNR_CD = Trim(row("BNR_CD"))
                    FK02.gusrFK02_Kaisyu.BNR_NM = Trim(row("BNR_NM"))

                Case FK02.FK02Mode.MitTekiyo        '見積摘要参照
                    FK02.gusrFK02_MitTekiyo.BNR_CD = Trim(row("BNR_CD"))
                    FK02.gusrFK02_MitTekiyo.BNR_NM = Trim(row("BNR_NM"))

                Case FK02.FK02Mode.SeibiBnr         '整備分類参照
                    FK02.gusrFK02_SeibiBnr.BNR_CD = Trim(row("BNR_CD"))
                    FK02.gusrFK02_SeibiBnr.BNR_NM = Trim(row("BNR_NM"))

                Case FK02.FK02Mode.Tanpin           '単品参照（複数行選択連動）  
                    'スプレッドシートの現在の選択範囲を取得。
                    Dim cellRngList As FarPoint.Win.Spread.Model.CellRange() = spdMain_Sheet1.GetSelections()
                    ' With no selection, nothing is added, but the code still continues to set the
                    ' select flag and close the form.
                    If cellRngList.Length = 0 Then Exit Select
                    '選択範囲に含まれる行を取得。
                    For cellRngIdx As Integer = 0 To cellRngList.Length - 1
                        Dim cellRng As FarPoint.Win.Spread.Model.CellRange = cellRngList(cellRngIdx)
                        For rowIdx As Integer = 0 To cellRng.RowCount - 1
                            Dim iRowNum As Integer = cellRng.Row + rowIdx

                            ' A new record is created and initialised for every row before
                            ' FK02.SetTanpinRec fills it, so entries never share state.
                            Dim item As New FK02.gtypTanpin_Rec
                            item.Initialize()

                            Dim drWk As DataRow = m_ds.Tables(0).Rows(iRowNum)
                            FK02.SetTanpinRec(drWk, item)
                            ' Records are added to FK02.gusrFK02Multi_Tanpin in selection order;
                            ' this method does not clear that list first.
                            FK02.gusrFK02Multi_Tanpin.Add(item)
                        Next
                    Next

            End Select

            ' Set for every mode once the copy has finished; Cancel never sets it.
            FK02.gblnFK02_Select = True

            Me.Close()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Closes without touching FK02.gblnFK02_Select or any record, so the caller sees whatever
    ''' values they held before.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

#Region "データ検索処理"
    ''' <summary>
    ''' Runs the caller's SQL with a fixed ORDER BY, so that SQL must accept a trailing ORDER BY and
    ''' give the employee table the alias TN. A result of Ok or Inv counts as success, and any other
    ''' result shows the read-failure message.
    ''' </summary>
    Private Sub SearchTanto()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY TN.TAN_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                'コード/名称
                .BindDataColumn(enmTanto.Cd, "TAN_CD")
                ' Only these four columns are bound by name; the sheet is then cut down to
                ' enmTanto.ColEnd columns.
                .BindDataColumn(enmTanto.Rm, "TAN_RM")

                .BindDataColumn(enmTanto.JigyouRm, "JIGYOU_RM")
                .BindDataColumn(enmTanto.BukaRm, "BUKA_RM")


                ' Setting ColumnCount to ColEnd (4) keeps only the bound columns.
                .ColumnCount = enmTanto.ColEnd

                '表示/非表示
                .Columns(enmTanto.Cd, enmTanto.BukaRm).Visible = True

                If .ColumnCount > enmTanto.ColEnd Then
                    .Columns(enmTanto.ColEnd, .ColumnCount - 1).Visible = False
                End If

                'タイトル
                .Columns(enmTanto.JigyouRm).Label = "事業所"
                ' Columns 2 and 3 get their labels and widths here because Load only sets columns
                ' 0 and 1.
                .Columns(enmTanto.JigyouRm).Width = 70

                .Columns(enmTanto.BukaRm).Label = "部課"
                .Columns(enmTanto.BukaRm).Width = 70

                '戻った時のカーソルセット
                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                ' Finds the first row whose trimmed column-0 text equals the trimmed
                ' FK02.gblnFK02_initCd. That row becomes active and is scrolled to the top. For
                ' example, an initial code " 012" matches a cell showing "012 ". With no match,
                ' the active row is left as it was.
                Dim i As Integer
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)

                        Exit For
                    End If
                Next

            End With

' The GoTo used when there is no initial code jumps here, still inside Try, so the Catch and
' Finally blocks still apply.
ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as SearchTanto, ordered by BUKA_CD, with two columns bound to BUKA_CD and BUKA_RM.
    ''' </summary>
    Private Sub SearchBuka()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY BUKA_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "部課マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                .BindDataColumn(enmBuka.Cd, "BUKA_CD")
                .BindDataColumn(enmBuka.Rm, "BUKA_RM")


                .ColumnCount = enmBuka.ColEnd

                .Columns(enmBuka.Cd, enmBuka.Rm).Visible = True

                If .ColumnCount > enmBuka.ColEnd Then
                    .Columns(enmBuka.ColEnd, .ColumnCount - 1).Visible = False
                End If

                ' An empty initial code skips the search for a matching row.
                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                Dim i As Integer
                ' The first row whose trimmed code equals the initial code becomes active and is
                ' scrolled to the top.
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        Exit For
                    End If
                Next

            End With

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Same flow, ordered by JIGYOU_CD, with JIGYOU_CD and JIGYOU_RM shown.
    ''' </summary>
    Private Sub SearchJigyou()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY JIGYOU_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "事業所マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                .BindDataColumn(enmJigyou.Cd, "JIGYOU_CD")
                .BindDataColumn(enmJigyou.Rm, "JIGYOU_RM")


                .ColumnCount = enmJigyou.ColEnd

                .Columns(enmJigyou.Cd, enmJigyou.Rm).Visible = True

                If .ColumnCount > enmJigyou.ColEnd Then
                    .Columns(enmJigyou.ColEnd, .ColumnCount - 1).Visible = False
                End If

                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                Dim i As Integer
                ' The first trimmed code match becomes the active row and is scrolled to the top.
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        Exit For
                    End If
                Next

            End With

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Ordered by SO.SOUKO_CD, so the caller's SQL must give the warehouse table the alias SO.
    ''' </summary>
    Private Sub SearchSouko()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY SO.SOUKO_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "倉庫マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                .BindDataColumn(enmSouko.Cd, "SOUKO_CD")
                .BindDataColumn(enmSouko.Rm, "SOUKO_RM")


                .ColumnCount = enmSouko.ColEnd

                .Columns(enmSouko.Cd, enmSouko.Rm).Visible = True

                If .ColumnCount > enmSouko.ColEnd Then
                    .Columns(enmSouko.ColEnd, .ColumnCount - 1).Visible = False
                End If

                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                Dim i As Integer
                ' The first trimmed code match becomes the active row and is scrolled to the top.
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        Exit For
                    End If
                Next

            End With

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Sorted by TOKSK_BNR_CD but bound to BNR_CD and BNR_NM, so the SQL must provide the sort
    ''' column as well as those two named columns.
    ''' </summary>
    Private Sub SearchTokskBnr()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY TOKSK_BNR_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "得意先分類マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                .BindDataColumn(enmBnr.Cd, "BNR_CD")
                .BindDataColumn(enmBnr.Nm, "BNR_NM")

                .ColumnCount = enmBnr.ColEnd

                .Columns(enmBnr.Cd, enmBnr.Nm).Visible = True

                If .ColumnCount > enmBnr.ColEnd Then
                    .Columns(enmBnr.ColEnd, .ColumnCount - 1).Visible = False
                End If

                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                Dim i As Integer
                ' The first trimmed code match becomes the active row and is scrolled to the top.
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        Exit For
                    End If
                Next

            End With

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Sorted by SIRSK_BNR_CD and shown through the shared BNR_CD and BNR_NM columns.
    ''' </summary>
    Private Sub SearchSirskBnr()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY SIRSK_BNR_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "仕入先分類マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                .BindDataColumn(enmBnr.Cd, "BNR_CD")
                .BindDataColumn(enmBnr.Nm, "BNR_NM")

                .ColumnCount = enmBnr.ColEnd

                .Columns(enmBnr.Cd, enmBnr.Nm).Visible = True

                If .ColumnCount > enmBnr.ColEnd Then
                    .Columns(enmBnr.ColEnd, .ColumnCount - 1).Visible = False
                End If

                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                Dim i As Integer
                ' The first trimmed code match becomes the active row and is scrolled to the top.
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        Exit For
                    End If
                Next

            End With

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Serves all three HinBnr levels; the level-specific filtering is in the caller's SQL, and
    ''' sorting is by HIN_BNR_CD.
    ''' </summary>
    Private Sub SearchHinBnr()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY HIN_BNR_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "商品分類マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                .BindDataColumn(enmBnr.Cd, "BNR_CD")
                .BindDataColumn(enmBnr.Nm, "BNR_NM")

                .ColumnCount = enmBnr.ColEnd

                .Columns(enmBnr.Cd, enmBnr.Nm).Visible = True

                If .ColumnCount > enmBnr.ColEnd Then
                    .Columns(enmBnr.ColEnd, .ColumnCount - 1).Visible = False
                End If

                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                Dim i As Integer
                ' The first trimmed code match becomes the active row and is scrolled to the top.
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        Exit For
                    End If
                Next

            End With

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Sorted by KAISYU_CD and shown through the BNR_CD and BNR_NM columns.
    ''' </summary>
    Private Sub SearchKaisyu()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY KAISYU_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "回収方法マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                .BindDataColumn(enmBnr.Cd, "BNR_CD")
                .BindDataColumn(enmBnr.Nm, "BNR_NM")

                .ColumnCount = enmBnr.ColEnd

                .Columns(enmBnr.Cd, enmBnr.Nm).Visible = True

                If .ColumnCount > enmBnr.ColEnd Then
                    .Columns(enmBnr.ColEnd, .ColumnCount - 1).Visible = False
                End If

                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                Dim i As Integer
                ' The first trimmed code match becomes the active row and is scrolled to the top.
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        Exit For
                    End If
                Next

            End With

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Sorted by MITTEKI_CD and shown through the BNR_CD and BNR_NM columns.
    ''' </summary>
    Private Sub SearchMitTekiyo()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY MITTEKI_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "見積摘要マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                .BindDataColumn(enmBnr.Cd, "BNR_CD")
                .BindDataColumn(enmBnr.Nm, "BNR_NM")

                .ColumnCount = enmBnr.ColEnd

                .Columns(enmBnr.Cd, enmBnr.Nm).Visible = True

                If .ColumnCount > enmBnr.ColEnd Then
                    .Columns(enmBnr.ColEnd, .ColumnCount - 1).Visible = False
                End If

                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                Dim i As Integer
                ' The first trimmed code match becomes the active row and is scrolled to the top.
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        Exit For
                    End If
                Next

            End With

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Sorted by SEIBI_BNR_CD and shown through the BNR_CD and BNR_NM columns.
    ''' </summary>
    Private Sub SearchSeibiBnr()
        Dim strPO_ErrMsg As String = ""

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY SEIBI_BNR_CD ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "整備分類マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                .BindDataColumn(enmBnr.Cd, "BNR_CD")
                .BindDataColumn(enmBnr.Nm, "BNR_NM")

                .ColumnCount = enmBnr.ColEnd

                .Columns(enmBnr.Cd, enmBnr.Nm).Visible = True

                If .ColumnCount > enmBnr.ColEnd Then
                    .Columns(enmBnr.ColEnd, .ColumnCount - 1).Visible = False
                End If

                If FK02.gblnFK02_initCd = "" Then GoTo ExitProc

                Dim i As Integer
                ' The first trimmed code match becomes the active row and is scrolled to the top.
                For i = 0 To .RowCount - 1
                    If Trim(.Cells(i, 0).Text) = Trim(FK02.gblnFK02_initCd) Then
                        .ActiveRowIndex = i
                        spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        Exit For
                    End If
                Next

            End With

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Lists items sorted by KANRI_NO in two columns. This mode does not look for an initial code;
    ''' instead it pre-selects row 0, because btnOk_Click reads the selection ranges here, not the
    ''' active row.
    ''' </summary>
    Private Sub SearchTanpin()
        Dim strPO_ErrMsg As String = ""
        Dim sbWk As New Text.StringBuilder

        Try
            Dim rtn As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(FK02.gstrFK02_Sql & " ORDER BY KANRI_NO ", m_ds, "")
            If rtn <> Com01Def.Com01Err.Ok And rtn <> Com01Def.Com01Err.Inv Then
                strPO_ErrMsg = "単品マスタの読み込みに失敗しました。"
                Exit Try
            End If

            With spdMain.ActiveSheet

                .DataSource = m_ds.Tables(0)

                ' Columns 0 and 1 are bound by literal index; Load gives them their Tanpin labels
                ' and widths.
                .BindDataColumn(0, "KANRI_NO")
                .BindDataColumn(1, "SOUKO_RM_NOW")

                ' The sheet keeps only the two bound columns.
                .ColumnCount = 2

                .Columns(0, 1).Visible = True

                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With


            'レコードを検索したら
            If spdMain.ActiveSheet.RowCount > 0 Then
                '行を選択済み（選択枠あり）状態にする
                spdMain.ActiveSheet.ActiveRowIndex = 0

                ' Row 0 is made active and scrolled into view before it is added to the selection.
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)

                Dim cellRanges() As FarPoint.Win.Spread.Model.CellRange _
                        = spdMain_Sheet1.GetSelections()

                ' Adds a selection starting at row 0, column 0, one row high and two columns wide.
                ' Pressing OK without touching the grid therefore returns the first item.
                spdMain_Sheet1.AddSelection(0, 0, 1, 2)

            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strPO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            If strPO_ErrMsg <> "" Then
                MessageBox.Show(strPO_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' A double-click on a column header is ignored. A double-click on a data cell acts like OK,
    ''' which reads the grid's active row or, in Tanpin mode, its selections.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        If e.ColumnHeader Then Exit Sub
        btnOk_Click(Nothing, Nothing)
    End Sub


#End Region

#Region "共通関数"
    ''' <summary>
    ''' Creates a word-wrapping text cell style and registers it on spdMain under the given name. It
    ''' returns 0 on success, or -255 with PO_ErrMsg filled, and leaves showing the message to the
    ''' caller.
    ''' </summary>
    Private Function AddNamedStyle_TextWordWrap(ByVal PI_StyleName As String, ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255

        Try
            ' Clears the out parameter first, so a caller that checks it after success sees an
            ' empty string.
            PO_ErrMsg = ""

            '文字列 (折り返し表示)
            Dim txtTypeWordWrap As New FarPoint.Win.Spread.CellType.TextCellType
            txtTypeWordWrap.AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.AllArrows
            txtTypeWordWrap.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
            txtTypeWordWrap.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AllChars
            txtTypeWordWrap.DropDownButton = False
            ' Cells using this style accept at most 255 characters.
            txtTypeWordWrap.MaxLength = 255
            ' WordWrap is what lets Load's GetPreferredHeight grow rows for long names.
            txtTypeWordWrap.WordWrap = True


            '名前付きスタイルの追加
            Dim SSNamedStyle As New FarPoint.Win.Spread.NamedStyle(PI_StyleName)
            SSNamedStyle.CellType = txtTypeWordWrap
            SSNamedStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
            ' Cells in the style are marked Locked, and the text is aligned left and centred
            ' vertically.
            SSNamedStyle.Locked = True
            SSNamedStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            ' Added to the grid's style collection; Load later applies the style to cells by name
            ' only.
            Me.spdMain.NamedStyles.Add(SSNamedStyle)


            ' Set only after the style has been added, so any exception keeps the -255 result.
            intRtn = 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
            Exit Try
        Finally
            '関数終了処理
        End Try

        Return intRtn
    End Function
#End Region
End Class
