' Shows, for one item, how much stock each warehouse holds and lets the user pick one
' warehouse-and-dimension row to hand back to the calling screen. The constructor runs
' MyInitialize, which lays out the grid and fills the search boxes from the shared
' FK13.m_SansyoInfo. A search (button or F1) copies the boxes into FK13.m_Joken, has FK13.GetData
' fill m_ds, and then SpdDataSetting merges those database rows with the caller's in-memory
' amounts in dtMainSpdInfo. It sorts the merged rows by dimension and writes them to spd1_Main,
' followed by a frozen total row. Choosing a data row writes it to FK13.m_SansyoInfo.SelData, sets
' IsSelected and closes the form, so the caller reads the result from that shared module state.
Partial Public Class FRM_FK13
    ''' <summary>
    ''' Caption for the message boxes shown by the constructor and by SelectData.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "倉庫別在庫一覧"
    '列index
    Private Enum colIdx
        ''' <summary>
        ''' Column positions in spd1_Main; every Columns() lookup and SetCellValue call indexes by
        ''' these, so reordering members moves data between columns.
        ''' </summary>
        SoukoCd = 0
        ''' <summary>
        ''' Besides the warehouse short name, SelectData reads this column back as the chosen
        ''' warehouse name.
        ''' </summary>
        SoukoRm = 1 'spd1_Main．列ﾍｯﾀﾞｰは倉庫略名
        ''' <summary>
        ''' The four dimension columns are shown with two decimals and are the sort keys for the
        ''' data rows.
        ''' </summary>
        Sunpou1 = 2
        Sunpou2 = 3
        Sunpou3 = 4
        Sunpou4 = 5
        ''' <summary>
        ''' The five quantity columns hold either weight or count, depending on Hin_SUR_KANRI_KBN,
        ''' and are summed into the total row.
        ''' </summary>
        JituZaiko = 6
        HtuZan = 7
        JyuZan = 8
        YukoZaiko = 9
        SouHtuZan = 10
        ''' <summary>
        ''' Last visible column; the white and total-row colour ranges stop here.
        ''' </summary>
        JigyouRm = 11
        '↓非表示
        Count_Dsp = 12 'DB読込数
        ''' <summary>
        ''' Shares the value 12 with Count_Dsp; columns 12 and 13 are hidden by MyInitialize but
        ''' still carry data that SelectData reads back.
        ''' </summary>
        JigyouCd = 12
        ''' <summary>
        ''' Holds -1 for selectable data rows, because CInt(True) is -1, and 0 for the total row.
        ''' </summary>
        CanSelect = 13
        ''' <summary>
        ''' Used as ColumnCount, so the valid column indexes are 0 through 13.
        ''' </summary>
        Count_All = 14 'ソート用以降
    End Enum

    ''' <summary>
    ''' One grid row buffered in memory so that rows can be sorted before they are written; the
    ''' quantity fields carry weight or count according to the item's quantity setting.
    ''' </summary>
    Public Structure typZaikoInfo
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim JITU_ZAIKO As Decimal
        Dim HTU_ZAN As Decimal
        Dim JYU_ZAN As Decimal
        Dim YUKO_ZAIKO As Decimal
        Dim SOU_HTU_ZAN As Decimal
        Dim JIGYOU_CD As String
        Dim JIGYOU_RM As String
        Dim CANSELECT As Boolean

        ''' <summary>
        ''' Clears every field. Because this is a value type, List.Add stores a copy, so one reused
        ''' variable reset here keeps each added row independent of the previous one.
        ''' </summary>
        Public Sub Initialize()
            SOUKO_CD = ""
            SOUKO_RM = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            JITU_ZAIKO = 0
            HTU_ZAN = 0
            JYU_ZAN = 0
            YUKO_ZAIKO = 0
            SOU_HTU_ZAN = 0
            JIGYOU_CD = ""
            JIGYOU_RM = ""
            CANSELECT = False
        End Sub
    End Structure
    '-------------------------------------------------------------------------------
    '　処 理 概 要：コンストラクタ
    '-------------------------------------------------------------------------------
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' Collects the error text from MyInitialize or from an exception; a non-empty value after
        ' the Try is what triggers the message.
        Dim ErrMsg As String = ""

        ' The return code of MyInitialize is not checked; failure is detected only through ErrMsg
        ' being filled.
        Try
            ' InitializeComponent() 呼び出しの後で初期化を追加します。
            Call MyInitialize(ErrMsg)
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the constructor itself, so the message names this
            ' method rather than the place that threw.
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message + vbCrLf + vbCrLf + ST.GetMethod().ReflectedType.ToString() + vbCrLf + ST.GetMethod().Name
        Finally
            ' Runs whether or not an exception occurred, so both the returned error text and
            ' caught exceptions end up in the same box.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is set so that a caller checking DialogResult can tell initialisation did
                ' not complete.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Replaced with a new DataSet on every search; SpdDataSetting reads only Tables(0).
    ''' </summary>
    Private m_ds As DataSet
    ''' <summary>
    ''' Number of decimal places for the five quantity columns, chosen in MyInitialize from the
    ''' weight/count setting of the item.
    ''' </summary>
    Private m_nZaikoSyosuKeta As Integer = 0 '在庫数の小数点以下桁数
    ''' <summary>
    ''' Rebuilt by every SpdDataSetting call; holds the database rows and then the extra in-memory
    ''' rows before sorting.
    ''' </summary>
    Private m_LstZaikoInfo As List(Of typZaikoInfo)
    '-------------------------------------------------------------------------------
    '　処 理 概 要：初期処理
    '　引         数：PO_ErrMsg
    '　戻      り 値：0:正常  0以外:エラー
    '-------------------------------------------------------------------------------
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer
        ' Constant kept for identification; the error text itself is built from the stack frame.
        Const C_FUNCNAME As String = "MyInitialize"
        ' Stays at -255 unless every step runs; an early Exit Try after a shortcut failure returns
        ' -255 with PO_ErrMsg set.
        Dim RtnSts As Integer = -255

        Try
            PO_ErrMsg = ""

            'スプレッドタブ非表示
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never
            'アクティブセルの設定
            Call SpdComm.SetFocusIndicator(spd1)

            '全角／半角入力切換設定
            Call SpdComm.ChangeInputmap(spd1)

            ' Grid layout is fixed here once; SpdDataSetting later changes only labels, decimal
            ' places and rows.
            With spd1_Main
                'カラムヘッダー、行ヘッダーの幅変更を不可にする
                .Columns(-1).Resizable = False
                ' Locks row-header column widths as well as the data columns.
                .RowHeader.Columns(-1).Resizable = False

                'スプレッドの行色などの設定
                With .Rows.Default
                    ' All new rows, including the total row, take this height.
                    .Height = 20
                End With

                'すべての行について変更を不可にする
                .Rows(-1).Resizable = False

                'すべての列ヘッダーの行について変更を不可にする
                .ColumnHeader.Rows(-1).Resizable = False

                'スプレッドの行選択モード
                spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows
                '行選択モード
                .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
                '自動列生成の設定
                .AutoGenerateColumns = False
                ' With automatic columns, cell types and sizing all off, the grid keeps the
                ' designer's cell types, which SpdDataSetting casts to CurrencyCellType.
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False

                ' Fixes the grid at 14 columns so every colIdx member has a column.
                .ColumnCount = colIdx.Count_All
                ' Hides the range from JigyouCd to CanSelect, that is columns 12 and 13.
                .Columns(colIdx.JigyouCd, colIdx.CanSelect).Visible = False
                ' No data binding; rows are added by code only.
                .DataSource = Nothing
                ' Keeps the last row pinned at the bottom; SpdDataSetting always appends the total
                ' row last, so it stays visible while scrolling.
                .FrozenTrailingRowCount = 1
                ' The grid stays empty until the first search.
                .RowCount = 0
            End With

            ' Weight-managed items use the weight display digits and all other items use the count
            ' digits; the same test chooses labels and values later.
            If FK13.m_SansyoInfo.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur Then
                m_nZaikoSyosuKeta = FK01.gKetaJUR_SYOSU_DISP
            Else
                m_nZaikoSyosuKeta = FK01.gKetaSUR_SYOSU_DISP
            End If
            ' Search boxes start from the caller's reference data; each code box gets its text
            ' before CdCheck runs on it.
            With FK13.m_SansyoInfo
                lblHinCd.Text = .HIN_CD
                txtHinCd.Text = .HIN_CD
                txtHinCd.CdCheck()
                txtJigyoCd.Text = .Hin_JIGYOU_CD
                txtJigyoCd.CdCheck()
                ' Shows whether the quantities on screen are weights or counts.
                If .Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur Then
                    lblSurKanriNm.Text = "重量"
                Else
                    lblSurKanriNm.Text = "数量"
                End If
                txtSoukoCd.Text = .SOUKO_CD
                txtSoukoCd.CdCheck()
                ' A dimension of 0 means "any" in the filter that SpdDataSetting applies to
                ' in-memory rows.
                txtSunpou1.Value = .SUNPOU_1
                txtSunpou2.Value = .SUNPOU_2
                txtSunpou3.Value = .SUNPOU_3
                txtSunpou4.Value = .SUNPOU_4
            End With

            'ショートカットキーの設定
            If SetShortcutsAll(PO_ErrMsg) <> 0 Then Exit Try

            '上下コンボ
            With cboUpDown
                ' Item order matters: btnSearch_Click casts SelectedIndex straight to
                ' FK13.updownFl, and the fourth-dimension filter keeps values at or above, at or
                ' below, or equal to the entry.
                .Items.Clear()
                .AddList("以上", 0)
                .AddList("以下", 0)
                .AddList("一致", 0)
                ' Defaults to the first item, which is treated as Up when the search runs.
                .SelectedIndex = 0
            End With

            ' The notice shows the same formula that SpdDataSetting uses for the available-stock
            ' column, selected by the same global setting.
            If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                lblNotice.Text = "※ 有効在庫 ＝ 実在庫 ＋ 入荷予定 － 出荷予定 で表示しています。"
            Else
                lblNotice.Text = "※ 有効在庫 ＝ 実在庫 － 出荷予定 で表示しています。"
            End If
            ' Reached only when all the steps above succeed.
            RtnSts = 0
        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + ST.GetMethod().ReflectedType.ToString() + vbCrLf + ST.GetMethod().Name
        End Try

        ' The constructor ignores this value and relies on PO_ErrMsg instead.
        Return RtnSts
    End Function
    '-------------------------------------------------------------------------------
    '　処 理 概 要：ｼｮｰﾄｶｯﾄの設定
    '　引         数：PO_ErrMsg
    '　戻      り 値：0:正常  0以外:エラー
    '-------------------------------------------------------------------------------
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        Const C_FUNCNAME As String = "SetShortcutsAll"
        Dim RtnSts As Integer = -255
        ' Holds the button names handed to SetShortcuts as an array.
        Dim LstButtonName As New List(Of String)

        Try
            PO_ErrMsg = ""

            'Tips:PFkey順に定義してください
            LstButtonName.Clear()
            ' Registers shortcuts on GcShortcut1 for this form, passing the list as it stands
            ' after Clear, so the array is empty.
            CtlDef.SetShortcuts(Me, GcShortcut1, LstButtonName.ToArray, True)

            ' Set only if SetShortcuts returns without throwing.
            RtnSts = 0
        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + ST.GetMethod().ReflectedType.ToString() + vbCrLf + ST.GetMethod().Name
        End Try

        ' MyInitialize stops its setup when this is non-zero.
        Return RtnSts
    End Function
