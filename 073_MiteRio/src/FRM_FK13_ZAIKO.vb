' Shows stock rows for one item and, when allowed, passes the row the user picks back to the
' caller. The shared record m_ZaikoInfo moves state in both directions. The constructor fills the
' input boxes from it. Each search writes the boxes back into it before CalcZaiko fills
' m_ListZaikoInfo, and SpdDataSetting then draws that list into the grid. A selection overwrites
' the record's warehouse and dimensions with the chosen row and sets IsSelected. The constructor
' must run SetSpdDefine before the first search, because the search paints rows with named styles
' that SetSpdDefine registers.
Option Strict On

Public Class FRM_FK13_ZAIKO

#Region "定数宣言"
    ''' <summary>
    ''' Grid column positions, in display order. SoukoCd is 9, so Count_Dsp (10) is the total column
    ''' count and becomes the sheet's ColumnCount.
    ''' </summary>
    Private Enum enmCol
        SoukoRm
        Sunpou_1
        Sunpou_2
        Sunpou_3
        Sunpou_4
        Jitu_Insu
        Yuko_Insu
        Jitu_Jur
        Yuko_Jur
        SoukoCd

        Count_Dsp
    End Enum

    ''スタイル名
    Private Const C_STYLENAME_CHK As String = "styChk"
    ''' <summary>
    ''' Each style name is registered once in SetSpdDefine and then looked up by name for every row
    ''' in SpdDataSetting, so the two places must use the same string.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
#End Region

#Region "変数宣言"
    ''' <summary>
    ''' Holds the list passed to the constructor, or a new empty list when none is given. It is
    ''' handed unchanged to CalcZaiko on every search.
    ''' </summary>
    Private m_ListMeisaiinpInfo As List(Of typZaikoCalcInfo)        '// 明細情報
    ''' <summary>
    ''' Filled by CalcZaiko during btnSearch_Click and read only by SpdDataSetting to build the grid
    ''' rows.
    ''' </summary>
    Private m_ListZaikoInfo As List(Of typZaikoCalcInfo)            '// 在庫情報
    Private m_curRow As Integer
    Private m_curCol As Integer
    Private m_curEditor As Control
#End Region

    ''' <summary>
    ''' Order matters: boxes are loaded from m_ZaikoInfo, the grid is defined, and only then is the
    ''' search run. If SetSpdDefine fails, the constructor returns before searching, and
    ''' SetSpdDefine has already shown its own message.
    ''' </summary>
    Public Sub New(Optional ByVal PI_ListMeisaiinpInfo As List(Of typZaikoCalcInfo) = Nothing)

        ' この呼び出しはデザイナで必須です。
        InitializeComponent()

        Dim ErrMsg As String = ""

        Try
            m_curEditor = Nothing

            ' ショートカットキー操作用
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            m_ListMeisaiinpInfo = New List(Of typZaikoCalcInfo)     '// 明細情報

            '// 引数を取得
            If PI_ListMeisaiinpInfo Is Nothing = False Then
                ' Only the list reference is stored, so this form and the caller share one list
                ' object.
                m_ListMeisaiinpInfo = PI_ListMeisaiinpInfo
            End If

            With m_ZaikoInfo
                '//--------------------------------------------------------------
                '// 画面入力項目
                '//--------------------------------------------------------------
                txtHinCd.Text = .HIN_CD
                txtSunpou1.Value = .SUNPOU_1
                txtSunpou2.Value = .SUNPOU_2
                txtSunpou3.Value = .SUNPOU_3
                txtSunpou4.Value = .SUNPOU_4             '// 長さ
                '//--------------------------------------------------------------
                '// 倉庫情報
                '//--------------------------------------------------------------
                lblSoukoCd.Text = .Soukoinfo.SOUKO_CD
                lblSoukoRm.Text = .Soukoinfo.SOUKO_RM
            End With

            '//--------------------------------------------------------------
            '// 寸法３の利用有無
            '//--------------------------------------------------------------
            If gunyUSE_SUNPOU_3 = 0 Then
                ' The third dimension is hidden only on screen. Its box value is still copied into
                ' m_ZaikoInfo on every search.
                lblSunpou3_Title.Visible = False
                txtSunpou3.Visible = False
            End If

            '//--------------------------------------------------------------
            '// 一覧定義
            '//--------------------------------------------------------------
            If SetSpdDefine() <> 0 Then
                Return
            End If

            spdZaiko.Dock = DockStyle.Fill

            If m_ZaikoInfo.CanSelect = False Then
                ' The same flag is checked again inside btnSelect_Click, so F5 cannot select when
                ' the button is disabled.
                btnSelect.Enabled = False
            End If

            '//--------------------------------------------------------------
            '// データ検索
            '//--------------------------------------------------------------
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Abort tells the caller the form failed to start. The search below is skipped
                ' because the exception left the Try block.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' スプレッドの初期設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer
        Dim ErrMsg As String = ""
        ' Starts at the failure value -255 and becomes 0 only after every step succeeds, so any
        ' early Return reports failure.
        Dim RetValue As Integer = -255

        Try
            '//--------------------------------------------------------------
            '// スプレッド共通部分の設定
            '//--------------------------------------------------------------
            spdZaiko.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never

            'フォーカスインジケータを表示しない
            SpdComm.SetFocusIndicator(spdZaiko)
            SpdComm.ChangeInputmap(spdZaiko)

            With spdZaiko_Main
                '// 操作・表示関連
                .Columns(-1).Resizable = False
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20.0F    '// スプレッドのデフォルト行の高さ設定
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                spdZaiko.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows
                .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode

                '// データ関連
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False

                ' The column count is set here so that the SoukoCd column exists before it is
                ' hidden. It is set again, to the same value, in the list definition below.
                .ColumnCount = 10
                .Columns(enmCol.SoukoCd).Visible = False

                .DataSource = Nothing

                .RowCount = 0
            End With

            '//--------------------------------------------------------------
            '// スタイルの登録
            '//--------------------------------------------------------------
            '// チェックボックス
            If SpdComm.AddNamedStyle_CheckBox(spdZaiko, C_STYLENAME_CHK, ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Returning from inside Try still runs Finally, so any ErrMsg filled by the style
                ' helper is shown before the caller sees -255.
                Return RetValue
            End If

            '// テキスト
            If SpdComm.AddNamedStyle_Text(spdZaiko, C_STYLENAME_TEXT, ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Return RetValue
            End If

            '// 員数
            If SpdComm.AddNamedStyle_Currency(spdZaiko, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Return RetValue
            End If

            '// 重量
            If SpdComm.AddNamedStyle_Currency(spdZaiko, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, 0, 9999999, True, ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Return RetValue
            End If
            '// 寸法
            If SpdComm.AddNamedStyle_Currency(spdZaiko, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Return RetValue
            End If
            '//--------------------------------------------------------------
            '// 一覧定義
            '//--------------------------------------------------------------
            With spdZaiko.ActiveSheet
                .Columns(enmCol.SoukoCd).Visible = False
                .ColumnCount = enmCol.Count_Dsp
                .RowCount = 0

                '// 寸法３の利用有無
                If gunyUSE_SUNPOU_3 = 0 Then
                    ' This hides the grid column for the third dimension under the same setting
                    ' that hides its input box in the constructor.
                    .Columns(enmCol.Sunpou_3).Visible = False
                End If
            End With

            '//--------------------------------------------------------------
            '// 戻り値設定
            '//--------------------------------------------------------------
            RetValue = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return RetValue

    End Function

    ''' <summary>
    ''' ボタンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <param name="PI_OutRangeDisp">範囲外の数値の場合、最大・最小のいずれかをセットする時、True</param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs, Optional ByVal PI_OutRangeDisp As Boolean = False) Handles btnSearch.Click
        ' PI_OutRangeDisp is not read in this method.
        Dim ErrMsg As String = ""

        Try
            '//--------------------------------------------------------------
            '// 画面入力項目
            '//--------------------------------------------------------------
            With m_ZaikoInfo
                '// 商品コード
                .HIN_CD = Trim(txtHinCd.Text)
                ' 寸法１
                .SUNPOU_1 = txtSunpou1.Value.Value
                ' 寸法２
                .SUNPOU_2 = txtSunpou2.Value.Value
                ' 寸法３
                .SUNPOU_3 = txtSunpou3.Value.Value
                ' 長さ
                .SUNPOU_4 = txtSunpou4.Value.Value

                '// 倉庫情報
                .Soukoinfo.SOUKO_CD = Trim(lblSoukoCd.Text)
                .Soukoinfo.SOUKO_RM = Trim(lblSoukoRm.Text)
            End With
            '//--------------------------------------------------------------
            '// 在庫計算 - データ取得
            '//--------------------------------------------------------------
            If CalcZaiko(m_ZaikoInfo, m_ListMeisaiinpInfo, m_ListZaikoInfo, ErrMsg) < 0 Then
                ' ErrMsg may already be filled by CalcZaiko. Exit Sub still runs Finally, which
                ' shows it.
                Exit Sub
            End If

            '//--------------------------------------------------------------
            '// データをスプレッドに設定
            '//--------------------------------------------------------------
            SpdDataSetting(ErrMsg)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Resets the enabled state and cursor on every exit path, including early exits and
            ' errors.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    Private Function SpdDataSetting(ByRef PO_ErrMsg As String) As Integer

        Dim RetVal As Integer
        Dim WK_ZaikoInfo As New typZaikoCalcInfo

        Dim RIndex As Integer
        ' The display row index is kept apart from the loop index ii, because skipped entries add
        ' no row. Example: if entry 1 of 3 has a blank warehouse name, entries 0 and 2 land in
        ' rows 0 and 1.
        RIndex = -1
        PO_ErrMsg = ""

        Try
            '// スプレッドクリア
            spdZaiko.ActiveSheet.RowCount = 0

            ' With no stock data the grid stays empty and the method reports success.
            If m_ListZaikoInfo.Count = 0 Then
                Return 0
            End If

            For ii As Integer = 0 To m_ListZaikoInfo.Count - 1
                '// 在庫情報(m_ListZaikoInfo)から情報を内部変数にセット
                WK_ZaikoInfo.Initialize()
                WK_ZaikoInfo = m_ListZaikoInfo.Item(ii)

                ' Entries without a warehouse name are not shown at all.
                If WK_ZaikoInfo.Soukoinfo.SOUKO_RM.Trim = "" Then
                    Continue For
                End If

                spdZaiko_Main.AddRows(spdZaiko_Main.RowCount, 1)
                RIndex += 1

                '// 色を白色にするやり方でセルの色を更新
                With spdZaiko_Main.Cells(0, 0, spdZaiko_Main.RowCount - 1, 9)
                    .BackColor = Color.White
                    .ForeColor = Color.Black
                End With

                '// デフォルトのスタイルを置き換え
                With spdZaiko.ActiveSheet
                    ' The whole row gets the text style first, then the numeric columns get their
                    ' own styles on top of it.
                    .Cells(RIndex, 0, RIndex, 9).StyleName = C_STYLENAME_TEXT
                    .Cells(RIndex, enmCol.Sunpou_1, RIndex, enmCol.Sunpou_4).StyleName = C_STYLENAME_SUNPOU
                    .Cells(RIndex, enmCol.Jitu_Insu).StyleName = C_STYLENAME_SUR
                    .Cells(RIndex, enmCol.Yuko_Insu).StyleName = C_STYLENAME_SUR
                    .Cells(RIndex, enmCol.Jitu_Jur).StyleName = C_STYLENAME_JUR
                    .Cells(RIndex, enmCol.Yuko_Jur).StyleName = C_STYLENAME_JUR
                    .Cells(RIndex, enmCol.SoukoRm).Text = WK_ZaikoInfo.Soukoinfo.SOUKO_RM.Trim
                    .Cells(RIndex, enmCol.Sunpou_1).Value = WK_ZaikoInfo.SUNPOU_1
                    .Cells(RIndex, enmCol.Sunpou_2).Value = WK_ZaikoInfo.SUNPOU_2
                    .Cells(RIndex, enmCol.Sunpou_3).Value = WK_ZaikoInfo.SUNPOU_3
                    .Cells(RIndex, enmCol.Sunpou_4).Value = WK_ZaikoInfo.SUNPOU_4
                    .Cells(RIndex, enmCol.Jitu_Insu).Value = WK_ZaikoInfo.JITU_INSU                '// 実在庫員数
                    ' The available-stock columns show available plus actual. Example: JITU_INSU 5
                    ' and YUKO_INSU 3 display 8 here, next to 5 in the actual column. The weight
                    ' columns do the same.
                    .Cells(RIndex, enmCol.Yuko_Insu).Value = WK_ZaikoInfo.YUKO_INSU + WK_ZaikoInfo.JITU_INSU   '// 有効在庫員数
                    .Cells(RIndex, enmCol.Jitu_Jur).Value = WK_ZaikoInfo.JITU_JUR                '// 実在庫重量
                    .Cells(RIndex, enmCol.Yuko_Jur).Value = WK_ZaikoInfo.YUKO_JUR + WK_ZaikoInfo.JITU_JUR  '// 有効在庫重量
                    ' The warehouse code goes into the hidden column so that btnSelect_Click can
                    ' read it back for the chosen row.
                    .Cells(RIndex, enmCol.SoukoCd).Text = WK_ZaikoInfo.Soukoinfo.SOUKO_CD.Trim     '// 倉庫コード
                End With

            Next

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        ' RetVal is never assigned, so this returns its default of 0 even after an exception.
        ' Callers learn of errors only through PO_ErrMsg.
        Return RetVal

    End Function

    ''' <summary>
    ''' 重量を計算し、値の上限をチェックする
    ''' </summary>
    ''' <param name="PI_JurKeiFl"></param>
    ''' <param name="PI_TaniJur"></param>
    ''' <param name="PI_Sunpou4"></param>
    ''' <param name="PI_Insu"></param>
    ''' <param name="PI_JurHsuFl"></param>
    ''' <param name="PO_Jur">計算結果の重量</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub AutoCalc_Jur(ByVal PI_JurKeiFl As FKDef.genmJurKeiFl, ByVal PI_TaniJur As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_Insu As Decimal, ByVal PI_JurHsuFl As FKDef.genmJurHsuFl, ByRef PO_Jur As Decimal)

        Dim ErrMsg As String = ""
        Dim OverFlow As Boolean = False
        ' Receives the rounded weight. It stays 0 when the shape type or rounding mode matches
        ' none of the cases below.
        Dim wk_LenJur As Decimal    'ユーザー設定の丸め桁による単位重さ単価（長さを加味後）

        wk_LenJur = 0

        Try
            Select Case PI_JurKeiFl
                ' For these shape types, the weight is unit weight times count, with no length
                ' factor. The count mode rounds with 1 and JIS-style rounding, the up/down mode
                ' with 0 digits, and the two operation modes use the gKetaJUR_SYOSU_CALC digit
                ' setting.
                Case FKDef.genmJurKeiFl.Kan, FKDef.genmJurKeiFl.Maru, FKDef.genmJurKeiFl.Ita, FKDef.genmJurKeiFl.JurSur, FKDef.genmJurKeiFl.Rokkaku, FKDef.genmJurKeiFl.FlatBar, FKDef.genmJurKeiFl.Coil
                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis
                            wk_LenJur = CDec(Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, 1, True))
                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            wk_LenJur = CDec(Com07.COM07_RoundDecimal(CDbl(PI_TaniJur * PI_Insu), 0, Com07.Com07_RoundKbn.UpDown, False))
                        Case FKDef.genmJurHsuFl.UnyouJis
                            wk_LenJur = CDec(Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, False))
                        Case FKDef.genmJurHsuFl.UnyouDown
                            wk_LenJur = CDec(Com07.COM07_RoundDecimal(CDbl(PI_TaniJur * PI_Insu), gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, False))
                    End Select

                Case FKDef.genmJurKeiFl.JurNagasaSur
                    Dim wk_CalcLenJur As Decimal
                    '単位重さ単価（長さを加味前）
                    wk_CalcLenJur = CDec(Com07.COM07_MarumeEx(PI_TaniJur * PI_Sunpou4 / 1000, 3, True))

                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis
                            wk_LenJur = CDec(Com07.COM07_MarumeEx(wk_CalcLenJur * PI_Insu, 1, True))
                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            wk_LenJur = CDec(Com07.COM07_RoundDecimal(CDbl(wk_CalcLenJur * PI_Insu), 0, Com07.Com07_RoundKbn.UpDown, False))
                        Case FKDef.genmJurHsuFl.UnyouJis
                            wk_LenJur = CDec(Com07.COM07_MarumeEx(wk_CalcLenJur * PI_Insu, gKetaJUR_SYOSU_CALC, False))
                        Case FKDef.genmJurHsuFl.UnyouDown
                            wk_LenJur = CDec(Com07.COM07_RoundDecimal(CDbl(wk_CalcLenJur * PI_Insu), gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, False))
                    End Select

            End Select

            '端数処理で丸められた値で最大・最小値と判定している。
            If -9999999 > wk_LenJur OrElse wk_LenJur > 9999999 Then
                OverFlow = True
            End If

        Catch ex As System.OverflowException
            ' This covers Decimal overflow in the multiplications and CDec conversions. The output
            ' is then treated the same as an out-of-range value.
            OverFlow = True
            'OverFlow時は計算結果無し、故に何もする必要ない
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If OverFlow = True Then
                ' For a Decimal, Nothing is 0, so an overflow or out-of-range result comes back as
                ' 0 rather than as an error.
                wk_LenJur = Nothing
            End If
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' This is assigned after Finally, so PO_Jur is set on every path, and it is 0 after any
        ' failure.
        PO_Jur = wk_LenJur

    End Sub

    ''' <summary>
    '''  選択ボタン
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Dim ErrMsg As String = ""

        Try
            ' With no rows, or no active row, nothing is selected and the form stays open.
            If spdZaiko_Main.RowCount = 0 Then
                Exit Sub
            End If
            If spdZaiko_Main.ActiveRowIndex < 0 Then
                Exit Sub
            End If

            '// 選択確定の行がどうか
            If spdZaiko_Main.ActiveRowIndex = spdZaiko_Main.RowCount Then
                Exit Sub
            End If

            '// 「選択」可ボタンが「選択」可能かどうか
            If m_ZaikoInfo.CanSelect = False Then
                Exit Sub
            End If

            With m_ZaikoInfo
                '//--------------------------------------------------------------
                '// 倉庫情報
                '//--------------------------------------------------------------
                .Soukoinfo.SOUKO_CD = CType(spdZaiko.ActiveSheet.Cells(spdZaiko_Main.ActiveRowIndex, enmCol.SoukoCd).Value, String).Trim
                .Soukoinfo.SOUKO_RM = CType(spdZaiko.ActiveSheet.Cells(spdZaiko_Main.ActiveRowIndex, enmCol.SoukoRm).Value, String).Trim
                '// 寸法１
                .SUNPOU_1 = CType(spdZaiko.ActiveSheet.Cells(spdZaiko_Main.ActiveRowIndex, enmCol.Sunpou_1).Value, Decimal)
                '// 寸法２
                .SUNPOU_2 = CType(spdZaiko.ActiveSheet.Cells(spdZaiko_Main.ActiveRowIndex, enmCol.Sunpou_2).Value, Decimal)
                '// 寸法３
                .SUNPOU_3 = CType(spdZaiko.ActiveSheet.Cells(spdZaiko_Main.ActiveRowIndex, enmCol.Sunpou_3).Value, Decimal)
                '// 長さ
                .SUNPOU_4 = CType(spdZaiko.ActiveSheet.Cells(spdZaiko_Main.ActiveRowIndex, enmCol.Sunpou_4).Value, Decimal)

                ' Together with DialogResult OK, IsSelected tells the caller that m_ZaikoInfo now
                ' holds a chosen row rather than the last search conditions.
                .IsSelected = True

                Me.DialogResult = Windows.Forms.DialogResult.OK
            End With

            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    'フォームキーイベント
    Private Sub FRM_FK13_ZAIKO_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim ActCtl As Control
        ActCtl = Me.ActiveControl

        ' Keys are ignored while a custom control's dropdown is open, so Escape closes the
        ' dropdown rather than the form.
        If CtlDef.GetCustomControlIsDroppedDown(ActCtl) = True Then
            Exit Sub
        End If

        ' This blocks the shortcuts while the form is disabled.
        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode

            Case Keys.F1
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
            Case Keys.Escape
                ' Cancel closes without touching IsSelected, so m_ZaikoInfo keeps whatever the
                ' last search wrote into it.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()

            Case Keys.F5
                e.Handled = True
                ' F5 goes through the same guards as the button, including the CanSelect check.
                btnSelect_Click(Nothing, Nothing)

            Case Else
        End Select
    End Sub
End Class
