' Runs the sales detail report's search: a detail-condition dialog, input validation, the data
' fetch and display on one of three spread sheets. btnSyosai_Click copies the on-screen values
' into m_curJoken and opens OrderSearchForm. It then rebuilds the condition combo from m_curJoken
' and, on OK, runs btnSearch_Click. btnSearch_Click validates with FncErrCheck, refreshes
' m_curJoken through SetJokenFromCtrl and fills _dataSet through GetUriData, then picks a sheet by
' m_curJoken.SyukeiGokei and hands off to a ShowData routine. SetSpdDefine binds m_shtHyo,
' m_shtSum and m_shtSum_Nuki to sheets 0, 1 and 2, which the search switches between, so it has to
' run first. The Integer helpers return 0 on success and -255 otherwise; all of them except
' SetPreKey show their own error in a message box.
Imports FarPoint.Win.Spread

Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001

#Region "宣言"

#End Region

#Region "イベント"
    ''' <summary>
    ''' 詳細条件画面を表示する
    ''' </summary>
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        Dim ERRMSG As String = ""
        Dim frm As OrderSearchForm = Nothing
        '------------------------------------------------------------------
        '処理
        '------------------------------------------------------------------
        Try
            ' Widths are saved only while the grid is visible; btnSearch_Click sets
            ' spdMain.Visible to False at the start of each search.
            If spdMain.Visible Then
                SaveColumnWidth()
            End If

            ' The screen values are copied into m_curJoken before the dialog opens. The sort keys
            ' and the business unit take the selected item's Tag rather than its text, so
            ' SelectedItem must not be Nothing in any of those four combos.
            With m_curJoken
                .Key(1) = CStr(cboKey1.SelectedItem.Tag)
                .Key(2) = CStr(cboKey2.SelectedItem.Tag)
                .Key(3) = CStr(cboKey3.SelectedItem.Tag)
                txtTokskCd.CdCheck()
                .TokskCd = txtTokskCd.Text.Trim()
                txtHinCdFr.CdCheck()
                .HinCdFr = txtHinCdFr.Text.Trim()
                .SunPou1 = txtSunpou1.Text.Trim()
                .SunPou2 = txtSunpou2.Text.Trim()
                .JigyouCd = CStr(BusinessUnitCombo.SelectedItem.Tag)
                .TanCd = txtTanCd.Text
            End With

            ' The dialog receives the selected condition's display text, and its DialogResult is
            ' kept so that the search runs only on OK.
            frm = New OrderSearchForm(cboJoken.SelectedItem.Text)
            Dim result As DialogResult = frm.ShowDialog(Me)

            ' The form stays disabled while the combo is rebuilt. The Finally block re-enables it,
            ' and on OK btnSearch_Click does the same in its own Finally.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Whatever the dialog result, the combo is reduced to a single entry,
            ' m_curJoken.JokenNm, so index 0 is always valid here. SetCtrlFromJoken then writes
            ' m_curJoken back onto the controls.
            cboJoken.Items.Clear()
            cboJoken.AddList(m_curJoken.JokenNm, "")
            cboJoken.SelectedIndex = 0
            SetCtrlFromJoken()

            If result = DialogResult.OK Then
                ' Sender and event args are passed as Nothing; btnSearch_Click does not read them.
                btnSearch_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            ' A new StackTrace's frame 0 is the method running now, so the message names this
            ' handler's class and method, not the place where the exception was thrown. Each
            ' method below uses the same pattern.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The dialog is disposed here so that it is released both when it closed normally and
            ' when an exception occurred after it was created.
            If frm IsNot Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 集計を行い結果を表示する
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim ERRMSG As String = ""
        '------------------------------------------------------------------
        '処理
        '------------------------------------------------------------------
        Try
            ' The form is locked before validation. Every Exit Sub below still passes through
            ' Finally, which re-enables the form and shows any ERRMSG.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' FncErrCheck shows its own validation message and restores the cursor, so ERRMSG
            ' stays empty here and no second box appears.
            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            FK01.FK01_WriteOpeLog("集計", cboJoken.Text & ", 売上日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", 得意先コード: " & txtTokskCd.Text)

            ' m_frmSyori is a field so that Finally can close the progress form on any exit path,
            ' including an exception.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' The grid is hidden and emptied so that a failed, cancelled or empty search does not
            ' leave the previous result on screen.
            spdMain.Visible = False
            spdMain.ActiveSheet.RowCount = 0

            ' m_curJoken is refreshed from the controls, then the date flags for keys 1 to 3 are
            ' cleared, so a flag from an earlier search does not carry into SetPreKey's date
            ' formatting.
            SetJokenFromCtrl()
            For ii As Integer = 1 To 3
                m_curJoken.ColNm_KeyIsDate(ii) = False
            Next

            ' GetUriData shows its own error, so returning here leaves ERRMSG empty and Finally
            ' only cleans up.
            If GetUriData() < 0 Then
                Exit Sub
            End If

            m_frmSyori.CountUp(0)
            ' DoEvents lets a pending click on the progress form be processed before CancelClicked
            ' is read. In this method cancellation is checked only here, between the fetch and the
            ' display.
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                ERRMSG = "処理を中止しました。"
                Exit Sub
            End If

            ' An empty first table ends the search with a message, and the grid stays hidden and
            ' empty.
            If _dataSet.Tables(0).Rows.Count = 0 Then
                ERRMSG = "集計結果は０件でした。"
                Exit Sub
            End If

            m_frmSyori.SetBarValue(_dataSet.Tables(0).Rows.Count, 0, 0)

            ' m_cellList is rebuilt on every search, with the Hyoji_1 entries first and then
            ' Hyoji_2, each in its own order.
            m_cellList.Clear()
            For ii As Integer = 0 To m_curJoken.Hyoji_1.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_1(ii))
            Next
            For ii As Integer = 0 To m_curJoken.Hyoji_2.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_2(ii))
            Next

            ' The aggregation mode picks both the sheet and the display routine: gokei uses sheet
            ' 1 (m_shtSum), gokei_zei uses sheet 2 (m_shtSum_Nuki) and any other mode uses sheet 0
            ' (m_shtHyo). Exactly one sheet is left visible. These indexes must match the fields
            ' bound in SetSpdDefine and the fetch chosen in GetUriData.
            Select Case m_curJoken.SyukeiGokei
                Case CellDefinitions.AggregationMode.gokei
                    spdMain.ActiveSheet = m_shtSum
                    spdMain.Sheets(0).Visible = False
                    spdMain.Sheets(1).Visible = True
                    spdMain.Sheets(2).Visible = False
                    If ShowDataGokei() < 0 Then
                        Exit Sub
                    End If
                Case CellDefinitions.AggregationMode.gokei_zei
                    spdMain.ActiveSheet = m_shtSum_Nuki
                    spdMain.Sheets(0).Visible = False
                    spdMain.Sheets(1).Visible = False
                    spdMain.Sheets(2).Visible = True
                    If ShowDataGokei_Nuki() < 0 Then
                        Exit Sub
                    End If
                Case Else
                    spdMain.ActiveSheet = m_shtHyo
                    spdMain.Sheets(0).Visible = True
                    spdMain.Sheets(1).Visible = False
                    spdMain.Sheets(2).Visible = False
                    If ShowDataHyo() < 0 Then
                        Exit Sub
                    End If
            End Select

            ' Column 0 is hidden on every sheet, so the view is first scrolled to the top-left
            ' through visible column 1. The active cell is then parked at (0, 0) with Nearest
            ' positioning so the view does not move again.
            spdMain.ActiveSheet.SetActiveCell(0, 1)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            FK01.FK01_FncToTopGamen(Me.Handle, ERRMSG)
            ' On success the progress form is closed here and set to Nothing, so the cleanup in
            ' Finally skips it.
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            SubChangeMode(MyMode.Display)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' The cleanup has its own Try so that a failure while closing the progress form cannot
            ' stop the form from being re-enabled or the message from showing.
            Try
                If m_frmSyori IsNot Nothing Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "Private 関数 ============================================================================================="
    ''' <summary>
    ''' スプレッドの設定を行う
    ''' </summary>
    ''' <returns>③ 0：正常終了　0以外：エラー</returns>
    Private Function SetSpdDefine() As Integer
        Dim ERRMSG As String = ""
        ' The result starts at -255 and becomes 0 only at Return 0; any GoTo PROC_EXIT skips that
        ' line and leaves -255.
        SetSpdDefine = -255
        '------------------------------------------------------------------
        '処理
        '------------------------------------------------------------------
        Try
            ' These three fields are what btnSearch_Click assigns to ActiveSheet, so sheet indexes
            ' 0, 1 and 2 are fixed to the non-total, gokei and gokei_zei modes respectively.
            m_shtHyo = spdMain.Sheets(0)
            m_shtSum = spdMain.Sheets(1)
            m_shtSum_Nuki = spdMain.Sheets(2)

            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            SpdComm.SetFocusIndicator(spdMain)
            SpdComm.ChangeInputmap(spdMain)

            ' Each setting is applied to all three sheets because any one of them can become the
            ' active sheet.
            spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spdMain.Sheets(1).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spdMain.Sheets(2).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            spdMain.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            spdMain.Sheets(1).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            spdMain.Sheets(2).OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            spdMain.Sheets(0).RowHeader.Visible = False
            spdMain.Sheets(1).RowHeader.Visible = False
            spdMain.Sheets(2).RowHeader.Visible = False

            '文字
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, ERRMSG,
                                          255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then GoTo PROC_EXIT
            '文字(右揃)
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, ERRMSG,
                                          255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then GoTo PROC_EXIT
            '文字(中央)
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CNTER, ERRMSG,
                                          255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then GoTo PROC_EXIT
            '通貨　巨大ゼロ表示
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, ERRMSG,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT
            '単価   巨大ゼロ表示
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, ERRMSG,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT
            '数量 巨大ゼロ表示
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, ERRMSG,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT
            '重量  巨大ゼロ表示
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, ERRMSG,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT
            '数量（積数)　巨大ゼロ表示
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, ERRMSG,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT
            '重量（積数)　巨大ゼロ表示
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True, ERRMSG,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT
            '秤量（積数) 巨大ゼロ表示
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_HIJYU, 6, 0, 9999.999999, True, ERRMSG,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT
            '控除率
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_KOUSA, 3, 0, 9.999, True, ERRMSG,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT

            ' The style registration above stops at the first nonzero return from SpdComm, jumping
            ' to PROC_EXIT with ERRMSG filled by SpdComm for Finally to show. The ranges differ by
            ' style: currency has 0 decimals within plus or minus 99999999999999, the SUNPOU style
            ' has 2 decimals from 0 to 999999.99, and KOUSA has 3 decimals from 0 to 9.999. Column
            ' 0 is then hidden on every sheet.
            spdMain.Sheets(0).Columns(0).Visible = False
            spdMain.Sheets(2).Columns(0).Visible = False
            spdMain.Sheets(1).Columns(0).Visible = False

            ' On sheets 1 and 2, columns 1 to 6 merge with MergePolicy.Always, so adjacent rows
            ' holding the same value in one of these columns show as one tall cell. Sheet 0 gets
            ' no merging.
            With spdMain.Sheets(1)
                .SetColumnMerge(1, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(2, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(3, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(4, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(5, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(6, FarPoint.Win.Spread.Model.MergePolicy.Always)
            End With
            With spdMain.Sheets(2)
                .SetColumnMerge(1, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(2, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(3, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(4, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(5, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(6, FarPoint.Win.Spread.Model.MergePolicy.Always)
            End With

            Return 0

' The label sits inside Try, so a jump here falls through to Finally with the result still -255.
PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' 条件に従い売上データを取得する
    ''' </summary>
    ''' <returns>③ 0：正常終了　0以外：エラー</returns>
    Private Function GetUriData() As Integer
        Dim ERRMSG As String = ""
        GetUriData = -255
        '------------------------------------------------------------------
        '処理
        '------------------------------------------------------------------
        Try
            ' The previous result is disposed and replaced by an empty DataSet, so a failed fetch
            ' does not leave old rows in _dataSet.
            If _dataSet IsNot Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If
            _dataSet = New DataSet

            ' Both total modes share GetGokeiData, so the fetch does not tell gokei from
            ' gokei_zei; that split happens only in btnSearch_Click's choice of sheet and display
            ' routine. btnSearch_Click reads Tables(0), so a successful fetch has to leave at
            ' least one table in _dataSet.
            Select Case m_curJoken.SyukeiGokei
                Case CellDefinitions.AggregationMode.gokei
                    If CellDefinitions.GetGokeiData(m_curJoken, _dataSet, ERRMSG) < 0 Then GoTo PROC_EXIT
                Case CellDefinitions.AggregationMode.gokei_zei
                    If CellDefinitions.GetGokeiData(m_curJoken, _dataSet, ERRMSG) < 0 Then GoTo PROC_EXIT
                Case Else
                    If CellDefinitions.GetData(m_curJoken, _dataSet, ERRMSG) < 0 Then GoTo PROC_EXIT
            End Select

            Return 0

PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' 入力チェックを行う
    ''' </summary>
    ''' <returns>③ 0：正常終了　0以外：エラー</returns>
    Private Function FncErrCheck() As Integer
        Dim ERRMSG As String = ""
        FncErrCheck = -255
        '------------------------------------------------------------------
        '処理
        '------------------------------------------------------------------
        Try
            ' Index n in cboKey1 names the same key as index n + 1 in cboKey2 and cboKey3, whose
            ' index 0 is the unspecified entry. For example, cboKey1 at 2 with cboKey2 at 3 is a
            ' duplicate. The checks run in order and only the first failure is reported.
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                Me.ActiveControl = cboKey2
                ERRMSG = "並べ替えの選択が重複しています"
            ElseIf cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 Or cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex Then
                Me.ActiveControl = cboKey3
                ERRMSG = "並べ替えの選択が重複しています"
            ElseIf cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                Me.ActiveControl = cboKey2
                ERRMSG = "並べ替え３を指定する場合は並べ替え２を指定してください"
            ElseIf Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" AndAlso txtDenYmdFr.Text > txtDenYmdTo.Text Then
                Me.ActiveControl = txtDenYmdTo
                ERRMSG = "売上日の範囲指定が不正です"
            ElseIf Trim(ChgDateFromBox.Text) <> "" And Trim(ChgDateToBox.Text) <> "" AndAlso ChgDateFromBox.Text > ChgDateToBox.Text Then
                Me.ActiveControl = ChgDateToBox
                ERRMSG = "更新日の範囲指定が不正です"
            Else
                Return 0
            End If

            ' A validation failure shows its message here, and ERRMSG is then cleared so Finally
            ' does not show it again; the function returns -255. The form is re-enabled first
            ' because btnSearch_Click disabled it before the call.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(ERRMSG, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ERRMSG = ""

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' 画面の情報を元に条件のオブジェクトを作る
    ''' </summary>
    ''' <param name="PO_ErrMsg">③ エラーメッセージ never Nothing</param>
    ''' <returns>③ 0：正常終了　0以外：エラー</returns>
    Private Function SetPreKey(ByRef PI_Row As DataRow, ByRef PO_ErrMsg As String, PI_StartKeyNo As Integer, PI_EndKeyNo As Integer) As Integer
        '------------------------------------------------------------------
        'INITIAL
        SetPreKey = -255

        '------------------------------------------------------------------
        '処理
        '------------------------------------------------------------------
        Try
            ' Unlike the other helpers, this one returns errors in PO_ErrMsg and never shows them,
            ' so the caller has to display them.
            PO_ErrMsg = ""

            ' Keys are filled from PI_StartKeyNo down to PI_EndKeyNo, and each index sets both
            ' m_preKey and m_keyNm. If the start is below the end, the loop body never runs and
            ' the result is still 0.
            For ii As Integer = PI_StartKeyNo To PI_EndKeyNo Step -1
                ' A key with no column name gets an empty value instead of a read from the row.
                If m_curJoken.ColNm_Key(ii) = "" Then
                    m_preKey(ii) = ""
                Else
                    m_preKey(ii) = Trim(PI_Row(m_curJoken.ColNm_Key(ii)))
                End If

                If m_curJoken.ColNm_KeyRm(ii) = "" Then
                    m_keyNm(ii) = ""
                Else
                    ' For date keys, a six-character value becomes its first four characters, 年,
                    ' the next two characters, then 月; a value of any other length goes through
                    ' Com06_99toDD and then Com06_DayFmt.
                    If m_curJoken.ColNm_KeyIsDate(ii) = True Then
                        If CStr(PI_Row(m_curJoken.ColNm_KeyRm(ii))).Length = 6 Then
                            m_keyNm(ii) = CStr(PI_Row(m_curJoken.ColNm_KeyRm(ii))).Substring(0, 4) & "年" & CStr(PI_Row(m_curJoken.ColNm_KeyRm(ii))).Substring(4, 2) & "月"
                        Else
                            m_keyNm(ii) = Com06_DayFmt(Com06_99toDD(CStr(PI_Row(m_curJoken.ColNm_KeyRm(ii)))))
                        End If
                    Else
                        ' Non-date names are taken from the row as they are, without the Trim
                        ' applied to m_preKey above.
                        m_keyNm(ii) = PI_Row(m_curJoken.ColNm_KeyRm(ii))
                    End If
                End If
            Next

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

#End Region

End Class