#Region "イベント"
    '-------------------------------------------------------------------------------
    '　処 理 概 要：ロードイベント
    '　引         数：sender, e
    '　戻      り 値：なし
    '-------------------------------------------------------------------------------
    Private Sub FRM_FK13_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Places the form at the right edge, vertically centred.
        Call Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Center)
    End Sub
    '-------------------------------------------------------------------------------
    '　処 理 概 要：キーダウンイベント
    '　引         数：sender, e
    '　戻      り 値：なし
    '-------------------------------------------------------------------------------
    Private Sub FRM_FK13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Form-level shortcut handling for Escape and F1.
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape closes the form only while the cancel button is enabled; focus moves to
                ' it first, then the form closes.
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If
            Case Keys.F1

                ' btnSearch_Click does not read its arguments, so Nothing is passed for both.
                btnSearch_Click(Nothing, Nothing)

        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　処 理 概 要：スプレッドセルダブルクリックイベント
    '　引         数：sender, e
    '　戻      り 値：なし
    '-------------------------------------------------------------------------------
    Private Sub spd1_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        ' Double-click follows the same rule as the Select button, whose state SpdDataSetting and
        ' spd1_LeaveCell keep up to date.
        If btnSelect.Enabled Then
            Call SelectData()
        End If

    End Sub
    '-------------------------------------------------------------------------------
    '　処 理 概 要：スプレッドキーダウンイベント
    '　引         数：sender, e
    '　戻      り 値：なし
    '-------------------------------------------------------------------------------
    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        ' Enter selects the active row only when the button would allow it.
        If e.KeyCode = Keys.Enter AndAlso btnSelect.Enabled Then
            ' Marks the key as handled so the grid does not also act on Enter.
            e.Handled = True
            SelectData()
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '　処 理 概 要：スプレッドLeaveCell(ｷｰﾎﾞｰﾄﾞでの方向ｷｰﾎﾞﾀﾝ行移動時も発生)
    '　引         数：sender, e
    '　戻      り 値：なし
    '-------------------------------------------------------------------------------
    Private Sub spd1_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        ' Moves onto the last row, the total row, are cancelled, so the active cell stays on data
        ' rows.
        If e.NewRow = (spd1_Main.RowCount - 1) Then e.Cancel = True : Exit Sub
        ' When the caller does not allow selection the button is left as SpdDataSetting set it,
        ' which is disabled.
        If FK13.m_SansyoInfo.CanSelect = False Then
            Exit Sub
        End If
        If e.NewRow = (spd1_Main.RowCount - 1) Then
            btnSelect.Enabled = False
            Exit Sub
        End If
        ' Re-enables Select for the data row being entered.
        btnSelect.Enabled = FK13.m_SansyoInfo.CanSelect
    End Sub

#End Region '"イベント"

