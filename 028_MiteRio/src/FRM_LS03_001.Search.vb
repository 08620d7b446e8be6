' Runs the search side of the purchase detail screen: it prepares three spreadsheet sheets with
' named cell styles, validates the sort keys and date ranges, fetches rows into a shared DataSet,
' and renders them on one sheet chosen by the total mode of the current condition. The search
' button drives the sequence FncErrCheck, SetJokenFromCtrl, GetSirData, then ShowDataHyo or one of
' the total renderers, while a progress form lets the user cancel between steps and rows.
' ShowDataHyo walks the rows with SetPreKey, tracking previous and current values for three key
' levels in m_preKey and m_curKey and writing subtotal rows from m_grpKei when a key changes.
' Functions return C_NORMAL on success and -255 on failure, and errors appear in a message box
' titled with the screen name.
Imports System.Math
Imports FarPoint.Win.Spread
Imports GrapeCity.Spreadsheet
Imports MiteRio.MDL_LS03_001
Imports System.Data.OleDb
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LS03_001
    Inherits FRM_COM01_001

#Region "スタイル定数"
#End Region

    '---------------------------------------------------------------------
    ' 機能      : スプレッド定義初期処理
    ' 返り値    :   0=正常、-255=異常
    ' 機能説明  : 諸項目の定義をする。
    '---------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer

        ' Stays empty unless an exception fills it or a style call writes into it; the Finally
        ' block shows any non-empty text.
        Dim strMsg As String = ""

        ' The default is failure: every Exit Try before the end leaves -255, and only a full pass
        ' reaches C_NORMAL.
        SetSpdDefine = -255

        Try

            ' The fields are bound to the literal positions 0, 1 and 2, while the settings below
            ' use the C_INDEX_SHT_* constants, so the constants must name the same positions or
            ' the fields and the configured sheets will not match.
            m_shtHyo = spdMain.Sheets(0)
            m_shtSum = spdMain.Sheets(1)
            m_shtSum_Nuki = spdMain.Sheets(2)

            'シートタブを常に表示
            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            'フォーカスの表示
            SpdComm.SetFocusIndicator(spdMain)

            'Inputmap変更
            SpdComm.ChangeInputmap(spdMain)

            '参照するセル範囲ON
            spdMain.Sheets(C_INDEX_SHT_HYO).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spdMain.Sheets(C_INDEX_SHT_SUM).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spdMain.Sheets(C_INDEX_SHT_SUM_NUKI).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            '操作モード：標準
            spdMain.Sheets(C_INDEX_SHT_HYO).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            spdMain.Sheets(C_INDEX_SHT_SUM).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            spdMain.Sheets(C_INDEX_SHT_SUM_NUKI).OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            '行ヘッダOFF
            spdMain.Sheets(C_INDEX_SHT_HYO).RowHeader.Visible = False
            spdMain.Sheets(C_INDEX_SHT_SUM).RowHeader.Visible = False
            spdMain.Sheets(C_INDEX_SHT_SUM_NUKI).RowHeader.Visible = False

            'セルスタイルを定義
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> C_NORMAL Then Exit Try
            '２０１８／０３／０６－－－－－－－－－○
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> C_NORMAL Then Exit Try
            '２０１９／１１／１５－－－－－－－－－○
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CNTER, strMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> C_NORMAL Then Exit Try
            ' Each named style is registered on the control so cells can refer to it by name, and
            ' the first nonzero return aborts the rest. Whole amounts take no decimals within
            ' ±99999999999999, and unit price and quantity styles take their decimals from the
            ' gKeta globals. The fixed styles below use 2, 6, 6 and 3 decimals with upper limits
            ' of 999999.99, 999999.999999, 9999.999999 and 9.999, and allow no negatives.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> C_NORMAL Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> C_NORMAL Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> C_NORMAL Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> C_NORMAL Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> C_NORMAL Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> C_NORMAL Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_HIJYU, 6, 0, 9999.999999, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> C_NORMAL Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_KOUSA, 3, 0, 9.999, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> C_NORMAL Then Exit Try

            'シートキー列を非表示
            spdMain.Sheets(C_INDEX_SHT_HYO).Columns(C_INDEX_COL_HYO_KEY).Visible = False
            ' The table sheet's key column constant is reused for both summary sheets, so all
            ' three sheets must keep the key in the same column.
            spdMain.Sheets(C_INDEX_SHT_SUM).Columns(C_INDEX_COL_HYO_KEY).Visible = False
            spdMain.Sheets(C_INDEX_SHT_SUM_NUKI).Columns(C_INDEX_COL_HYO_KEY).Visible = False

            'セル結合トグル
            With spdMain.Sheets(C_INDEX_SHT_SUM)
                ' Columns 1 to 6 of both summary sheets merge vertically wherever adjacent rows
                ' hold equal values, so a repeated group heading shows once per run of rows.
                .SetColumnMerge(1, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(2, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(3, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(4, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(5, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(6, FarPoint.Win.Spread.Model.MergePolicy.Always)
            End With
            With spdMain.Sheets(C_INDEX_SHT_SUM_NUKI)
                .SetColumnMerge(1, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(2, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(3, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(4, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(5, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(6, FarPoint.Win.Spread.Model.MergePolicy.Always)
            End With

            SetSpdDefine = C_NORMAL
        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names the declaring type and
            ' the method that failed; the same pattern recurs in every procedure here.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    ''' <summary>
    ''' Opens the detailed condition dialog for the condition named in cboJoken. It then rebuilds
    ''' the combo with the single name held in m_curJoken and refreshes the controls from it;
    ''' DialogResult.OK starts a full search. The form is disabled only after the dialog closes, and
    ''' the Finally block re-enables it and disposes the dialog whether or not an error occurred.
    ''' </summary>
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click

        Dim strMsg As String = ""
        Dim frm As FRM_LS03_002 = Nothing
        Dim rtn As DialogResult

        Try

            ' Copies the on-screen values into m_curJoken first, so both the dialog and the later
            ' rebuild start from what the user sees.
            Call SetJokenFromCtrl()

            ' SelectedItem must be non-null here; with nothing selected, the exception lands in
            ' the Catch block.
            frm = New FRM_LS03_002(cboJoken.SelectedItem.Text)
            rtn = frm.ShowDialog(Me)

            'パフォーマンス対策で編集を制御
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'たまにItems.countが0でエラーになる対策
            cboJoken.Items.Clear()

            ' The combo is cut down to one item, the condition name now in m_curJoken, and index 0
            ' makes it the displayed choice.
            cboJoken.AddList(m_curJoken.JokenNm, "")
            cboJoken.SelectedIndex = 0

            Call SetCtrlFromJoken()

            ' The search starts only after the controls are refreshed, because btnSearch_Click
            ' reads them back through SetJokenFromCtrl.
            If rtn = DialogResult.OK Then
                Call btnSearch_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then MessageBox.Show(strMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Disposal sits in Finally so the dialog is released even when showing it or
            ' rebuilding the combo throws.
            If frm IsNot Nothing Then

                frm.Dispose()
                frm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Exit Sub inside the Try still runs the Finally block, which closes any open progress form
    ''' and re-enables the form. Every early return (validation failure, fetch error, cancel, zero
    ''' rows) therefore leaves the screen usable.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Dim strMsg As String = ""
        Dim rtn As Integer
        Dim frm As Form
        Dim r As Integer

        Try

            'パフォーマンス対策で編集を制御
            Me.Enabled = False
            ' The form is disabled before validation; FncErrCheck re-enables it itself before
            ' showing its own message.
            Me.Cursor = Cursors.WaitCursor

            'エラーチェック
            If FncErrCheck() < 0 Then Exit Sub

            '操作履歴書込み
            Call FK01.FK01_WriteOpeLog("集計", cboJoken.Text & ", 仕入日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", 仕入先コード: " & txtSirskCd.Text)

            ' The progress form is owned by this form and has two bars: index 0 for the fetch step
            ' and index 1 for the per-row display.
            frm = Me
            m_frmSyori = New FRM_COM09_001(frm, True, New String() {"データ取得中", "データ表示中"})

            'バー初期化
            m_frmSyori.SetBarValue(1, 0, 0)

            'スプレッド画面消去
            spdMain.Visible = False
            '行をクリア
            spdMain.ActiveSheet.RowCount = 0

            Call SetJokenFromCtrl()

            ' The date flags of all three key levels are cleared on each search, so SetPreKey
            ' formats a key name as a date only if the flag is set again after this point.
            For r = 1 To 3
                m_curJoken.ColNm_KeyIsDate(r) = False
            Next

            '仕入データ取得
            rtn = GetSirData()
            If rtn < 0 Then Exit Sub

            ' Advances bar 0 once after the fetch; DoEvents lets the progress form process its
            ' cancel button before the cancel flag is read.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strMsg = "処理を中止しました。"
                Exit Sub
            End If

            ' Stopping on zero rows is required downstream, because ShowDataHyo reads Rows(0)
            ' without checking the count.
            If m_ds.Tables(0).Rows.Count = 0 Then

                strMsg = "集計結果は０件でした。"
                Exit Sub
            End If

            'バー再設定
            m_frmSyori.SetBarValue(m_ds.Tables(0).Rows.Count, 0, 0)

            ' m_cellList is rebuilt in order: every first-line display item, then every
            ' second-line item; for example, 5 and 5 items give 10 entries.
            m_cellList.Clear()

            'スプレッド列情報を設定
            For r = 0 To m_curJoken.Hyoji_1.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_1.Item(r))
            Next

            For r = 0 To m_curJoken.Hyoji_2.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_2.Item(r))
            Next

            'スプレッド初期設定
            Select Case m_curJoken.SyukeiGokei

                ' Both total modes use data from GetGokeiData; the mode decides which sheet is
                ' shown and which renderer fills it, and only the chosen sheet stays visible.
                Case enmSyukei.gokei

                    spdMain.ActiveSheet = m_shtSum

                    spdMain.Sheets(C_INDEX_SHT_HYO).Visible = False
                    spdMain.Sheets(C_INDEX_SHT_SUM).Visible = True
                    spdMain.Sheets(C_INDEX_SHT_SUM_NUKI).Visible = False

                    rtn = ShowDataGokei()
                    If rtn < 0 Then Exit Sub

                Case enmSyukei.gokei_zei

                    spdMain.ActiveSheet = m_shtSum_Nuki

                    spdMain.Sheets(C_INDEX_SHT_HYO).Visible = False
                    spdMain.Sheets(C_INDEX_SHT_SUM).Visible = False
                    spdMain.Sheets(C_INDEX_SHT_SUM_NUKI).Visible = True

                    rtn = ShowDataGokei_Nuki()
                    If rtn < 0 Then Exit Sub

                ' Any other mode renders the detail table with key-break subtotals.
                Case Else

                    spdMain.ActiveSheet = m_shtHyo

                    spdMain.Sheets(C_INDEX_SHT_HYO).Visible = True
                    spdMain.Sheets(C_INDEX_SHT_SUM).Visible = False
                    spdMain.Sheets(C_INDEX_SHT_SUM_NUKI).Visible = False

                    rtn = ShowDataHyo()
                    If rtn < 0 Then Exit Sub

            End Select

            ' Activating row 0, column 1 and scrolling it to the top-left first resets the view;
            ' moving to column 0 with Nearest then settles the active cell on the first cell
            ' without scrolling away.
            spdMain.ActiveSheet.SetActiveCell(0, 1)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            'トップ画面までバックする
            Call FK01_FncToTopGamen(Me.Handle, strMsg)

            ' On success the progress form is closed and cleared here, so the Finally block finds
            ' Nothing and skips its own close.
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '表示モード
            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Errors while closing the progress form are swallowed so they cannot hide the earlier
            ' message or stop the form from being re-enabled.
            Try
                If m_frmSyori IsNot Nothing Then

                    'トップ画面までバックする
                    Call FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then MessageBox.Show(strMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Replaces m_ds with a fresh DataSet filled by the data module: both total modes share
    ''' GetGokeiData, and the detail mode uses GetData. A negative return from either leaves -255,
    ''' and the Finally block shows any text they put in strMsg.
    ''' </summary>
    Private Function GetSirData() As Integer

        Dim strMsg As String = ""

        GetSirData = -255

        Try
            ' The previous result is disposed before the new fetch, so m_ds holds no rows from an
            ' earlier condition once this returns.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            Select Case m_curJoken.SyukeiGokei
                Case enmSyukei.gokei
                    If MDL_LS03_001.GetGokeiData(m_curJoken, m_ds, strMsg) < 0 Then Exit Try
                Case enmSyukei.gokei_zei
                    If MDL_LS03_001.GetGokeiData(m_curJoken, m_ds, strMsg) < 0 Then Exit Try
                Case Else
                    If MDL_LS03_001.GetData(m_curJoken, m_ds, strMsg) < 0 Then Exit Try
            End Select

            GetSirData = C_NORMAL

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    '---------------------------------------------------------------------
    ' 機能      : エラーチェック
    ' 返り値    :   0=正常、-255=異常
    ' 機能説明  : 入力項目のエラーチェックを行う。
    '---------------------------------------------------------------------
    Private Function FncErrCheck() As Integer

        Dim strMsg As String = ""

        FncErrCheck = -255

        Try

            ' Checks run in order and stop at the first failure, moving focus to the offending
            ' control. Key 1 is compared with keys 2 and 3 after subtracting one from their
            ' indexes, so those lists are read as shifted one place against key 1, with index 0
            ' meaning no key, as the third check relies on. For example, key 1 at index 2 and key
            ' 2 at index 3 count as the same choice.
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                Me.ActiveControl = Me.cboKey2
                strMsg = "並べ替えの選択が重複しています"

            '並べ替え１と３が連続または間隔開きで重複指定の時エラー
            '並べ替え２と３が（ＮＵＬＬである事を除き）同一の指定の時エラー
            ElseIf cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 _
                Or (cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                Me.ActiveControl = Me.cboKey3
                strMsg = "並べ替えの選択が重複しています"

            '並べ替え３を指定して並べ替え２が未指定の時エラー
            ElseIf cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                Me.ActiveControl = Me.cboKey2
                strMsg = "並べ替え３を指定する場合は並べ替え２を指定してください"

            '伝票日
            ElseIf Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" _
                AndAlso txtDenYmdFr.Text > txtDenYmdTo.Text Then
                ' Dates are compared as text, and only when both ends are non-blank, so an
                ' open-ended range passes.
                Me.ActiveControl = Me.txtDenYmdTo
                strMsg = "仕入日の範囲指定が不正です"

            '更新日
            ElseIf Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" _
                AndAlso txtChgYmdFr.Text > txtChgYmdTo.Text Then
                Me.ActiveControl = Me.txtChgYmdTo
                strMsg = "更新日の範囲指定が不正です"

            Else
                FncErrCheck = C_NORMAL
                Exit Try
            End If

            ' Reached only on a validation failure. The form is re-enabled before the message
            ' because btnSearch_Click disabled it, and strMsg is cleared so the Finally block does
            ' not show the message again.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strMsg = ""

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    '---------------------------------------------------------------------
    ' 機能      : プレキー設定
    ' 返り値    :   0=正常、-255=異常
    '---------------------------------------------------------------------
    Private Function SetPreKey(ByRef PI_Row As DataRow _
                                , ByRef PO_ErrMsg As String _
                                , ByVal PI_StartKeyNo As Integer _
                                , ByVal PI_EndKeyNo As Integer) As Integer

        ' Stores key values and display names from one row for levels PI_StartKeyNo down to
        ' PI_EndKeyNo. The loop counts down, so the start must be at least the end: 3 and 1
        ' refresh all three levels, while 3 and 3 refresh only the lowest. There is no message box
        ' here; errors go back through PO_ErrMsg for the caller to show.
        SetPreKey = -255

        Try

            PO_ErrMsg = ""

            For r = PI_StartKeyNo To PI_EndKeyNo Step -1

                '---  キー  ---

                If m_curJoken.ColNm_Key(r) = "" Then
                    m_preKey(r) = ""
                Else
                    ' Key values are trimmed to compare equal with m_curKey, which ShowDataHyo
                    ' trims the same way; a level with no key column stores an empty string.
                    m_preKey(r) = Trim(CStr(PI_Row.Item(m_curJoken.ColNm_Key(r))))
                End If

                '---  キー名称  ---

                If m_curJoken.ColNm_KeyRm(r) = "" Then
                    m_keyNm(r) = ""
                Else
                    If m_curJoken.ColNm_KeyIsDate(r) = True Then

                        ' A six-character value is split into four characters, 年, two characters
                        ' and 月; any other length goes through the Com06 conversion and formatting
                        ' helpers.
                        If CStr(PI_Row.Item(m_curJoken.ColNm_KeyRm(r))).Length = 6 Then
                            '年月はそのまま表示
                            m_keyNm(r) = CStr(PI_Row.Item(m_curJoken.ColNm_KeyRm(r))).Substring(0, 4) + "年" + CStr(PI_Row.Item(m_curJoken.ColNm_KeyRm(r))).Substring(4, 2) + "月"
                        Else
                            m_keyNm(r) = Com06.Com06_DayFmt(Com06.Com06_99toDD(CStr(PI_Row.Item(m_curJoken.ColNm_KeyRm(r)))))
                        End If
                    Else
                        ' Non-date names are kept untrimmed, unlike key values.
                        m_keyNm(r) = CStr(PI_Row.Item(m_curJoken.ColNm_KeyRm(r)))
                    End If
                End If

            Next

            SetPreKey = C_NORMAL

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '---------------------------------------------------------------------
    ' 機能      : スプレッドデータ表示
    ' 返り値    :   0=正常、-255=異常
    ' 機能説明  : 画面にデータを表示する
    '---------------------------------------------------------------------
    Private Function ShowDataHyo() As Integer

        Dim strMsg As String = ""
        Dim dt As DataTable
        ' The full range 3 to 1 makes the first SetPreKey load every level; later breaks narrow
        ' the range.
        Dim KeyStartNo As Integer = 3
        Dim KeyEndNo As Integer = 1
        Dim colIdx As Integer
        Dim LineCntr As Integer

        ShowDataHyo = -255

        Try

            '初期化
            m_shtHyo.RowCount = 0
            ' Removes Count - 2 columns starting after the key column, leaving two, then inserts
            ' Hyoji_1.Count - 1 at position 1. That gives Hyoji_1.Count + 1 columns, so 8 display
            ' items leave 9 columns, and columns 1 onward hold one item each.
            m_shtHyo.Columns.Remove(C_INDEX_COL_HYO_KEY + 1, m_shtHyo.Columns.Count - 2)
            m_shtHyo.Columns.Add(1, m_curJoken.Hyoji_1.Count - 1)
            ' There is one header row per display line; when LineCount is 2, Hyoji_2 must have an
            ' item for every Hyoji_1 index.
            m_shtHyo.ColumnHeader.Rows.Count = m_curJoken.LineCount
            For LineCntr = 0 To m_curJoken.LineCount - 1
                m_shtHyo.ColumnHeader.Rows(LineCntr).Height = 21
            Next

            '見出し設定
            For colIdx = 0 To m_curJoken.Hyoji_1.Count - 1

                m_shtHyo.Columns(colIdx + 1).Width = m_curJoken.Hyoji_1(colIdx).cellWidth
                m_shtHyo.ColumnHeader.Cells(0, colIdx + 1).Text = m_curJoken.Hyoji_1.Item(colIdx).JpnNm
                If m_curJoken.LineCount = 2 Then
                    ' With two lines, each column takes the wider of its two items' widths.
                    If m_shtHyo.Columns(colIdx + 1).Width < m_curJoken.Hyoji_2(colIdx).cellWidth Then
                        m_shtHyo.Columns(colIdx + 1).Width = m_curJoken.Hyoji_2(colIdx).cellWidth
                    End If
                    m_shtHyo.ColumnHeader.Cells(1, colIdx + 1).Text = m_curJoken.Hyoji_2.Item(colIdx).JpnNm
                End If

            Next

            ' Sorting by header click is allowed only with a single header line.
            If m_curJoken.LineCount = 1 Then
                m_shtHyo.Columns(0, m_shtHyo.Columns.Count - 1).AllowAutoSort = True
            Else
                m_shtHyo.Columns(0, m_shtHyo.Columns.Count - 1).AllowAutoSort = False
            End If

            'レコードをセット

            '合計初期化
            m_grpKei(0).Initialize()
            ' Key breaks flush only levels 1 to 3; level 0 is flushed only by the closing loop,
            ' after levels 3 to 1.
            m_grpKei(1).Initialize()
            m_grpKei(2).Initialize()
            m_grpKei(3).Initialize()

            dt = m_ds.Tables(0)

            With dt

                'プレキーをセット
                If SetPreKey(.Rows(0), strMsg, KeyStartNo, KeyEndNo) < 0 Then Exit Try

                For r = 0 To .Rows.Count - 1

                    ' Row 0 is written without a break check, since SetPreKey has just loaded its
                    ' keys; the jump to LOOP_END goes straight to refreshing the previous keys and
                    ' the progress bar.
                    If r = 0 Then

                        '見出し明細書込み
                        If AddRowHyo_Meisai(.Rows(r), strMsg) >= 0 Then
                            GoTo LOOP_END
                        Else
                            Exit Try
                        End If

                    End If

                    'カレントキーをセット
                    For cc = 1 To 3
                        ' A level without a key column keeps whatever m_curKey held before.
                        If m_curJoken.ColNm_Key(cc) <> "" Then m_curKey(cc) = Trim(CStr(.Rows(r).Item(m_curJoken.ColNm_Key(cc))))
                    Next

                    'キーブレイクチェック
                    If Not (m_preKey(1) = m_curKey(1) _
                            And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) _
                            And (m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3))) Then

                        If m_preKey(1) = m_curKey(1) _
                                And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then

                            KeyStartNo = 3
                            KeyEndNo = 3

                        ElseIf m_preKey(1) = m_curKey(1) Then

                            KeyStartNo = 3
                            KeyEndNo = 2

                        Else

                            KeyStartNo = 3
                            KeyEndNo = 1

                        End If

                        ' Each closed level is written and then reset, so the next group starts
                        ' from an empty accumulator before the current row is written.
                        For lc = KeyStartNo To KeyEndNo Step -1

                            '合計書込み
                            If AddRowHyo_Kei(lc, strMsg) < 0 Then Exit Try
                            m_grpKei(lc).Initialize()

                        Next

                    End If

                    If AddRowHyo_Meisai(.Rows(r), strMsg) < 0 Then Exit Try

LOOP_END:

                    ' The previous keys are refreshed only for the levels chosen at the last
                    ' break. The range is not reset on rows without a break, so those rows refresh
                    ' the same levels again.
                    If SetPreKey(.Rows(r), strMsg, KeyStartNo, KeyEndNo) < 0 Then Exit Try

                    ' Bar 1 advances once per row, and DoEvents lets a cancel click be seen; a
                    ' cancel stops before the remaining subtotals are written.
                    m_frmSyori.CountUp(1)
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        strMsg = "処理を中止しました。"
                        Exit Try
                    End If

                Next

                'まだ小計を書き込んでいない小計を書き込む
                For lc = 3 To 0 Step -1
                    ' After the last row, every level is written, from 3 down to 0.
                    If AddRowHyo_Kei(lc, strMsg) < 0 Then Exit Try
                Next

            End With

            'フローティングフレーム制御
            If m_curJoken.GokeiOn(0) = True Then
                ' With totals on, this pins the trailing LineCount rows, the end of what the
                ' closing loop wrote, at the bottom of the sheet while the rest scrolls.
                m_shtHyo.FrozenTrailingRowCount = m_curJoken.LineCount
            Else
                m_shtHyo.FrozenTrailingRowCount = 0
            End If

            ShowDataHyo = C_NORMAL

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

End Class
