''' <summary>
''' Lot selection dialog: it searches lot stock using conditions passed in through
''' FK13Lot.m_SansyoInfo, corrects the quantities with the pending changes in dtMainSpdInfo, filters
''' and sorts the result, and shows one grid row per lot plus a totals row. The constructor sets up
''' the grid and controls and runs a first search, so the list is filled before the form is shown. A
''' search rebuilds m_LotLst and SpdDataSetting renders it, so grid row i always shows m_LotLst(i),
''' and LeaveCell and SelectData rely on that. Choosing a row copies that lot into
''' FK13Lot.m_SansyoInfo.SelLot, sets IsSelected and closes the form.
''' </summary>
Public Class FRM_FK13_LOT
    '**********************************************************
    '定数定義
    '**********************************************************
    Private Const C_GAMEN_NAME As String = "ロット別在庫一覧"

    '**********************************************************
    '列挙体定義
    '**********************************************************
    Private Enum colIdx As Integer
        ''' <summary>
        ''' Grid column indexes in display order: columns 0 to 16 are shown, and everything from
        ''' Count_Dsp on is hidden. Count_All is 23 and is used as the total column count.
        ''' </summary>
        SOUKO_RM = 0
        HIN_CD
        HIN_RM
        LOT_NO
        LOT_RENBAN
        SUNPOU_1
        SUNPOU_2
        SUNPOU_3
        SUNPOU_4
        JituZaikoSur
        JituZaikoJur
        KIKAKU
        BIKOU
        MILL_NO
        LOT_IN_YMD
        GenTanka_Sur
        GenTanka_Jur
        ''' <summary>
        ''' Count_Dsp (17) is the first hidden column. CanSelect, LOT_SUNPOU_2, LOT_INSU and LOT_JUR
        ''' are written to the grid but never displayed.
        ''' </summary>
        Count_Dsp
        CanSelect
        LOT_SUNPOU_2
        LOT_INSU
        LOT_JUR
        Dummy
        Count_All
    End Enum

    ''' <summary>
    ''' The values follow the order of the cboUpDown items added in MyInitialize (0, 1, 2).
    ''' btnSearch_Click maps the selected index onto FK13Lot.updownFl, and any index it does not
    ''' recognise is treated as Up.
    ''' </summary>
    Public Enum updownFl As Integer
        Up = 0
        Down
        Equal
    End Enum

    '**********************************************************
    '変数定義
    '**********************************************************
    Private m_nSurZaikoSyosuKeta As Integer = 0
    ''' <summary>
    ''' Decimal places for the grid. MyInitialize reads them from FK01, and SpdDataSetting applies
    ''' them to the currency columns on every render.
    ''' </summary>
    Private m_nJurZaikoSyosuKeta As Integer = 0
    Private m_nGentankaSyosuKeta As Integer = 0

    Private m_ds As DataSet
    ''' <summary>
    ''' Lots currently in the grid. The list index equals the grid row index, and the trailing
    ''' totals row has no entry. Each search replaces it.
    ''' </summary>
    Private m_LotLst As New List(Of FK13Lot.gtypFK13LotMeisai)

    '**********************************************************
    '
    'イベント
    '
    '**********************************************************

    '**********************************************************
    '機能：New
    '
    '引数：なし
    '
    '戻値：なし
    '
    '機能説明：
    '
    '備考：
    '**********************************************************
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '初期処理
        Dim strErrmsg As String = ""
        ' MyInitialize turns its own exceptions into strErrmsg. This Catch only handles errors
        ' raised outside it.
        Try
            MyInitialize(strErrmsg)
        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrmsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & _
                                vbCrLf & objStackTrace.GetFrame(0).GetMethod().Name
        Finally
            ' A non-empty message means initialization failed. It is shown, and DialogResult is
            ' set to Abort so the caller can tell the form did not start correctly.
            If strErrmsg <> "" Then
                Call MessageBox.Show(strErrmsg, C_GAMEN_NAME, _
                                     MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    '**********************************************************
    '機能：初期処理
    '
    '引数：PO_ErrMsg IN/OUT エラー時メッセージ
    '
    '戻値：0:正常終了 0以外:異常終了
    '
    '機能説明：
    '
    '備考：
    '**********************************************************
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "MyInitialize"

        ' Stays at -255 unless every step through the initial search completes. An early Exit Try
        ' keeps the failure value.
        Dim retValue As Integer = -255
        Try

            PO_ErrMsg = ""

            '----------------------------------------------------
            'スプレッド関連
            '----------------------------------------------------
            '行タイトルを１本化
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            'フォーカス
            SetFocusIndicator(spd1)

            'スプレッドのキー制御
            ChangeInputmap(spd1)

            ' Fixed layout: no resizing, row selection mode, and no columns generated from a data
            ' source. All cells are written by hand in SpdDataSetting.
            With spd1_Main

                'ドラッグアンドドロップ禁止
                .Columns(-1).Resizable = False

                .RowHeader.Columns(-1).Resizable = False

                '行高さ
                .Rows.Default.Height = 20

                '行固定
                .Rows(-1).Resizable = False

                'ヘッダー行高さ固定
                .ColumnHeader.Rows(-1).Resizable = False

                '列選択
                spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Columns
                '（行）選択モード
                .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode

                'オートカラム生成無し
                .AutoGenerateColumns = False
                '列毎セルタイプ自動適用
                .DataAutoCellTypes = False
                '列幅自動設定無し
                .DataAutoSizeColumns = False

                ' Creates all 23 columns defined by colIdx, including the hidden ones that carry
                ' per-row values.
                .ColumnCount = colIdx.Count_All

                ' Hides the range from Count_Dsp to the last column, so only columns 0 to 16 are
                ' visible.
                .Columns(colIdx.Count_Dsp, colIdx.Count_All - 1).Visible = False

                'データソースクリア
                .DataSource = Nothing

                '固定行設定
                .FrozenTrailingRowCount = 1

                ' Starts empty. The frozen trailing row set just above keeps the totals row that
                ' SpdDataSetting appends pinned at the bottom.
                .RowCount = 0

            End With
            ' Cached here because SpdDataSetting reapplies these digit counts on every search.
            m_nJurZaikoSyosuKeta = FK01.gKetaJUR_SYOSU_DISP
            m_nSurZaikoSyosuKeta = FK01.gKetaSUR_SYOSU_DISP
            m_nGentankaSyosuKeta = FK01.gKetaTANKA_SYOSU_DISP

            ' The items are added in the order Up, Down, Equal, so SelectedIndex can be compared
            ' directly with updownFl.
            With cboUpDown
                .Items.Clear()
                .AddList("以上", 0)
                .AddList("以下", 0)
                .AddList("一致", 0)
                .SelectedIndex = 0
            End With

            ' Copies the caller's starting conditions into the search controls, so the first
            ' search uses what the caller passed.
            With FK13Lot.m_SansyoInfo

                txtLotNo_Aimai.Text = .LOT_NO_Aimai

                txtHinCd.Text = .HIN_CD
                lblHinNm1.Text = .HIN_NM1
                lblHinNm2.Text = .HIN_NM2

                txtSoukoCd.Text = .SOUKO_CD
                lblSoukoRm.Text = .SOUKO_RM

                txtSunpou1.Value = .SUNPOU_1
                txtSunpou2.Value = .SUNPOU_2
                txtSunpou3.Value = .SUNPOU_3
                txtSunpou4.Value = .SUNPOU_4

                '再検索
                txtKousyuCd.Text = ""
                ' The two extra conditions and their name labels always start empty, whatever the
                ' caller passed.
                lblKousyuNm.Text = ""
                txtKeijouCd.Text = ""
                lblKeijouNm.Text = ""


                '寸法操作可否状態設定
                txtSunpou1.ReadOnly = .bSunpouLocked
                ' When the caller locks the values, SUNPOU_1 to SUNPOU_3 become read-only.
                ' txtSunpou4 stays editable, but the comparison combo below is fixed.
                txtSunpou2.ReadOnly = .bSunpouLocked
                txtSunpou3.ReadOnly = .bSunpouLocked

                '長さ比較区分
                If .bSunpouLocked = True Then
                    ' With locked values the comparison is forced to Equal, so the search keeps
                    ' only exact SUNPOU_4 matches.
                    cboUpDown.SelectedIndex = updownFl.Equal
                Else
                    cboUpDown.SelectedIndex = updownFl.Up
                End If

                cboUpDown.ReadOnly = .bSunpouLocked


            End With

            ' Under program ID D41 the zero-stock checkbox starts checked, which changes the stock
            ' rules applied in btnSearch_Click.
            If gstrPgID = "D41" Then
                chkJurZanDisp.Checked = True
            Else
                chkJurZanDisp.Checked = False
            End If

            ' Locked search keys stay visible but disabled, so the user cannot search another item
            ' or warehouse.
            If FK13Lot.m_SansyoInfo.bSearchHinLocked = True Then
                txtHinCd.Enabled = False
            End If

            If FK13Lot.m_SansyoInfo.bSearchSoukoLocked = True Then
                txtSoukoCd.Enabled = False
            End If

            'ショートカットキー設定
            If SetShortcutsAll(PO_ErrMsg) <> 0 Then
                ' A shortcut setup failure stops initialization before the search, and retValue
                ' stays -255.
                Exit Try
            End If

            ' When gunyUSE_SUNPOU_3 is 0, the third value is hidden both as an input and as a grid
            ' column.
            If gunyUSE_SUNPOU_3 = 0 Then
                lblSunpou3_Title.Visible = False
                txtSunpou3.Visible = False
                spd1_Main.Columns(colIdx.SUNPOU_3).Visible = False
            End If

            '初期検索
            btnSearch_Click(Nothing, Nothing)

            'フォーカス設定
            Me.ActiveControl = Me.txtLotNo_Aimai


            ' Focus was moved to the grid by SpdDataSetting during the search, so the
            ' ActiveControl assignment just above sends it back to the lot number box before
            ' success is reported.
            retValue = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & _
                                vbCrLf & objStackTrace.GetFrame(0).GetMethod().Name

        Finally

        End Try
        ' Callers treat 0 as success. PO_ErrMsg carries the reason for any other value.
        Return retValue
    End Function

#Region "ショートカットキー設定"

    ''' <summary>
    ''' SetShortcutsAll
    ''' ショートカットキーの設定を行います
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "SetShortcutsAll"

        Dim retValue As Integer = -255

        'ショートカットキーのリストを作成
        Dim listShortcut As New List(Of String)

        Try

            'エラーメッセージの初期化
            PO_ErrMsg = ""

            'リストの初期化
            listShortcut.Clear()

            'ショートカットキーを設定
            CtlDef.SetShortcuts(Me, GcShortcut1, listShortcut.ToArray, True)

            retValue = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & _
                                vbCrLf & objStackTrace.GetFrame(0).GetMethod().Name
        Finally

        End Try

        Return retValue

    End Function

#End Region

    Private Sub FRM_FK13_LOT_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Centers the dialog both horizontally and vertically once it loads.
        Call COM09_LocateForm(Me, Com09_PosH.Center, Com09_PosV.Center)
    End Sub

    Private Sub FRM_FK13_LOT_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Escape closes the form only while Cancel is enabled. F1 reruns the search with the
        ' current control values.
        Select Case e.KeyCode
            Case Keys.Escape
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If
            Case Keys.F1
                btnSearch_Click(Nothing, Nothing)
        End Select

    End Sub

    ''' <summary>
    ''' Double-click goes through the same gate as the Select button, so rows the caller cannot pick
    ''' do nothing.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(sender As System.Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        If btnSelect.Enabled Then
            SelectData()
        End If
    End Sub

    Private Sub spd1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        ' Enter is marked handled so the grid does not also move to the next row before SelectData
        ' reads the active row.
        If e.KeyCode = Keys.Enter AndAlso btnSelect.Enabled Then
            e.Handled = True
            SelectData()
        End If
    End Sub

    Private Sub spd1_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        ' The last row is the totals row. Moving onto it is cancelled so it can never become the
        ' active row.
        If e.NewRow = spd1_Main.RowCount - 1 Then
            e.Cancel = True
            Return
        End If

        ' btnSelect ends up enabled only when the caller allows selection and the target lot's own
        ' CanSelect is true. For example, rows appended from dtMainSpdInfo have CanSelect False,
        ' so landing on one disables the button.
        With FK13Lot.m_SansyoInfo
            If .CanSelect Then
                If e.NewRow = spd1_Main.RowCount - 1 Then
                    btnSelect.Enabled = False
                Else
                    btnSelect.Enabled = .CanSelect
                End If

                btnSelect.Enabled = False
                If .CanSelect Then
                    If e.NewRow >= 0 Then
                        ' e.NewRow can index m_LotLst directly because grid rows and list entries
                        ' share indexes, and the totals row was already rejected above.
                        If m_LotLst(e.NewRow).CanSelect Then
                            btnSelect.Enabled = True
                        End If
                    End If
                End If

            End If
        End With

    End Sub

    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click
        SelectData()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Renders PI_List into the grid, adds a totals row, restores the caller's preselected lot and
    ''' sets btnSelect. It fills PO_ErrMsg on an exception.
    ''' </summary>
    Private Function SpdDataSetting(PI_List As List(Of FK13Lot.gtypFK13LotMeisai), ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "SpdDataSetting"

        Dim nRowIN As Integer = -1
        Dim nInSur As Decimal
        Dim nInJur As Decimal

        Try
            Dim nRowNo As Integer

            PO_ErrMsg = ""

            With spd1_Main
                ' The KIKAKU column header comes from gstrKIKAKU_TITLE, so it is reapplied on each
                ' render.
                .Columns(colIdx.KIKAKU).Label = gstrKIKAKU_TITLE

                ' The CType casts expect these columns to already carry CurrencyCellType. Any
                ' other cell type would throw here.
                CType(.Columns(colIdx.JituZaikoSur).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nSurZaikoSyosuKeta
                CType(.Columns(colIdx.JituZaikoJur).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nJurZaikoSyosuKeta

                CType(.Columns(colIdx.GenTanka_Sur).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nGentankaSyosuKeta
                CType(.Columns(colIdx.GenTanka_Jur).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = m_nGentankaSyosuKeta

                ' Clears the previous result. Rows are appended one at a time below, so nRowNo
                ' tracks the row being filled.
                .RowCount = 0

                nRowNo = 0
                Dim rowLot As FK13Lot.gtypFK13LotMeisai

                For i As Integer = 0 To PI_List.Count - 1

                    rowLot = PI_List(i)

                    ' Rows with LOT_RENBAN 0 are skipped. btnSearch_Click has already removed them
                    ' from m_LotLst, which keeps row and list indexes equal.
                    If rowLot.LOT_RENBAN = 0 Then
                        Continue For
                    End If

                    spd1_Main.AddRows(spd1_Main.RowCount, 1)

                    SetCellValue_String(spd1_Main, nRowNo, colIdx.SOUKO_RM, rowLot.SOUKO_RM, False)
                    SetCellValue_String(spd1_Main, nRowNo, colIdx.HIN_CD, rowLot.HIN_CD, False)
                    SetCellValue_String(spd1_Main, nRowNo, colIdx.HIN_RM, rowLot.HIN_RM, False)
                    SetCellValue_String(spd1_Main, nRowNo, colIdx.LOT_NO, rowLot.LOT_NO, False)

                    SetCellValue_String(spd1_Main, nRowNo, colIdx.LOT_RENBAN, rowLot.LOT_RENBAN, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.SUNPOU_1, rowLot.SUNPOU_1, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.SUNPOU_2, rowLot.SUNPOU_2, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.SUNPOU_3, rowLot.SUNPOU_3, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.SUNPOU_4, rowLot.SUNPOU_4, False)

                    SetCellValue_String(spd1_Main, nRowNo, colIdx.KIKAKU, rowLot.KIKAKU, False)
                    SetCellValue_String(spd1_Main, nRowNo, colIdx.BIKOU, rowLot.BIKOU, False)
                    SetCellValue_String(spd1_Main, nRowNo, colIdx.MILL_NO, rowLot.MILL_NO, False)
                    SetCellValue_Date(spd1_Main, nRowNo, colIdx.LOT_IN_YMD, rowLot.LOT_IN_YMD, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.GenTanka_Sur, rowLot.LOT_SUR_GENTANKA, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.GenTanka_Jur, rowLot.LOT_JUR_GENTANKA, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.JituZaikoSur, rowLot.JituSur, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.JituZaikoJur, rowLot.JituJur, False)

                    SetCellValue_Boolean(spd1_Main, nRowNo, colIdx.CanSelect, rowLot.CanSelect, False)

                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.LOT_SUNPOU_2, rowLot.LOT_SUNPOU_2, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.LOT_INSU, rowLot.LOT_INSU, False)
                    SetCellValue_Decimal(spd1_Main, nRowNo, colIdx.LOT_JUR, rowLot.LOT_JUR, False)

                    ' Running totals for the totals row. For example, two lots with JituSur 5 and
                    ' 7 give 12.
                    nInSur += rowLot.JituSur
                    nInJur += rowLot.JituJur

                    nRowNo += 1
                    rowLot = Nothing

                Next

                '合計行
                With spd1_Main
                    ' The totals row is appended after all lot rows and gets a blank row header
                    ' instead of a row number.
                    spd1_Main.AddRows(spd1_Main.RowCount, 1)
                    .RowHeader.Cells(.RowCount - 1, 0).Value = ""
                End With

                ' The label goes in the SUNPOU_2 cell, and the quantity totals go under their own
                ' columns.
                SetCellValue_String(spd1_Main, spd1_Main.RowCount - 1, colIdx.SUNPOU_2, "合  計", False)
                SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JituZaikoSur, nInSur, False)
                SetCellValue_Decimal(spd1_Main, spd1_Main.RowCount - 1, colIdx.JituZaikoJur, nInJur, False)

                '集計色指定（スクロールバーより右側を塗りつぶし）
                With spd1_Main
                    '色設定
                    With .Cells(.RowCount - 1, 0, .RowCount - 1, colIdx.GenTanka_Jur)
                        ' First paints the whole row up to GenTanka_Jur in the gray-area color,
                        ' with fore color equal to back color so empty cells look blank. The next
                        ' two blocks then override parts of it, so this order matters.
                        .ForeColor = spd1_Main.GrayAreaBackColor
                        .BackColor = spd1_Main.GrayAreaBackColor

                    End With

                    ' The label color range covers the SUNPOU_2 cell, which keeps the totals
                    ' caption readable.
                    With .Cells(.RowCount - 1, colIdx.SOUKO_RM, .RowCount - 1, colIdx.SUNPOU_4)
                        .BackColor = gcolorLabelBack
                        .ForeColor = gcolorLabelFore
                    End With

                    ' Totals colors for the two stock quantity cells only.
                    With .Cells(.RowCount - 1, colIdx.JituZaikoSur, .RowCount - 1, colIdx.JituZaikoJur)
                        .BackColor = gcolorGokeiBack
                        .ForeColor = gcolorGokeiFore
                    End With
                End With

            End With

            With FK13Lot.m_SansyoInfo
                '選択行に戻す
                If PI_List.Count > 0 Then
                    ' Looks up the caller's InitSel_LOT_RENBAN in the list. nRowNo is reused as
                    ' the loop index, and its value from the row loop is no longer needed.
                    If .InitSel_LOT_RENBAN <> 0 Then
                        For nRowNo = 0 To PI_List.Count - 1
                            If PI_List(nRowNo).LOT_RENBAN = .InitSel_LOT_RENBAN Then
                                nRowIN = nRowNo
                                Exit For
                            End If
                        Next
                    End If

                    'また取得できなかったら最上位行をしておく
                    If nRowIN = -1 Then
                        ' No match, or no preselection given, falls back to the first lot row. An
                        ' empty list leaves nRowIN at -1.
                        nRowIN = 0
                    End If
                End If
            End With

            ' Only a real lot row gets the active cell on LOT_NO. With no lots, the grid has just
            ' the totals row and no cell is activated.
            If nRowIN >= 0 Then
                Me.ActiveControl = spd1
                spd1_Main.SetActiveCell(nRowIN, colIdx.LOT_NO)
            End If


            ' Same rule as LeaveCell: the caller must allow selection and the activated lot must
            ' be selectable itself.
            btnSelect.Enabled = False
            If FK13Lot.m_SansyoInfo.CanSelect Then
                If nRowIN >= 0 Then
                    If PI_List(nRowIN).CanSelect Then
                        btnSelect.Enabled = True
                    End If
                End If
            End If

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & _
                                vbCrLf & objStackTrace.GetFrame(0).GetMethod().Name
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Copies the active lot into FK13Lot.m_SansyoInfo.SelLot and closes. Callers check
    ''' btnSelect.Enabled first, and that is how a row's own CanSelect is applied.
    ''' </summary>
    Private Sub SelectData()
        Dim strErrMsg As String = ""

        Try

            With spd1_Main
                ' Returns without doing anything when there is no row, no active row, or the
                ' active row is the totals row.
                If .RowCount = 0 Then
                    Exit Try
                End If

                If .ActiveRowIndex < 0 Then
                    Exit Try
                End If

                If .ActiveRowIndex = .RowCount - 1 Then
                    Exit Try
                End If
            End With

            ' The caller's CanSelect flag is checked again, so no lot can be handed back while the
            ' caller disallows selection.
            If FK13Lot.m_SansyoInfo.CanSelect = False Then
                Exit Try
            End If

            Dim Lot As FK13Lot.gtypFK13LotMeisai
            Lot = New FK13Lot.gtypFK13LotMeisai

            ' The active row index maps directly into m_LotLst.
            Lot = m_LotLst(spd1_Main.ActiveRowIndex)

            With FK13Lot.m_SansyoInfo
                ' IsSelected tells the caller that SelLot holds a choice and the dialog was not
                ' just cancelled.
                .IsSelected = True
                .SelLot.HIN_CD = Lot.HIN_CD
                .SelLot.SOUKO_CD = Lot.SOUKO_CD
                .SelLot.SOUKO_RM = Lot.SOUKO_RM
                .SelLot.SUNPOU_1 = Lot.SUNPOU_1
                .SelLot.SUNPOU_2 = Lot.SUNPOU_2
                .SelLot.SUNPOU_3 = Lot.SUNPOU_3
                .SelLot.SUNPOU_4 = Lot.SUNPOU_4
                ' LOT_NO is trimmed on the way out. All other fields are copied unchanged.
                .SelLot.LOT_NO = Trim(Lot.LOT_NO)
                .SelLot.LOT_RENBAN = Lot.LOT_RENBAN
                .SelLot.KIKAKU = Lot.KIKAKU
                .SelLot.BIKOU = Lot.BIKOU
                .SelLot.MILL_NO = Lot.MILL_NO
                .SelLot.LOT_IN_YMD = Lot.LOT_IN_YMD
                .SelLot.LOT_SUR_GENTANKA = Lot.LOT_SUR_GENTANKA
                .SelLot.LOT_JUR_GENTANKA = Lot.LOT_JUR_GENTANKA
                .SelLot.LOT_SUNPOU_2 = Lot.LOT_SUNPOU_2
                .SelLot.LOT_INSU = Lot.LOT_INSU
                .SelLot.LOT_JUR = Lot.LOT_JUR
            End With
            ' Closing right after the copy leaves the result only in FK13Lot.m_SansyoInfo.
            Me.Close()

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & _
                                vbCrLf & objStackTrace.GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_GAMEN_NAME, _
                                     MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds FK13Lot.m_Joken from the controls and the caller's info, then fetches lots with
    ''' GetAllLotZaiko. It applies pending changes, appends unsaved lots, filters and sorts,
    ''' rebuilds m_LotLst, and renders it.
    ''' </summary>
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click

        Dim strErrmsg As String = ""
        Dim DataLst As New List(Of FK13Lot.gtypFK13LotMeisai)
        Dim SortedLst As New List(Of FK13Lot.gtypFK13LotMeisai)
        Dim record As FK13Lot.gtypFK13LotMeisai
        record = New FK13Lot.gtypFK13LotMeisai

        Try

            ' Resets all conditions first, so fields not set below (such as SUR_KANRI_KBN) keep
            ' the values Initialize gives them.
            FK13Lot.m_Joken.Initialize()

            With FK13Lot.m_Joken
                .LOT_NO_Aimai = Me.txtLotNo_Aimai.Text
                .HIN_CD = txtHinCd.Text
                .SOUKO_CD = txtSoukoCd.Text
                .KOUSYU_CD = txtKousyuCd.Text
                .KEIJOU_CD = txtKeijouCd.Text
                .SUNPOU_1 = txtSunpou1.Value
                .SUNPOU_2 = txtSunpou2.Value
                .SUNPOU_3 = txtSunpou3.Value
                .SUNPOU_4 = txtSunpou4.Value
                ' dtMainSpdInfo is the caller's table of pending lines. It is used below to
                ' correct stock and to add lots not yet saved.
                .dtMainSpdInfo = FK13Lot.m_SansyoInfo.dtMainSpdInfo
                ' Translates this form's combo index into FK13Lot.updownFl, defaulting to Up.
                Select Case cboUpDown.SelectedIndex
                    Case updownFl.Down
                        .UPDOWN_FL = FK13Lot.updownFl.Down
                    Case updownFl.Equal
                        .UPDOWN_FL = FK13Lot.updownFl.Equal
                    Case Else
                        .UPDOWN_FL = FK13Lot.updownFl.Up
                End Select

                ' Values used by the date and row rules further down, taken from the caller and
                ' not from this form.
                .DENKU_CD = FK13Lot.m_SansyoInfo.DENKU_CD
                .DEN_YMD = FK13Lot.m_SansyoInfo.DEN_YMD
                .LOT_RENBAN = FK13Lot.m_SansyoInfo.LOT_RENBAN
                .KeyDownF3 = FK13Lot.m_SansyoInfo.KeyDownF3
                .SearchLotNo = FK13Lot.m_SansyoInfo.SearchLotNo
                .JogaiDenBnrCd = FK13Lot.m_SansyoInfo.JogaiDenBnrCd
                .JogaiDataNo = FK13Lot.m_SansyoInfo.JogaiDataNo
            End With


            ' A negative result ends the search. strErrmsg from GetAllLotZaiko is then shown in
            ' Finally, and the grid keeps its previous contents.
            If GetAllLotZaiko(FK13Lot.m_Joken.SOUKO_CD, FK13Lot.m_Joken.HIN_CD, DataLst, strErrmsg, FK13Lot.m_Joken.SUNPOU_1, FK13Lot.m_Joken.SUNPOU_2, FK13Lot.m_Joken.SUNPOU_3, FK13Lot.m_Joken.SUNPOU_4, FK13Lot.m_Joken.SearchLotNo, FK13Lot.m_Joken.LOT_NO_Aimai, FK13Lot.m_Joken.KOUSYU_CD, FK13Lot.m_Joken.KEIJOU_CD, FK13Lot.m_Joken.JogaiDenBnrCd, FK13Lot.m_Joken.JogaiDataNo) < 0 Then
                Exit Try
            End If

            ' Every fetched lot starts selectable. Reading into record, changing it and writing it
            ' back keeps the change in the list even if the element type is a value type.
            For i As Integer = 0 To DataLst.Count - 1
                record = DataLst(i)
                record.CanSelect = True
                DataLst(i) = record

                ' A pending line matches a lot on the searched warehouse and item codes plus all
                ' four SUNPOU values and LOT_RENBAN. Every matching line is applied to the same
                ' lot.
                For j As Integer = 0 To FK13Lot.m_Joken.dtMainSpdInfo.Rows.Count - 1
                    If FK13Lot.m_Joken.SOUKO_CD = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SOUKO_CD"), String).Trim AndAlso _
                            FK13Lot.m_Joken.HIN_CD = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("HIN_CD"), String).Trim AndAlso _
                            DataLst(i).SUNPOU_1 = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUNPOU_1"), Decimal) AndAlso _
                            DataLst(i).SUNPOU_2 = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUNPOU_2"), Decimal) AndAlso _
                            DataLst(i).SUNPOU_3 = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUNPOU_3"), Decimal) AndAlso _
                            DataLst(i).SUNPOU_4 = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUNPOU_4"), Decimal) AndAlso _
                            DataLst(i).LOT_RENBAN = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("LOT_RENBAN"), Integer) Then

                        ' Swaps old pending amounts for new ones. For example, JituSur 10 with
                        ' SUM_Old_INSU 3 and SUM_New_INSU 5 becomes 10 - 3 + 5 = 12.
                        record.JituSur -= CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUM_Old_INSU"), Decimal)
                        record.JituJur -= CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUM_Old_JUR"), Decimal)
                        record.JituSur += CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUM_New_INSU"), Decimal)
                        record.JituJur += CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUM_New_JUR"), Decimal)
                        DataLst(i) = record

                    End If
                Next
            Next
            '新規追加データ内
            For j As Integer = 0 To FK13Lot.m_Joken.dtMainSpdInfo.Rows.Count - 1
                'updateを押せない状態
                If CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("NEW_LOT_RENBAN"), Decimal) < 0 Then
                    ' Pending lines with a negative NEW_LOT_RENBAN become extra rows. record is
                    ' reused, so Initialize clears what the previous iteration left in it.
                    record.Initialize()


                    record.LOT_NO = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("LOT_NO"), String)
                    record.LOT_RENBAN = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("LOT_RENBAN"), Integer)
                    record.SUNPOU_1 = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUNPOU_1"), Decimal)
                    record.SUNPOU_2 = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUNPOU_2"), Decimal)
                    record.SUNPOU_3 = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUNPOU_3"), Decimal)
                    record.SUNPOU_4 = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUNPOU_4"), Decimal)
                    record.KIKAKU = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("KIKAKU"), String)
                    record.BIKOU = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("BIKOU"), String)
                    record.MILL_NO = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("MILL_NO"), String)
                    record.LOT_IN_YMD = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("LOT_IN_YMD"), String)
                    record.LOT_SUR_GENTANKA = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("LOT_SUR_GENTANKA"), Decimal)
                    record.LOT_JUR_GENTANKA = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("LOT_JUR_GENTANKA"), Decimal)
                    record.JituSur = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUM_New_INSU"), Decimal)
                    record.JituJur = CType(FK13Lot.m_Joken.dtMainSpdInfo.Rows(j)("SUM_New_JUR"), Decimal)
                    ' Lots that exist only as pending lines can be shown but never chosen.
                    record.CanSelect = False

                    '寸法検索
                    '寸法が入力されていない場合は入力せず行う。
                    If (FK13Lot.m_Joken.SUNPOU_1 = 0) OrElse record.SUNPOU_1 = FK13Lot.m_Joken.SUNPOU_1 Then
                        ' Each SUNPOU condition of 0 means no condition. Otherwise the value must
                        ' match exactly. This filter applies only to the appended pending rows.
                        If (FK13Lot.m_Joken.SUNPOU_2 = 0) OrElse record.SUNPOU_2 = FK13Lot.m_Joken.SUNPOU_2 Then
                            If (FK13Lot.m_Joken.SUNPOU_3 = 0) OrElse record.SUNPOU_3 = FK13Lot.m_Joken.SUNPOU_3 Then
                                If (FK13Lot.m_Joken.SUNPOU_4 <> 0) Then
                                    ' The SUNPOU_4 comparison with condition 100: Up skips 90 and
                                    ' keeps 120, Down skips 120, Equal keeps only 100.
                                    Select Case FK13Lot.m_Joken.UPDOWN_FL
                                        Case FK13Lot.updownFl.Equal
                                            If record.SUNPOU_4 <> FK13Lot.m_Joken.SUNPOU_4 Then
                                                '等しくなければ表示しない
                                                Continue For
                                            End If
                                        Case FK13Lot.updownFl.Down
                                            '大きい場合表示しない
                                            If record.SUNPOU_4 > FK13Lot.m_Joken.SUNPOU_4 Then
                                                Continue For
                                            End If
                                        Case Else
                                            If record.SUNPOU_4 < FK13Lot.m_Joken.SUNPOU_4 Then
                                                Continue For
                                            End If
                                    End Select
                                End If
                                ' Appending at the end does not disturb the indexes of rows
                                ' already corrected above.
                                DataLst.Add(record)

                            End If
                        End If
                    End If

                End If

            Next

            ' Walks backwards so RemoveAt(i) does not shift rows that are still to be checked.
            ' Each Continue For below keeps the row and skips the remaining rules.
            For i As Integer = DataLst.Count - 1 To 0 Step -1
                ' Without the checkbox and outside F3 mode, a lot with positive JituSur under
                ' KanriSur is kept with no date check.
                If chkJurZanDisp.Checked = False And _
                    FK13Lot.m_Joken.KeyDownF3 = False And _
                    (FK13Lot.m_Joken.SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur AndAlso
                    DataLst(i).JituSur > 0) Then
                    Continue For
                End If

                ' Under KanriJur, a lot with positive JituJur is kept regardless of mode or
                ' checkbox.
                If FK13Lot.m_Joken.SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriJur AndAlso
                    DataLst(i).JituJur > 0 Then
                    Continue For
                End If

                '零在庫
                If chkJurZanDisp.Checked = True And _
                    FK13Lot.m_Joken.KeyDownF3 = False And _
                    Not (DataLst(i).JituSur = 0 And DataLst(i).JituJur = 0) Then
                    ' With the checkbox on and outside F3 mode, any lot with nonzero stock is
                    ' kept. Only lots with both quantities 0 go on to the checks below.
                    Continue For
                End If

                '新規追加行
                If DataLst(i).LOT_RENBAN <> 0 Then
                    ' The lot named by the caller's LOT_RENBAN is always kept. The same is true
                    ' for rows with LOT_RENBAN 0, which are dropped later anyway.
                    If FK13Lot.m_Joken.LOT_RENBAN = 0 OrElse DataLst(i).LOT_RENBAN <> FK13Lot.m_Joken.LOT_RENBAN Then
                        '伝票検索以外は下限がある
                        If FK13Lot.m_Joken.KeyDownF3 = True Then
                            ' In F3 mode the lower bound is DEN_YMD minus gunyNISSU_LOT_DISP days,
                            ' formatted as yyyyMMdd. Text comparison of that format orders the
                            ' same way as the dates do.
                            Dim dt As DateTime = DateTime.Parse(Com06_DayFmt(FK13Lot.m_Joken.DEN_YMD))
                            Dim strA_MinDate As String = ""

                            dt = dt.AddDays(gunyNISSU_LOT_DISP * -1)
                            strA_MinDate = dt.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

                            ' The lot is removed if it entered before the bound, has positive
                            ' JituSur under KanriSur, or has positive JituJur when SUR_KANRI_KBN
                            ' is 2.
                            If DataLst(i).LOT_IN_YMD < strA_MinDate Or
                                    (FK13Lot.m_Joken.SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur AndAlso
                                     DataLst(i).JituSur > 0) Or
                                    (FK13Lot.m_Joken.SUR_KANRI_KBN = CType(2, FKDef.genmSurKanriKbn) AndAlso
                                     DataLst(i).JituJur > 0) Then
                                'ロット日付が取得範囲外の場合
                                DataLst.RemoveAt(i)
                            End If
                        Else
                            '発注または産管 (521,511)
                            If FK13Lot.m_Joken.DENKU_CD = "511" Or FK13Lot.m_Joken.DENKU_CD = "521" Then
                                ' For slip kinds 511 and 521 only the date bound applies. For
                                ' example, with gunyNISSU_LOT_DISP 30, lots entered more than 30
                                ' days before DEN_YMD are removed.
                                Dim dt As DateTime = DateTime.Parse(Com06_DayFmt(FK13Lot.m_Joken.DEN_YMD))
                                Dim strA_MinDate As String = ""

                                dt = dt.AddDays(gunyNISSU_LOT_DISP * -1)
                                strA_MinDate = dt.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

                                If DataLst(i).LOT_IN_YMD < strA_MinDate Then
                                    'ロット日付が取得範囲外の場合
                                    DataLst.RemoveAt(i)
                                End If
                            Else
                                ' For every other slip kind outside F3 mode, a lot that reaches
                                ' this point is removed.
                                DataLst.RemoveAt(i)
                            End If
                        End If
                    End If
                End If
            Next

            ' Sorts by SUNPOU_1 to SUNPOU_4, then LOT_RENBAN. Lots with equal keys keep their list
            ' order.
            SortedLst = (From SortLst In DataLst
                        Order By SortLst.SUNPOU_1, SortLst.SUNPOU_2, SortLst.SUNPOU_3, SortLst.SUNPOU_4, SortLst.LOT_RENBAN).ToList

            m_LotLst = New List(Of FK13Lot.gtypFK13LotMeisai)
            m_LotLst.Clear()

            '新規追加
            For Each Lot As FK13Lot.gtypFK13LotMeisai In SortedLst
                ' Dropping LOT_RENBAN 0 here makes m_LotLst line up one-to-one with the rows
                ' SpdDataSetting draws.
                If Lot.LOT_RENBAN <> 0 Then
                    m_LotLst.Add(Lot)
                End If
            Next

            ' SpdDataSetting's error text goes into strErrmsg, so it is shown by the Finally block
            ' below.
            SpdDataSetting(m_LotLst, strErrmsg)


        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrmsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & _
                                vbCrLf & objStackTrace.GetFrame(0).GetMethod().Name
        Finally
            'フォーム使用可能	
            Me.Enabled = True
            'カーソルを元に戻す	
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' Any message from the fetch, the render or an exception is shown once here, after the
            ' form is re-enabled and the cursor reset.
            If strErrmsg <> "" Then
                Call MessageBox.Show(strErrmsg, "生産入力", _
                                     MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