#Region "ボタン押下イベント"

    ''' <summary>
    ''' Copies the screen conditions into FK13.m_Joken, loads data into m_ds and redraws the grid;
    ''' every error surfaces through ErrMsg in the Finally block.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Constant kept for identification; the error text comes from the stack frame.
        Const C_FUNCNAME As String = "btnSearch_Click"
        Dim ErrMsg As String = ""

        Try

            ' Resets the condition first so nothing from a previous search survives in fields not
            ' set below.
            FK13.m_Joken.Initialize()

            With FK13.m_Joken
                .HIN_CD = txtHinCd.Text
                .SOUKO_CD = txtSoukoCd.Text
                .SUNPOU_1 = txtSunpou1.Value
                .SUNPOU_2 = txtSunpou2.Value
                .SUNPOU_3 = txtSunpou3.Value
                .SUNPOU_4 = txtSunpou4.Value
                ' The base date and all exclusion values and lists are copied unchanged from the
                ' caller's reference data into the condition that GetData reads.
                .KIJUN_YMD = FK13.m_SansyoInfo.KIJUN_YMD
                .JogaiDEN_BNR_CD = FK13.m_SansyoInfo.JogaiDEN_BNR_CD
                .JogaiDATA_NO = FK13.m_SansyoInfo.JogaiDATA_NO
                .JogaiHtuDATA_NO = FK13.m_SansyoInfo.JogaiHtuDATA_NO
                .JogaiSirDATA_NO = FK13.m_SansyoInfo.JogaiSirDATA_NO
                .JogaiJyuDATA_NO = FK13.m_SansyoInfo.JogaiJyuDATA_NO
                .JogaiUriDATA_NO = FK13.m_SansyoInfo.JogaiUriDATA_NO
                .lstJogaiJyuMeisai = FK13.m_SansyoInfo.lstJogaiJyuMeisai
                .lstJogaiHtuMeisai = FK13.m_SansyoInfo.lstJogaiHtuMeisai
                .lstJogaiSouHtuMeisai = FK13.m_SansyoInfo.lstJogaiSouHtuMeisai
                ' Down and Equal map to themselves; any other index, including -1 when nothing is
                ' selected, becomes Up.
                Select Case CType(cboUpDown.SelectedIndex, FK13.updownFl)
                    Case FK13.updownFl.Down
                        .UPDOWN_FL = FK13.updownFl.Down
                    Case FK13.updownFl.Equal
                        .UPDOWN_FL = FK13.updownFl.Equal
                    Case Else
                        .UPDOWN_FL = FK13.updownFl.Up
                End Select

            End With

            ' A fresh DataSet on every search, so old tables never mix with the new result.
            m_ds = New DataSet
            ' A negative result stops the search; the error text GetData put in ErrMsg is shown in
            ' Finally.
            If FK13.GetData(m_ds, ErrMsg) < 0 Then
                Exit Sub '~ End Try
            End If
            ' The return code is not checked; any failure shows only through ErrMsg.
            Call SpdDataSetting(ErrMsg)

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message + vbCrLf + vbCrLf + ST.GetMethod().ReflectedType.ToString() + vbCrLf + ST.GetMethod().Name
        Finally
            'カーソルを元に戻す
            Me.Enabled = True
            ' Enabled state and cursor are restored on every exit path, including an early Exit
            ' Sub.
            Me.Cursor = Cursors.Default
            If ErrMsg <> "" Then
                ' Shows any error text from GetData, SpdDataSetting or a caught exception.
                MessageBox.Show(ErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    '　処 理 概 要：選択ボタンClickイベント
    '　引         数：sender, e
    '　戻      り 値：なし
    '-------------------------------------------------------------------------------
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Same path as double-click and Enter; SelectData itself refuses the total row.
        Call SelectData()
    End Sub

    '-------------------------------------------------------------------------------
    '　処 理 概 要：キャンセルボタンClickイベント
    '　引         数：sender, e
    '　戻      り 値：なし
    '-------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without touching IsSelected, so the caller sees no selection.
        Me.Close()
    End Sub
#End Region '"ボタン押下イベント"

#Region "関数"
    '-------------------------------------------------------------------------------
    '　処 理 概 要：スプレッドセッティング
    '　引         数：PO_ErrMsg
    '　戻      り 値：0:正常  0以外:エラー
    '-------------------------------------------------------------------------------
    Private Function SpdDataSetting(ByRef PO_ErrMsg As String) As Integer
        ' Constant kept for identification; the error text is built from the stack frame.
        Const C_FUNCNAME As String = "SpdDataSetting"
        ' Never assigned, so the function returns the Integer default of 0; callers learn of
        ' problems through PO_ErrMsg.
        Dim RtnSts As Integer
        ' -1 means no data row was made active; it stays -1 when the result has no data rows.
        Dim intActiveRowIdx As Integer = -1
        ' Weight totals for the total row.
        Dim decJituZaiko, decHtuZan, decJyuZan, decYukoZaiko, decSouHtuZan As Decimal
        ' Count totals for the total row.
        Dim decRuiJituZaiko, decRuiHtuZan, decRuiJyuZan, decRuiYukoZaiko, decRuiSouHtuZan As Decimal
        ' One reused buffer; each row is reset with Initialize before it is filled.
        Dim wkZaikoInfo As typZaikoInfo = Nothing

        Try
            PO_ErrMsg = ""

            ' A new list per call, so rows from an earlier search are dropped.
            m_LstZaikoInfo = New List(Of typZaikoInfo)
            ' Clear on the newly created list has nothing to remove.
            m_LstZaikoInfo.Clear()

            '選択されている取引条件の数量単位により、見出しをセット
            With spd1_Main
                ' Quantity headers say weight or count to match the values chosen for each row
                ' below.
                If FK13.m_SansyoInfo.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur Then
                    .Columns(colIdx.JituZaiko).Label = "実在庫重量"
                    .Columns(colIdx.HtuZan).Label = "入荷予定重量"
                    .Columns(colIdx.JyuZan).Label = "出荷予定重量"
                    .Columns(colIdx.YukoZaiko).Label = "有効在庫重量"
                    .Columns(colIdx.SouHtuZan).Label = "総発注残重量"
                Else
                    .Columns(colIdx.JituZaiko).Label = "実在庫員数"
                    .Columns(colIdx.HtuZan).Label = "入荷予定員数"
                    .Columns(colIdx.JyuZan).Label = "出荷予定員数"
                    .Columns(colIdx.YukoZaiko).Label = "有効在庫員数"
                    .Columns(colIdx.SouHtuZan).Label = "総発注残員数"
                End If

                ' CType throws if the designer cell type of a column is not CurrencyCellType; the
                ' dimension columns always show two decimals.
                CType(.Columns(colIdx.Sunpou1).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.Sunpou2).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.Sunpou3).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.Sunpou4).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                ' Quantity columns use the digits chosen in MyInitialize.
                CType(.Columns(colIdx.JituZaiko).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                CType(.Columns(colIdx.HtuZan).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                CType(.Columns(colIdx.JyuZan).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                CType(.Columns(colIdx.YukoZaiko).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                CType(.Columns(colIdx.SouHtuZan).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                ' Drops all previous rows, including the old total row, before new ones are added.
                spd1_Main.RowCount = 0
            End With


            '[1]在庫情報、経過月数、日付をセット

            For I As Integer = 0 To m_ds.Tables(0).Rows.Count - 1

                ' The same table is read on every pass; Tables(0) must exist or an exception is
                ' caught below.
                Dim dtZaiko As DataTable = m_ds.Tables(0)

                With FK13.m_SansyoInfo
                    '累計数量
                    Dim decRuiSur As Decimal = dtZaiko.Rows(I)("RUI_SUR")
                    ' Weight on hand; the row above it reads the count on hand.
                    Dim decRuiJur As Decimal = dtZaiko.Rows(I)("RUI_JUR")
                    '移動数量
                    Dim decIdoSur As Decimal = dtZaiko.Rows(I)("MOTO_SUR")
                    ' Moved weight; this figure, not the on-hand figure, is the base for available
                    ' stock below.
                    Dim decIdoJur As Decimal = dtZaiko.Rows(I)("MOTO_JUR")
                    '発注残数量
                    Dim decHtuZanSur As Decimal = CDec(dtZaiko.Rows(I)("HTU_SUR")) - CDec(dtZaiko.Rows(I)("SIR_SUR"))
                    ' Incoming weight is the ordered weight minus the received weight.
                    Dim decHtuZanJur As Decimal = CDec(dtZaiko.Rows(I)("HTU_JUR")) - CDec(dtZaiko.Rows(I)("SIR_JUR"))
                    '発注残数量2
                    Dim decHtuZan2 As Decimal = CDec(dtZaiko.Rows(I)("HTU2_SUR")) - CDec(dtZaiko.Rows(I)("SIR2_SUR"))
                    ' Second remainder, used for the total-order-remainder column.
                    Dim decHtuZan2Jur As Decimal = CDec(dtZaiko.Rows(I)("HTU2_JUR")) - CDec(dtZaiko.Rows(I)("SIR2_JUR"))
                    '受注残数量
                    Dim decJyuZanSur As Decimal = CDec(dtZaiko.Rows(I)("JYU_SUR")) - CDec(dtZaiko.Rows(I)("URI_SUR"))
                    ' Open-order weight is the ordered weight minus the sold weight.
                    Dim decJyuZanJur As Decimal = CDec(dtZaiko.Rows(I)("JYU_JUR")) - CDec(dtZaiko.Rows(I)("URI_JUR"))
                    ' Working results for available stock and for the outgoing column, per unit.
                    Dim decWkYukoZaiko, decWkYukoZaikoJur, decWkJyuZan, decWkJyuZanJur As Decimal

                    ' Each database row is adjusted by every row in the caller's in-memory table
                    ' that has the same warehouse, item and four dimensions; codes are compared
                    ' after Trim and dimensions as Decimal.
                    If Not .dtMainSpdInfo Is Nothing Then
                        For ii As Integer = 0 To .dtMainSpdInfo.Rows.Count - 1
                            If CStr(dtZaiko.Rows(I)("SOUKO_CD")).Trim = CStr(.dtMainSpdInfo.Rows(ii)("SOUKO_CD")).Trim Then
                                If CStr(dtZaiko.Rows(I)("HIN_CD")).Trim = CStr(.dtMainSpdInfo.Rows(ii)("HIN_CD")).Trim Then
                                    If CDec(dtZaiko.Rows(I)("SUNPOU_1")) = CDec(.dtMainSpdInfo.Rows(ii)("SUNPOU_1")) Then
                                        If CDec(dtZaiko.Rows(I)("SUNPOU_2")) = CDec(.dtMainSpdInfo.Rows(ii)("SUNPOU_2")) Then
                                            If CDec(dtZaiko.Rows(I)("SUNPOU_3")) = CDec(.dtMainSpdInfo.Rows(ii)("SUNPOU_3")) Then
                                                If CDec(dtZaiko.Rows(I)("SUNPOU_4")) = CDec(.dtMainSpdInfo.Rows(ii)("SUNPOU_4")) Then

                                                    ' On hand drops by sold and rises by purchased
                                                    ' amounts. Example: RUI_SUR 10, SUM_URI_INSU 3 and
                                                    ' SUM_SIR_INSU 1 give 8.
                                                    decRuiSur = decRuiSur - CDec(.dtMainSpdInfo.Rows(ii)("SUM_URI_INSU")) + CDec(.dtMainSpdInfo.Rows(ii)("SUM_SIR_INSU"))
                                                    decRuiJur = decRuiJur - CDec(.dtMainSpdInfo.Rows(ii)("SUM_URI_JUR")) + CDec(.dtMainSpdInfo.Rows(ii)("SUM_SIR_JUR"))
                                                    ' The moved figure gets the same adjustment, so
                                                    ' available stock reflects the in-memory amounts
                                                    ' too.
                                                    decIdoSur = decIdoSur - CDec(.dtMainSpdInfo.Rows(ii)("SUM_URI_INSU")) + CDec(.dtMainSpdInfo.Rows(ii)("SUM_SIR_INSU"))
                                                    decIdoJur = decIdoJur - CDec(.dtMainSpdInfo.Rows(ii)("SUM_URI_JUR")) + CDec(.dtMainSpdInfo.Rows(ii)("SUM_SIR_JUR"))
                                                    ' Open orders grow by in-memory orders less what has
                                                    ' already been sold against them.
                                                    decJyuZanSur = decJyuZanSur + CDec(.dtMainSpdInfo.Rows(ii)("SUM_JYU_INSU")) - CDec(.dtMainSpdInfo.Rows(ii)("SUM_JYU_URI_INSU"))
                                                    decJyuZanJur = decJyuZanJur + CDec(.dtMainSpdInfo.Rows(ii)("SUM_JYU_JUR")) - CDec(.dtMainSpdInfo.Rows(ii)("SUM_JYU_URI_JUR"))
                                                    ' Incoming grows by in-memory orders less what has
                                                    ' already been received against them.
                                                    decHtuZanSur = decHtuZanSur + CDec(.dtMainSpdInfo.Rows(ii)("SUM_HTU_INSU")) - CDec(.dtMainSpdInfo.Rows(ii)("SUM_HTU_SIR_INSU"))
                                                    decHtuZanJur = decHtuZanJur + CDec(.dtMainSpdInfo.Rows(ii)("SUM_HTU_JUR")) - CDec(.dtMainSpdInfo.Rows(ii)("SUM_HTU_SIR_JUR"))
                                                    ' The second remainder takes its orders from
                                                    ' SUM_SOU_HTU but subtracts the same received column
                                                    ' as incoming does.
                                                    decHtuZan2 = decHtuZan2 + CDec(FK13.m_SansyoInfo.dtMainSpdInfo.Rows(ii)("SUM_SOU_HTU_INSU")) - CDec(FK13.m_SansyoInfo.dtMainSpdInfo.Rows(ii)("SUM_HTU_SIR_INSU"))
                                                    decHtuZan2Jur = decHtuZan2Jur + CDec(FK13.m_SansyoInfo.dtMainSpdInfo.Rows(ii)("SUM_SOU_HTU_JUR")) - CDec(FK13.m_SansyoInfo.dtMainSpdInfo.Rows(ii)("SUM_HTU_SIR_JUR"))
                                                    ' Marks the in-memory row as used; the second pass
                                                    ' below adds rows only for those still at 0. The
                                                    ' flag is written into the table held by
                                                    ' FK13.m_SansyoInfo.
                                                    .dtMainSpdInfo.Rows(ii)("CHECK_FL") = 1

                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' Example with incoming counted: moved 8 + incoming 3 − open orders 2 = 9;
                    ' without incoming: 8 − 2 = 6.
                    If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                        decWkYukoZaiko = decIdoSur + decHtuZanSur - decJyuZanSur
                        decWkYukoZaikoJur = decIdoJur + decHtuZanJur - decJyuZanJur
                    Else
                        decWkYukoZaiko = decIdoSur - decJyuZanSur
                        decWkYukoZaikoJur = decIdoJur - decJyuZanJur

                    End If

                    ' The outgoing column is derived back from available stock. Example: on hand 8
                    ' + incoming 3 − available 9 = 2, which equals the open orders only when on
                    ' hand equals moved; without incoming, 8 − 6 = 2.
                    If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                        decWkJyuZan = decRuiSur + decHtuZanSur - decWkYukoZaiko
                        decWkJyuZanJur = decRuiJur + decHtuZanJur - decWkYukoZaikoJur
                    Else
                        decWkJyuZan = decRuiSur - decWkYukoZaiko
                        decWkJyuZanJur = decRuiJur - decWkYukoZaikoJur
                    End If

                    '------------------------

                    '取引条件毎のリストに入れる在庫情報に項目セット
                    wkZaikoInfo.Initialize()
                    ' Fields come straight from the DataRow by implicit conversion; a DBNull in
                    ' any of these columns raises an exception that the Catch below reports.
                    wkZaikoInfo.SOUKO_CD = dtZaiko.Rows(I)("SOUKO_CD")
                    wkZaikoInfo.SOUKO_RM = dtZaiko.Rows(I)("SOUKO_RM")
                    wkZaikoInfo.SUNPOU_1 = dtZaiko.Rows(I)("SUNPOU_1")
                    wkZaikoInfo.SUNPOU_2 = dtZaiko.Rows(I)("SUNPOU_2")
                    wkZaikoInfo.SUNPOU_3 = dtZaiko.Rows(I)("SUNPOU_3")
                    wkZaikoInfo.SUNPOU_4 = dtZaiko.Rows(I)("SUNPOU_4")
                    ' Weight-managed items store the weight figures, all others the count figures,
                    ' so the grid and totals follow the same unit.
                    If FK13.m_SansyoInfo.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur Then
                        wkZaikoInfo.JITU_ZAIKO = decRuiJur  '1
                        wkZaikoInfo.HTU_ZAN = decHtuZanJur  '2
                        wkZaikoInfo.JYU_ZAN = decWkJyuZanJur  '3
                        wkZaikoInfo.YUKO_ZAIKO = decWkYukoZaikoJur '4
                        wkZaikoInfo.SOU_HTU_ZAN = decHtuZan2Jur '5
                    Else
                        wkZaikoInfo.JITU_ZAIKO = decRuiSur '1
                        wkZaikoInfo.HTU_ZAN = decHtuZanSur '2
                        wkZaikoInfo.JYU_ZAN = decWkJyuZan '3
                        wkZaikoInfo.YUKO_ZAIKO = decWkYukoZaiko '4
                        wkZaikoInfo.SOU_HTU_ZAN = decHtuZan2 '5
                    End If
                    wkZaikoInfo.JIGYOU_CD = dtZaiko.Rows(I)("JIGYOU_CD")
                    wkZaikoInfo.JIGYOU_RM = dtZaiko.Rows(I)("JIGYOU_RM")
                    ' Every row read from the database is marked selectable.
                    wkZaikoInfo.CANSELECT = True
                    m_LstZaikoInfo.Add(wkZaikoInfo)
                End With
            Next

            '指定された取引条件倉庫毎で、在庫ブレークされなかった場合、在庫情報に０をセット
            Dim dtMainSpdInfo As DataTable = FK13.m_SansyoInfo.dtMainSpdInfo
            ' If() turns a missing table into an upper bound of -1, so the loop runs zero times.
            For I As Integer = 0 To If(dtMainSpdInfo Is Nothing, -1, dtMainSpdInfo.Rows.Count - 1)

                ' Unmatched in-memory rows have no stock in the database yet and get their own
                ' grid row, but only if they pass the same conditions as the search.
                If CInt(dtMainSpdInfo.Rows(I)("CHECK_FL")) = 0 Then '0はスプレッドにまだ情報が表示されていないもの
                    ' Item code must match the searched code exactly after trimming.
                    If CStr(dtMainSpdInfo.Rows(I)("HIN_CD")).Trim <> FK13.m_Joken.HIN_CD.Trim Then Continue For
                    ' A blank warehouse condition accepts every warehouse.
                    If FK13.m_Joken.SOUKO_CD.Trim <> "" AndAlso CStr(dtMainSpdInfo.Rows(I)("SOUKO_CD")).Trim <> FK13.m_Joken.SOUKO_CD.Trim Then Continue For

                    ' Each of the first three dimensions must match unless its condition is 0.
                    If FK13.m_Joken.SUNPOU_1 = 0 _
                         OrElse FK13.m_Joken.SUNPOU_1 = CDec(dtMainSpdInfo.Rows(I)("SUNPOU_1")) Then
                        If FK13.m_Joken.SUNPOU_2 = 0 _
                            OrElse FK13.m_Joken.SUNPOU_2 = CDec(dtMainSpdInfo.Rows(I)("SUNPOU_2")) Then
                            If FK13.m_Joken.SUNPOU_3 = 0 _
                                OrElse FK13.m_Joken.SUNPOU_3 = CDec(dtMainSpdInfo.Rows(I)("SUNPOU_3")) Then
                                ' The fourth dimension is skipped when 0 and otherwise compared by
                                ' the direction chosen in the combo.
                                If FK13.m_Joken.SUNPOU_4 <> 0 Then
                                    Select Case FK13.m_Joken.UPDOWN_FL
                                        Case FK13.updownFl.Up
                                            ' Up keeps values at or above the condition. Example:
                                            ' condition 100 drops a row with 90 and keeps one with
                                            ' 120.
                                            If FK13.m_Joken.SUNPOU_4 > CDec(dtMainSpdInfo.Rows(I)("SUNPOU_4")) Then
                                                Continue For
                                            End If
                                        Case FK13.updownFl.Down
                                            ' Down keeps values at or below the condition.
                                            If FK13.m_Joken.SUNPOU_4 < CDec(dtMainSpdInfo.Rows(I)("SUNPOU_4")) Then
                                                Continue For
                                            End If
                                        Case Else
                                            ' Any other direction keeps exact matches only.
                                            If FK13.m_Joken.SUNPOU_4 <> CDec(dtMainSpdInfo.Rows(I)("SUNPOU_4")) Then
                                                Continue For
                                            End If
                                    End Select
                                End If

                                wkZaikoInfo.Initialize()
                                ' The warehouse name is taken from lblSoukoNm on the screen, not
                                ' from the row.
                                wkZaikoInfo.SOUKO_CD = CStr(dtMainSpdInfo.Rows(I)("SOUKO_CD")).Trim
                                wkZaikoInfo.SOUKO_RM = lblSoukoNm.Text
                                wkZaikoInfo.SUNPOU_1 = dtMainSpdInfo.Rows(I)("SUNPOU_1")
                                wkZaikoInfo.SUNPOU_2 = dtMainSpdInfo.Rows(I)("SUNPOU_2")
                                wkZaikoInfo.SUNPOU_3 = dtMainSpdInfo.Rows(I)("SUNPOU_3")
                                wkZaikoInfo.SUNPOU_4 = dtMainSpdInfo.Rows(I)("SUNPOU_4")
                                If FK13.m_SansyoInfo.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur Then
                                    ' With no database stock, weight on hand is purchased minus
                                    ' sold. Example: SUM_URI_JUR 2 and SUM_SIR_JUR 8 give 6.
                                    wkZaikoInfo.JITU_ZAIKO = (CDec(dtMainSpdInfo.Rows(I)("SUM_URI_JUR")) * -1) + CDec(dtMainSpdInfo.Rows(I)("SUM_SIR_JUR"))
                                    ' Incoming weight is the in-memory ordered weight minus the
                                    ' weight already received.
                                    wkZaikoInfo.HTU_ZAN = CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_JUR")) - CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_SIR_JUR"))
                                    ' Outgoing is the open orders, orders entered minus orders
                                    ' already sold, as for database rows. The available figure
                                    ' subtracts them. Example: SUM_JYU_JUR 3
                                    ' and SUM_JYU_URI_JUR 1 give 2.
                                    wkZaikoInfo.JYU_ZAN = CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_JUR")) - CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_URI_JUR"))
                                    If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                                        ' Example with incoming counted: on-hand 6 + incoming (5 -
                                        ' 2) - outgoing 2 = 7. Without incoming: 6 - 2 = 4.
                                        wkZaikoInfo.YUKO_ZAIKO = (CDec(dtMainSpdInfo.Rows(I)("SUM_URI_JUR")) * -1) + CDec(dtMainSpdInfo.Rows(I)("SUM_SIR_JUR")) + (CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_JUR")) - CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_SIR_JUR"))) + ((CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_JUR")) * -1) - (CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_URI_JUR")) * -1))
                                    Else
                                        wkZaikoInfo.YUKO_ZAIKO = (CDec(dtMainSpdInfo.Rows(I)("SUM_URI_JUR")) * -1) + CDec(dtMainSpdInfo.Rows(I)("SUM_SIR_JUR")) + ((CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_JUR")) * -1) - (CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_URI_JUR")) * -1))
                                    End If
                                    ' Total order remainder, with the same received weight
                                    ' subtracted as for incoming.
                                    wkZaikoInfo.SOU_HTU_ZAN = CDec(dtMainSpdInfo.Rows(I)("SUM_SOU_HTU_JUR")) - CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_SIR_JUR"))
                                Else
                                    ' Count branch: the same formulas as the weight branch, using
                                    ' the INSU columns.
                                    wkZaikoInfo.JITU_ZAIKO = (CDec(dtMainSpdInfo.Rows(I)("SUM_URI_INSU")) * -1) + CDec(dtMainSpdInfo.Rows(I)("SUM_SIR_INSU"))
                                    wkZaikoInfo.HTU_ZAN = CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_INSU")) - CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_SIR_INSU"))
                                    wkZaikoInfo.JYU_ZAN = CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_INSU")) - CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_URI_INSU"))
                                    If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                                        wkZaikoInfo.YUKO_ZAIKO = (CDec(dtMainSpdInfo.Rows(I)("SUM_URI_INSU")) * -1) + CDec(dtMainSpdInfo.Rows(I)("SUM_SIR_INSU")) + (CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_INSU")) - CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_SIR_INSU"))) + ((CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_INSU")) * -1) - (CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_URI_INSU")) * -1))
                                    Else
                                        wkZaikoInfo.YUKO_ZAIKO = (CDec(dtMainSpdInfo.Rows(I)("SUM_URI_INSU")) * -1) + CDec(dtMainSpdInfo.Rows(I)("SUM_SIR_INSU")) + ((CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_INSU")) * -1) - (CDec(dtMainSpdInfo.Rows(I)("SUM_JYU_URI_INSU")) * -1))
                                    End If
                                    ' Count version of the total order remainder.
                                    wkZaikoInfo.SOU_HTU_ZAN = CDec(dtMainSpdInfo.Rows(I)("SUM_SOU_HTU_INSU")) - CDec(dtMainSpdInfo.Rows(I)("SUM_HTU_SIR_INSU"))
                                End If

                                ' Business-unit code and name come from the screen controls, since
                                ' the in-memory row supplies neither.
                                wkZaikoInfo.JIGYOU_CD = txtJigyoCd.Text
                                wkZaikoInfo.JIGYOU_RM = lblJigyouRm.Text
                                ' Extra in-memory rows are selectable just like database rows.
                                wkZaikoInfo.CANSELECT = True
                                m_LstZaikoInfo.Add(wkZaikoInfo)

                            End If
                        End If
                    End If
                End If
            Next


            '取得数分Loop
            Dim LstWork1 As New List(Of typZaikoInfo)
            ' Receives the sorted rows; LstWork1 then takes a copy in the same order.
            Dim LstWork As New List(Of typZaikoInfo)

            ' Sorted only by the four dimensions; LINQ ordering keeps ties in list order, so
            ' database rows come before in-memory rows with equal dimensions.
            LstWork = (From SortLst In m_LstZaikoInfo Order By SortLst.SUNPOU_1, SortLst.SUNPOU_2, SortLst.SUNPOU_3, SortLst.SUNPOU_4).ToList

            LstWork1.Clear()
            ' Copies into LstWork1, which the later active-row check also reads.
            For Each Lst As typZaikoInfo In LstWork
                LstWork1.Add(Lst)
            Next

            ' Rows are appended in list order starting from an empty grid, so ii is both the list
            ' index and the grid row index.
            For ii As Integer = 0 To LstWork1.Count - 1

                'スプレッドの行追加
                spd1_Main.AddRows(spd1_Main.RowCount, 1)

                '背景色の設定(白)
                With spd1_Main.Cells(0, 0, spd1_Main.RowCount - 1, colIdx.JigyouRm)
                    ' Resets every row added so far to white on black, up to the last visible
                    ' column.
                    .BackColor = Color.White
                    .ForeColor = Color.Black
                End With
                ' The final argument False is passed on every cell write in this method.
                Call SpdComm.SetCellValue_String(spd1_Main, ii, colIdx.SoukoCd, LstWork1(ii).SOUKO_CD, False)
                Call SpdComm.SetCellValue_String(spd1_Main, ii, colIdx.SoukoRm, LstWork1(ii).SOUKO_RM, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, ii, colIdx.Sunpou1, LstWork1(ii).SUNPOU_1, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, ii, colIdx.Sunpou2, LstWork1(ii).SUNPOU_2, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, ii, colIdx.Sunpou3, LstWork1(ii).SUNPOU_3, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, ii, colIdx.Sunpou4, LstWork1(ii).SUNPOU_4, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, ii, colIdx.JituZaiko, LstWork1(ii).JITU_ZAIKO, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, ii, colIdx.HtuZan, LstWork1(ii).HTU_ZAN, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, ii, colIdx.JyuZan, LstWork1(ii).JYU_ZAN, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, ii, colIdx.YukoZaiko, LstWork1(ii).YUKO_ZAIKO, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, ii, colIdx.SouHtuZan, LstWork1(ii).SOU_HTU_ZAN, False)
                Call SpdComm.SetCellValue_String(spd1_Main, ii, colIdx.JigyouCd, LstWork1(ii).JIGYOU_CD, False)
                Call SpdComm.SetCellValue_String(spd1_Main, ii, colIdx.JigyouRm, LstWork1(ii).JIGYOU_RM, False)
                ' CInt(True) is -1, so selectable rows store -1 here.
                Call SpdComm.SetCellValue_Integer(spd1_Main, ii, colIdx.CanSelect, CInt(LstWork1(ii).CANSELECT), False)
                With LstWork1(ii)
                    ' The count totals and the weight totals both add the same per-row values, so
                    ' the total row gets the same sums whichever unit branch writes it.
                    decRuiJituZaiko += .JITU_ZAIKO
                    decJituZaiko += .JITU_ZAIKO
                    decRuiHtuZan += .HTU_ZAN
                    decHtuZan += .HTU_ZAN
                    decRuiJyuZan += .JYU_ZAN
                    decJyuZan += .JYU_ZAN
                    decRuiYukoZaiko += .YUKO_ZAIKO
                    decYukoZaiko += .YUKO_ZAIKO
                    decRuiSouHtuZan += .SOU_HTU_ZAN
                    decSouHtuZan += .SOU_HTU_ZAN
                End With
            Next

            '合計行作成
            spd1_Main.AddRows(spd1_Main.RowCount, 1)
            With spd1_Main '合計行だから一旦
                ' Clears the row-header text so the total row has no number.
                .RowHeader.Cells(.RowCount - 1, 0).Value = ""
            End With
            Call SpdComm.SetCellValue_String(spd1_Main, spd1_Main.RowCount - 1, colIdx.SoukoCd, "", False)
            ' The warehouse-name column carries the label for the total row.
            Call SpdComm.SetCellValue_String(spd1_Main, spd1_Main.RowCount - 1, colIdx.SoukoRm, "合計", False)
            If FK13.m_SansyoInfo.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur Then
                ' Weight totals; the matching count branch writes the same figures, as both were
                ' built from the same values.
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JituZaiko, decJituZaiko, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.HtuZan, decHtuZan, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JyuZan, decJyuZan, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.YukoZaiko, decYukoZaiko, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.SouHtuZan, decSouHtuZan, False)
            Else
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JituZaiko, decRuiJituZaiko, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.HtuZan, decRuiHtuZan, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JyuZan, decRuiJyuZan, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.YukoZaiko, decRuiYukoZaiko, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.SouHtuZan, decRuiSouHtuZan, False)
            End If
            Call SpdComm.SetCellValue_String(spd1_Main, spd1_Main.RowCount - 1, colIdx.JigyouRm, "", False)
            ' Hidden columns are blanked so SelectData would read nothing from the total row.
            Call SpdComm.SetCellValue_String(spd1_Main, spd1_Main.RowCount - 1, colIdx.JigyouCd, "", False)
            ' 0 marks the total row as not selectable.
            Call SpdComm.SetCellValue_Integer(spd1_Main, spd1_Main.RowCount - 1, colIdx.CanSelect, 0, False)

            '合計行背景色
            With spd1_Main
                With .Cells(.RowCount - 1, 0, .RowCount - 1, colIdx.JigyouRm)
                    ' Total row shown in label colours across all visible columns.
                    .BackColor = FK01.gcolorLabelBack
                    .ForeColor = FK01.gcolorLabelFore
                End With

                With .Cells(.RowCount - 1, colIdx.JituZaiko, .RowCount - 1, colIdx.SouHtuZan)
                    ' The quantity cells then get the total colours, replacing the label colours
                    ' just set.
                    .BackColor = FK01.gcolorGokeiBack
                    .ForeColor = FK01.gcolorGokeiFore
                End With

            End With

            '初期表示時にフォーカスを一行目へ設定
            If spd1_Main.RowCount >= 2 Then
                ' Reached only when there is at least one data row besides the total, so row 0 is
                ' a data row.
                intActiveRowIdx = 0
                spd1.Focus()
                ' Puts the cursor on the first data row right after a search.
                spd1_Main.SetActiveCell(intActiveRowIdx, 0)
            End If
            ' Disabled by default, for example when only the total row exists.
            btnSelect.Enabled = False
            ' Enabled only when the caller allows selection and the first row is selectable;
            ' AndAlso skips the list lookup when no row is active.
            If FK13.m_SansyoInfo.CanSelect AndAlso intActiveRowIdx >= 0 AndAlso LstWork1(intActiveRowIdx).CANSELECT Then
                btnSelect.Enabled = True
            End If

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            ' Errors leave the grid in whatever state had been reached.
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + ST.GetMethod().ReflectedType.ToString() + vbCrLf + ST.GetMethod().Name
        End Try

        ' Returns the value of RtnSts, which no statement in this function sets.
        Return RtnSts
    End Function
    '-------------------------------------------------------------------------------
    '　処 理 概 要：選択処理
    '　引         数：なし
    '　戻      り 値：なし
    '-------------------------------------------------------------------------------
    Private Sub SelectData()
        ' Constant kept for identification; the error text comes from the stack frame.
        Const C_FUNCNAME As String = "SelectData"
        Dim ErrMsg As String = ""

        Try
            ' Nothing to select on an empty grid or with no active row.
            If spd1_Main.RowCount = 0 OrElse spd1_Main.ActiveRowIndex < 0 Then
                Exit Sub '~ End Try
            End If

            ' The total row and screens where the caller disallows selection return without
            ' changing anything.
            If spd1_Main.ActiveRowIndex = (spd1_Main.RowCount - 1) OrElse FK13.m_SansyoInfo.CanSelect = False Then
                Exit Sub '~ End Try
            End If


            With FK13.m_SansyoInfo
                ' The caller checks this flag to know a row was chosen rather than the form being
                ' cancelled.
                .IsSelected = True
                With .SelData
                    ' Codes and names are read as displayed text, while the dimensions are read as
                    ' cell values.
                    .SOUKO_CD = spd1.ActiveSheet.Cells(spd1_Main.ActiveRowIndex, colIdx.SoukoCd).Text
                    .SOUKO_RM = spd1.ActiveSheet.Cells(spd1_Main.ActiveRowIndex, colIdx.SoukoRm).Text
                    ' These come from the hidden column 12 and from the last visible column.
                    .Souko_JIGYOU_CD = spd1.ActiveSheet.Cells(spd1_Main.ActiveRowIndex, colIdx.JigyouCd).Text
                    .Souko_JIGYOU_RM = spd1.ActiveSheet.Cells(spd1_Main.ActiveRowIndex, colIdx.JigyouRm).Text
                    .SUNPOU_1 = spd1.ActiveSheet.Cells(spd1_Main.ActiveRowIndex, colIdx.Sunpou1).Value
                    .SUNPOU_2 = spd1.ActiveSheet.Cells(spd1_Main.ActiveRowIndex, colIdx.Sunpou2).Value
                    .SUNPOU_3 = spd1.ActiveSheet.Cells(spd1_Main.ActiveRowIndex, colIdx.Sunpou3).Value
                    .SUNPOU_4 = spd1.ActiveSheet.Cells(spd1_Main.ActiveRowIndex, colIdx.Sunpou4).Value
                End With
            End With
            ' Closing here hands control back to the caller with SelData filled.
            Me.Close()

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            ' A failure leaves IsSelected as it was before this call.
            ErrMsg = ex.Message + vbCrLf + vbCrLf + ST.GetMethod().ReflectedType.ToString() + vbCrLf + ST.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '-------------------------------------------------------------------------------
    '　処 理 概 要：スプレッドセッティング(こっちは一行づつSpd_Mainに挿入してった最初のカタチ)
    '　引         数：PO_ErrMsg
    '　戻      り 値：0:正常  0以外:エラー
    '-------------------------------------------------------------------------------
    Private Function SpdDataSetting2(ByRef PO_ErrMsg As String) As Integer
        ' Constant kept for identification; the error text comes from the stack frame.
        Const C_FUNCNAME As String = "SpdDataSetting2"
        ' Not assigned anywhere, so it returns 0; problems are reported through PO_ErrMsg.
        Dim RtnSts As Integer
        ' Stays -1 throughout, so the active-cell and Select-button steps at the end never fire.
        Dim intActiveRowIdx As Integer = -1
        ' Weight totals for the total row.
        Dim decJituZaiko, decHtuZan, decJyuZan, decYukoZaiko, decSouHtuZan As Decimal
        ' Count totals for the total row.
        Dim decRuiJituZaiko, decRuiHtuZan, decRuiJyuZan, decRuiYukoZaiko, decRuiSouHtuZan As Decimal

        Try
            PO_ErrMsg = ""

            '選択されている取引条件の数量単位により、見出しをセット
            With spd1_Main
                ' Same header choice as SpdDataSetting, depending on the weight/count setting.
                If FK13.m_SansyoInfo.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur Then
                    .Columns(colIdx.JituZaiko).Label = "実在庫重量"
                    .Columns(colIdx.HtuZan).Label = "入荷予定重量"
                    .Columns(colIdx.JyuZan).Label = "出荷予定重量"
                    .Columns(colIdx.YukoZaiko).Label = "有効在庫重量"
                    .Columns(colIdx.SouHtuZan).Label = "総発注残重量"
                Else
                    .Columns(colIdx.JituZaiko).Label = "実在庫員数"
                    .Columns(colIdx.HtuZan).Label = "入荷予定員数"
                    .Columns(colIdx.JyuZan).Label = "出荷予定員数"
                    .Columns(colIdx.YukoZaiko).Label = "有効在庫員数"
                    .Columns(colIdx.SouHtuZan).Label = "総発注残員数"
                End If

                ' Same two-decimal dimension format and quantity digits as SpdDataSetting.
                CType(.Columns(colIdx.Sunpou1).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.Sunpou2).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.Sunpou3).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.Sunpou4).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.JituZaiko).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                CType(.Columns(colIdx.HtuZan).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                CType(.Columns(colIdx.JyuZan).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                CType(.Columns(colIdx.YukoZaiko).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                CType(.Columns(colIdx.SouHtuZan).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nZaikoSyosuKeta
                ' Rows are created up front: one per database row plus one for the total; there is
                ' no sorting and no in-memory rows.
                If m_ds.Tables(0).Rows.Count > 0 Then
                    .RowCount = m_ds.Tables(0).Rows.Count + 1
                    '背景色の設定(白)
                    With spd1_Main.Cells(0, 0, .RowCount - 1, colIdx.JigyouRm)
                        ' Only this branch recolours the data rows white.
                        .BackColor = Color.White
                        .ForeColor = Color.Black
                    End With
                Else
                    ' With no data the grid holds only the total row.
                    .RowCount = 1
                End If
            End With

            '[1]在庫情報、経過月数、日付をセット
            For I As Integer = 0 To m_ds.Tables(0).Rows.Count - 1

                ' Tables(0) of m_ds is read on every pass.
                Dim dtZaiko As DataTable = m_ds.Tables(0)

                With FK13.m_SansyoInfo

                    '累計数量
                    Dim decRuiSur As Decimal = dtZaiko.Rows(I)("RUI_SUR")
                    ' Weight on hand; the row above it reads the count on hand.
                    Dim decRuiJur As Decimal = dtZaiko.Rows(I)("RUI_JUR")
                    '移動数量
                    Dim decIdoSur As Decimal = dtZaiko.Rows(I)("MOTO_SUR")
                    ' Moved weight, the base for available stock below.
                    Dim decIdoJur As Decimal = dtZaiko.Rows(I)("MOTO_JUR")
                    '発注残数量
                    Dim decHtuZanSur As Decimal = CDec(dtZaiko.Rows(I)("HTU_SUR")) - CDec(dtZaiko.Rows(I)("SIR_SUR"))
                    ' Incoming weight is ordered minus received.
                    Dim decHtuZanJur As Decimal = CDec(dtZaiko.Rows(I)("HTU_JUR")) - CDec(dtZaiko.Rows(I)("SIR_JUR"))
                    '発注残数量2
                    Dim decHtuZan2 As Decimal = CDec(dtZaiko.Rows(I)("HTU2_SUR")) - CDec(dtZaiko.Rows(I)("SIR2_SUR"))
                    ' Second remainder for the total-order-remainder column.
                    Dim decHtuZan2Jur As Decimal = CDec(dtZaiko.Rows(I)("HTU2_JUR")) - CDec(dtZaiko.Rows(I)("SIR2_JUR"))
                    '受注残数量
                    Dim decJyuZanSur As Decimal = CDec(dtZaiko.Rows(I)("JYU_SUR")) - CDec(dtZaiko.Rows(I)("URI_SUR"))
                    ' Open-order weight is ordered minus sold.
                    Dim decJyuZanJur As Decimal = CDec(dtZaiko.Rows(I)("JYU_JUR")) - CDec(dtZaiko.Rows(I)("URI_JUR"))
                    ' Working results for available stock and the outgoing column.
                    Dim decWkYukoZaiko, decWkYukoZaikoJur, decWkJyuZan, decWkJyuZanJur As Decimal

                    ' Same matching and adjustment as SpdDataSetting, but CHECK_FL is not written.
                    If Not .dtMainSpdInfo Is Nothing Then
                        For ii As Integer = 0 To .dtMainSpdInfo.Rows.Count - 1
                            If CStr(dtZaiko.Rows(I)("SOUKO_CD")).Trim = CStr(.dtMainSpdInfo.Rows(ii)("SOUKO_CD")).Trim Then
                                If CStr(dtZaiko.Rows(I)("HIN_CD")).Trim = CStr(.dtMainSpdInfo.Rows(ii)("HIN_CD")).Trim Then
                                    If CDec(dtZaiko.Rows(I)("SUNPOU_1")) = CDec(.dtMainSpdInfo.Rows(ii)("SUNPOU_1")) Then
                                        If CDec(dtZaiko.Rows(I)("SUNPOU_2")) = CDec(.dtMainSpdInfo.Rows(ii)("SUNPOU_2")) Then
                                            If CDec(dtZaiko.Rows(I)("SUNPOU_3")) = CDec(.dtMainSpdInfo.Rows(ii)("SUNPOU_3")) Then
                                                If CDec(dtZaiko.Rows(I)("SUNPOU_4")) = CDec(.dtMainSpdInfo.Rows(ii)("SUNPOU_4")) Then

                                                    ' On hand less sold plus purchased from the
                                                    ' in-memory row.
                                                    decRuiSur = decRuiSur - CDec(.dtMainSpdInfo.Rows(ii)("SUM_URI_INSU")) + CDec(.dtMainSpdInfo.Rows(ii)("SUM_SIR_INSU"))
                                                    decRuiJur = decRuiJur - CDec(.dtMainSpdInfo.Rows(ii)("SUM_URI_JUR")) + CDec(.dtMainSpdInfo.Rows(ii)("SUM_SIR_JUR"))
                                                    decIdoSur = decIdoSur - CDec(.dtMainSpdInfo.Rows(ii)("SUM_URI_INSU")) + CDec(.dtMainSpdInfo.Rows(ii)("SUM_SIR_INSU"))
                                                    decIdoJur = decIdoJur - CDec(.dtMainSpdInfo.Rows(ii)("SUM_URI_JUR")) + CDec(.dtMainSpdInfo.Rows(ii)("SUM_SIR_JUR"))
                                                    ' Open orders and incoming each grow by their
                                                    ' in-memory amounts.
                                                    decJyuZanSur = decJyuZanSur + CDec(.dtMainSpdInfo.Rows(ii)("SUM_JYU_INSU")) - CDec(.dtMainSpdInfo.Rows(ii)("SUM_JYU_URI_INSU"))
                                                    decJyuZanJur = decJyuZanJur + CDec(.dtMainSpdInfo.Rows(ii)("SUM_JYU_JUR")) - CDec(.dtMainSpdInfo.Rows(ii)("SUM_JYU_URI_JUR"))
                                                    decHtuZanSur = decHtuZanSur + CDec(.dtMainSpdInfo.Rows(ii)("SUM_HTU_INSU")) - CDec(.dtMainSpdInfo.Rows(ii)("SUM_HTU_SIR_INSU"))
                                                    decHtuZanJur = decHtuZanJur + CDec(.dtMainSpdInfo.Rows(ii)("SUM_HTU_JUR")) - CDec(.dtMainSpdInfo.Rows(ii)("SUM_HTU_SIR_JUR"))
                                                    ' Second remainder uses SUM_SOU_HTU less the same
                                                    ' received column.
                                                    decHtuZan2 = decHtuZan2 + CDec(FK13.m_SansyoInfo.dtMainSpdInfo.Rows(ii)("SUM_SOU_HTU_INSU")) - CDec(FK13.m_SansyoInfo.dtMainSpdInfo.Rows(ii)("SUM_HTU_SIR_INSU"))
                                                    decHtuZan2Jur = decHtuZan2Jur + CDec(FK13.m_SansyoInfo.dtMainSpdInfo.Rows(ii)("SUM_SOU_HTU_JUR")) - CDec(FK13.m_SansyoInfo.dtMainSpdInfo.Rows(ii)("SUM_HTU_SIR_JUR"))

                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' Same available-stock formula as SpdDataSetting, chosen by the same global
                    ' setting.
                    If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                        decWkYukoZaiko = decIdoSur + decHtuZanSur - decJyuZanSur
                        decWkYukoZaikoJur = decIdoJur + decHtuZanJur - decJyuZanJur
                    Else
                        decWkYukoZaiko = decIdoSur - decJyuZanSur
                        decWkYukoZaikoJur = decIdoJur - decJyuZanJur

                    End If

                    ' Outgoing is derived back from on hand, incoming and available stock.
                    If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                        decWkJyuZan = decRuiSur + decHtuZanSur - decWkYukoZaiko
                        decWkJyuZanJur = decRuiJur + decHtuZanJur - decWkYukoZaikoJur
                    Else
                        decWkJyuZan = decRuiSur - decWkYukoZaiko
                        decWkJyuZanJur = decRuiJur - decWkYukoZaikoJur
                    End If

                    ' Each database row is written straight to grid row I.
                    Call SpdComm.SetCellValue_String(spd1_Main, I, colIdx.SoukoCd, dtZaiko.Rows(I)("SOUKO_CD"), False)
                    Call SpdComm.SetCellValue_String(spd1_Main, I, colIdx.SoukoRm, dtZaiko.Rows(I)("SOUKO_RM"), False)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.Sunpou1, dtZaiko.Rows(I)("SUNPOU_1"), False)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.Sunpou2, dtZaiko.Rows(I)("SUNPOU_2"), False)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.Sunpou3, dtZaiko.Rows(I)("SUNPOU_3"), False)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.Sunpou4, dtZaiko.Rows(I)("SUNPOU_4"), False)
                    ' Weight or count figures chosen by the item's quantity setting.
                    If FK13.m_SansyoInfo.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur Then
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.JituZaiko, decRuiJur, False) '1
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.HtuZan, decHtuZanJur, False) '2
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.JyuZan, decWkJyuZanJur, False) '3
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.YukoZaiko, decWkYukoZaikoJur, False) '4
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.SouHtuZan, decHtuZan2Jur, False) '5
                    Else
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.JituZaiko, decRuiSur, False) '1
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.HtuZan, decHtuZanSur, False) '2
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.JyuZan, decWkJyuZan, False) '3
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.YukoZaiko, decWkYukoZaiko, False) '4
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, I, colIdx.SouHtuZan, decHtuZan2, False) '5
                    End If
                    ' Business-unit code and name come from the database row here.
                    Call SpdComm.SetCellValue_String(spd1_Main, I, colIdx.JigyouCd, dtZaiko.Rows(I)("JIGYOU_CD"), False)
                    Call SpdComm.SetCellValue_String(spd1_Main, I, colIdx.JigyouRm, dtZaiko.Rows(I)("JIGYOU_RM"), False)
                    ' Writes -1 into the CanSelect column of the last row, which the total-row
                    ' step below sets to 0.
                    Call SpdComm.SetCellValue_Integer(spd1_Main, spd1_Main.RowCount - 1, colIdx.CanSelect, -1, False)
                    ' Count and weight sums are kept separately here, each from its own unit.
                    decRuiJituZaiko += decRuiSur
                    decJituZaiko += decRuiJur
                    decRuiHtuZan += decHtuZanSur
                    decHtuZan += decHtuZanJur
                    decRuiJyuZan += decWkJyuZan
                    decJyuZan += decWkJyuZanJur
                    decRuiYukoZaiko += decWkYukoZaiko
                    decYukoZaiko += decWkYukoZaikoJur
                    decRuiSouHtuZan += decHtuZan2
                    decSouHtuZan += decHtuZan2Jur

                End With

            Next

            '合計行作成
            With spd1_Main
                ' Clears the row header of the total row.
                .RowHeader.Cells(.RowCount - 1, 0).Value = "" '合計行だから一旦
            End With
            Call SpdComm.SetCellValue_String(spd1_Main, spd1_Main.RowCount - 1, colIdx.SoukoCd, "", False)
            ' The warehouse-name column carries the total label.
            Call SpdComm.SetCellValue_String(spd1_Main, spd1_Main.RowCount - 1, colIdx.SoukoRm, "合計", False)
            If FK13.m_SansyoInfo.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur Then
                ' Weight totals are written for weight-managed items, count totals otherwise.
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JituZaiko, decJituZaiko, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.HtuZan, decHtuZan, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JyuZan, decJyuZan, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.YukoZaiko, decYukoZaiko, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.SouHtuZan, decSouHtuZan, False)
            Else
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JituZaiko, decRuiJituZaiko, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.HtuZan, decRuiHtuZan, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JyuZan, decRuiJyuZan, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.YukoZaiko, decRuiYukoZaiko, False)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.SouHtuZan, decRuiSouHtuZan, False)
            End If
            Call SpdComm.SetCellValue_String(spd1_Main, spd1_Main.RowCount - 1, colIdx.JigyouRm, "", False)
            Call SpdComm.SetCellValue_String(spd1_Main, spd1_Main.RowCount - 1, colIdx.JigyouCd, "", False)
            ' 0 marks the total row as not selectable.
            Call SpdComm.SetCellValue_Integer(spd1_Main, spd1_Main.RowCount - 1, colIdx.CanSelect, 0, False)

            '合計行背景色
            With spd1_Main
                With .Cells(.RowCount - 1, 0, .RowCount - 1, colIdx.JigyouRm)
                    ' Label colours across the visible total row, then total colours on the
                    ' quantity cells.
                    .BackColor = FK01.gcolorLabelBack
                    .ForeColor = FK01.gcolorLabelFore
                End With

                With .Cells(.RowCount - 1, colIdx.JituZaiko, .RowCount - 1, colIdx.SouHtuZan)
                    .BackColor = FK01.gcolorGokeiBack
                    .ForeColor = FK01.gcolorGokeiFore
                End With

            End With

            '初期表示時にフォーカスを一行目へ設定
            If intActiveRowIdx >= 0 Then
                ' Runs only if a row index was set, which this function never does.
                spd1_Main.SetActiveCell(intActiveRowIdx, 0)
            End If
            ' The button stays disabled, since the active index remains -1.
            btnSelect.Enabled = False
            With FK13.m_SansyoInfo
                ' AndAlso stops before Meisai is read while the index is -1.
                If .CanSelect AndAlso intActiveRowIdx >= 0 AndAlso .Meisai(intActiveRowIdx).CanSelect Then
                    btnSelect.Enabled = True
                End If
            End With

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            ' Errors are passed back through PO_ErrMsg.
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + ST.GetMethod().ReflectedType.ToString() + vbCrLf + ST.GetMethod().Name
        End Try

        ' Returns RtnSts, which holds 0 because no statement here assigns it.
        Return RtnSts
    End Function

#End Region '"関数"
End Class
