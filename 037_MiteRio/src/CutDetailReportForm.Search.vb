' Builds a detail report with group subtotals. The search button checks the sort and date inputs
' and loads rows into a DataSet through CutDetailReport.GetData. It then rebuilds _reportSheet
' with detail blocks and subtotal blocks, each taking m_curJoken.LineCount sheet rows, with cells
' placed from m_cellList, which btnSearch_Click fills before ShowDataHyo runs. ShowDataHyo runs a
' control-break loop: it compares each row's keys with m_preKey and calls AddRowHyo_Kei for the
' levels that changed. It then calls AddRowHyo_Meisai, which adds the row's amounts to all four
' _groupTotals. Failures return negative values, and the shared progress form m_frmSyori allows
' cancelling between rows.
Imports FarPoint.Win.Spread

Partial Public Class CutDetailReportForm
    Inherits FRM_COM01_001

#Region " 定数 "
#End Region

#Region " 変数 "

#End Region

#Region " 画面 "
    ''' <summary>
    ''' Every early Exit Sub still runs Finally, which closes the progress form, re-enables the form
    ''' and shows any text in strMsg, so the cancel and zero-result notices set just before exiting
    ''' are displayed there.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Dim strMsg As String = ""
        Dim ret As Integer
        Dim i As Integer
        Dim k As Integer

        Try

            ' The form stays disabled until Finally re-enables it on every path, so the button
            ' cannot be clicked again while a search runs.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' 入力チェック
            ret = FncErrCheck()
            ' FncErrCheck has already shown its own message, so strMsg stays empty here.
            If ret < 0 Then Exit Sub

            '「データ取得中」画面オープン
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
            ' Stage 0 is a one-step bar for fetching; stage 1 is resized to the row count before
            ' rows are displayed.
            m_frmSyori.SetBarValue(1, 0, 0)

            FK01_WriteOpeLog("集計", cboJoken.Text & ", 伝票日付:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            ' スプレッドの非表示
            spdMain.Visible = False

            ' クリアーボタン処理
            spdMain.ActiveSheet.RowCount = 0

            '------------------------------------------------------
            '   条件情報設定
            '------------------------------------------------------
            SetJokenFromCtrl()

            ' Clearing the date flags means SetPreKey never formats key names as dates, whatever
            ' SetJokenFromCtrl set.
            For i = 1 To 3
                m_curJoken.ColNm_KeyIsDate(i) = False
            Next i

            '------------------------------------------------------
            '   データの取得
            '------------------------------------------------------
            ret = GetNskData()
            ' GetNskData has already shown any error text.
            If ret < 0 Then Exit Sub

            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form's cancel button be processed before CancelClicked is
            ' read.
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strMsg = "処理を中止しました。"
                Exit Sub
            End If

            ' ShowDataHyo reads dt.Rows(0) unconditionally, so this zero-row check must stay ahead
            ' of it.
            If _dataSet.Tables(0).Rows.Count = 0 Then
                strMsg = "集計結果は０件でした。"
                Exit Sub
            End If

            m_frmSyori.SetBarValue(_dataSet.Tables(0).Rows.Count, 0, 0)

            ' セル結合計画を作成
            m_cellList.Clear()
            For k = 0 To m_curJoken.DisplayLine1Items.Count - 1
                m_cellList.Add(m_curJoken.DisplayLine1Items(k))
            Next
            For k = 0 To m_curJoken.DisplayLine2Items.Count - 1
                m_cellList.Add(m_curJoken.DisplayLine2Items(k))
            Next

            'シートデータを抽出データで表示
            spdMain.ActiveSheet = _reportSheet
            ret = ShowDataHyo()
            ' ShowDataHyo shows its own error and cancel messages, so strMsg stays empty.
            If ret < 0 Then Exit Sub

            ' Activating (0,1) and scrolling it to the top left resets both scroll bars; the
            ' cursor then returns to column 0 without scrolling away.
            spdMain.ActiveSheet.SetActiveCell(0, 1)
            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            ' The main window is brought forward before the progress form closes.
            FK01_FncToTopGamen(Me.Handle, strMsg)

            m_frmSyori.Close()
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' チェックボタン処理
            SubChangeMode((MyMode.Display))

        Catch ex As Exception
            '例外がスローされた時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' GetFrame(0) of a new StackTrace is this method itself, so the text names
            ' btnSearch_Click, not the place the exception was raised.
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            Try
                ' Only reached with the progress form still open after an early exit or exception;
                ' errors while closing it are ignored so the form is still re-enabled.
                If m_frmSyori IsNot (Nothing) Then
                    FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch e2 As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' データの取得
    ''' </summary>
    Private Function GetNskData() As Integer
        Dim strErrMsg As String = ""
        Dim ret As Integer = -255

        Try

            ' The previous result is disposed so only the current search's DataSet is held.
            If _dataSet IsNot Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If
            _dataSet = New DataSet

            ' データの取得
            ret = CutDetailReport.GetData(m_curJoken, _dataSet, strErrMsg)
            ' Any negative result from GetData becomes -255; a message appears only if GetData
            ' filled strErrMsg.
            If ret < 0 Then
                ret = -255
                ' Exit Try still runs Finally before returning.
                Exit Try
            End If

            ret = 0

        Catch ex As Exception
            '例外がスローされた時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim strMsg As String = ""
        Dim ret As Integer = -255

        Try
            ' Index n in cboKey2 or cboKey3 matches index n-1 in cboKey1, and index 0 there means
            ' no key (see the check below). Example: key1 at 2 and key2 at 3 select the same key.
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                Me.ActiveControl = cboKey2
                strMsg = "並べ替えの選択が重複しています"
                GoTo PROC_END
            End If

            ' Key2 and key3 share the same indexing, so they are compared directly; both at 0 (no
            ' key) is allowed.
            If cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 Or
                (cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                Me.ActiveControl = cboKey3
                strMsg = "並べ替えの選択が重複しています"
                GoTo PROC_END
            End If

            If cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                Me.ActiveControl = cboKey2
                strMsg = "並べ替え３を指定する場合は並べ替え２を指定してください"
                GoTo PROC_END
            End If

            '伝票日付範囲入力チェック
            If Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" Then
                ' The dates are compared as strings, which orders them correctly only while both
                ' boxes use the same zero-padded year-month-day form; a blank end skips the check.
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    'エラーメッセージ
                    Me.ActiveControl = txtDenYmdTo
                    strMsg = "切断日の範囲指定が不正です"
                    GoTo PROC_END
                End If
            End If

            '更新日範囲入力チェック
            If Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" Then
                ' Same string comparison as the slip-date range above.
                If txtChgYmdFr.Text > txtChgYmdTo.Text Then
                    'エラーメッセージ
                    Me.ActiveControl = txtChgYmdTo
                    strMsg = "更新日の範囲指定が不正です"
                    GoTo PROC_END
                End If
            End If

            ' Return inside Try still runs Finally, which shows nothing because strMsg is empty.
            Return 0

PROC_END:
            ' The form is re-enabled before the message box, and strMsg is cleared afterwards so
            ' Finally does not show it a second time; ret stays -255.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strMsg = ""

        Catch ex As Exception
            '例外がスローされた時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Copies key values into m_preKey and display names into m_keyNm for levels PI_StartKeyNo down
    ''' to PI_EndKeyNo. Because the loop steps -1, start must not be below end, or nothing is
    ''' copied. ShowDataHyo passes 3..1 for the first row and afterwards the range it just closed,
    ''' so m_keyNm holds the open group's name when its subtotal is written. Index 0 is never
    ''' written here.
    ''' </summary>
    Private Function SetPreKey(ByRef PI_Row As DataRow,
                               ByRef PO_ErrMsg As String,
                               ByVal PI_StartKeyNo As Integer,
                               ByVal PI_EndKeyNo As Integer) As Integer
        Dim PO_ret As Integer = -255

        Try
            PO_ErrMsg = ""

            For i As Integer = PI_StartKeyNo To PI_EndKeyNo Step -1
                '前キー設定
                If m_curJoken.ColNm_Key(i) = "" Then
                    ' A level with no key column stores an empty key, so equal empties never look
                    ' like a change.
                    m_preKey(i) = ""
                Else
                    m_preKey(i) = Trim(PI_Row(m_curJoken.ColNm_Key(i)))
                End If

                'キー名
                If m_curJoken.ColNm_KeyRm(i) = "" Then
                    m_keyNm(i) = ""
                Else
                    If m_curJoken.ColNm_KeyIsDate(i) = True Then
                        ' Only used when ColNm_KeyIsDate is True, which btnSearch_Click clears for
                        ' all three levels before each search.
                        m_keyNm(i) = Com06_DayFmt(Com06_99toDD((PI_Row(m_curJoken.ColNm_KeyRm(i)))))
                    Else
                        m_keyNm(i) = PI_Row(m_curJoken.ColNm_KeyRm(i))
                    End If
                End If
            Next i

            PO_ret = 0

        Catch ex As Exception
            '例外がスローされた時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        End Try

        Return PO_ret
    End Function
#End Region

#Region " 抽出データシート表示 "
    ''' <summary>
    ''' シートデータを抽出データで表示
    ''' </summary>
    Private Function ShowDataHyo() As Integer
        Dim strErrMsg As String = ""

        Dim dt As DataTable

        ' PB_keyNoS and PB_keyNoE hold the level range last closed; starting at 3..1 makes the
        ' first SetPreKey fill every level.
        Dim PB_keyNoS As Integer = 3
        Dim PB_keyNoE As Integer = 1
        Dim ret As Integer = -255
        Dim k As Integer

        Try

            _reportSheet.RowCount = 0

            '抽出項目
            _reportSheet.Columns.Remove(1, _reportSheet.Columns.Count - 2)

            ' Removing Count-2 columns from index 1 keeps only the first and last columns; adding
            ' n-1 then leaves column 0 for No plus n item columns. Example: 10 columns and 5 items
            ' give 2 after removal, then 6.
            _reportSheet.Columns.Add(1, m_curJoken.DisplayLine1Items.Count - 1)
            ' Each record and each total uses LineCount rows, and the header matches with one row
            ' per line.
            _reportSheet.ColumnHeader.Rows.Count = m_curJoken.LineCount

            For i As Integer = 0 To m_curJoken.LineCount - 1
                _reportSheet.ColumnHeader.Rows(i).Height = 21
            Next i

            For k = 0 To m_curJoken.DisplayLine1Items.Count - 1
                _reportSheet.Columns(k + 1).Width = m_curJoken.DisplayLine1Items(k).cellWidth
                _reportSheet.ColumnHeader.Cells(0, k + 1).Text = m_curJoken.DisplayLine1Items(k).JpnNm

                If m_curJoken.LineCount = 2 Then
                    If _reportSheet.Columns(k + 1).Width < m_curJoken.DisplayLine2Items(k).cellWidth Then
                        _reportSheet.Columns(k + 1).Width = m_curJoken.DisplayLine2Items(k).cellWidth
                    End If
                    _reportSheet.ColumnHeader.Cells(1, k + 1).Text = m_curJoken.DisplayLine2Items(k).JpnNm

                End If

            Next k


            ' Sheet sorting moves single rows, so it is allowed only when each record is one row.
            If m_curJoken.LineCount = 1 Then
                _reportSheet.Columns(0, _reportSheet.Columns.Count - 1).AllowAutoSort = True
            Else
                _reportSheet.Columns(0, _reportSheet.Columns.Count - 1).AllowAutoSort = False
            End If

            '計初期化
            _groupTotals(0).Initialize()
            ' Index 0 holds the grand total; indexes 1 to 3 hold the key levels.
            _groupTotals(1).Initialize()
            _groupTotals(2).Initialize()
            _groupTotals(3).Initialize()


            ' btnSearch_Click guarantees at least one row, which the SetPreKey call on Rows(0)
            ' needs.
            dt = _dataSet.Tables(0)

            '前キー設定
            If SetPreKey(dt.Rows(0), strErrMsg, PB_keyNoS, PB_keyNoE) < 0 Then
                GoTo PROC_END
            End If

            For i As Integer = 0 To dt.Rows.Count - 1

                ' The first row starts every group, so no subtotal can precede it.
                If i = 0 Then
                    'データをシートへ表示
                    If AddRowHyo_Meisai(dt.Rows(i), strErrMsg) < 0 Then
                        GoTo PROC_END
                    End If

                Else

                    '現キー設定
                    For j As Integer = 1 To 3
                        ' Levels without a key column keep their old m_curKey value.
                        If m_curJoken.ColNm_Key(j) <> "" Then
                            m_curKey(j) = Trim(dt.Rows(i).Item(m_curJoken.ColNm_Key(j)))
                        End If
                    Next j

                    ' When key 2 or key 3 is unset this condition is true even for identical keys.
                    ' That is harmless: AddRowHyo_Kei writes nothing for unset levels, and only
                    ' their totals are reset. Example: with only key1 set and unchanged, levels 3
                    ' and 2 are "closed" silently.
                    If Not (m_preKey(1) = m_curKey(1) And
                        (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) And
                        (m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3))) Then

                        '集計をシートに反映
                        If m_preKey(1) = m_curKey(1) And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then
                            ' Range of levels to close: key1 and key2 unchanged closes level 3
                            ' only; key1 unchanged closes 3 and 2; a new key1 closes 3 down to 1.
                            ' Higher levels stay open.
                            PB_keyNoS = 3
                            PB_keyNoE = 3
                        ElseIf m_preKey(1) = m_curKey(1) Then
                            PB_keyNoS = 3
                            PB_keyNoE = 2
                        Else
                            PB_keyNoS = 3
                            PB_keyNoE = 1
                        End If
                        ' Closing deepest first puts inner subtotals above outer ones, and each
                        ' total is reset only after it has been written. SetPreKey later reloads
                        ' this same range from the current row.
                        For k = PB_keyNoS To PB_keyNoE Step -1
                            If AddRowHyo_Kei(k, strErrMsg) < 0 Then
                                GoTo PROC_END
                            End If

                            '計クリア
                            _groupTotals(k).Initialize()
                        Next

                    End If

                    'データをシートへ表示
                    If AddRowHyo_Meisai(dt.Rows(i), strErrMsg) < 0 Then
                        GoTo PROC_END
                    End If

                End If

                '前キー名設定
                If SetPreKey(dt.Rows(i), strErrMsg, PB_keyNoS, PB_keyNoE) < 0 Then
                    GoTo PROC_END
                End If

                ' Checked after every row; jumping to PROC_END leaves the Try, so Finally shows
                ' the cancel message and ret stays -255.
                m_frmSyori.CountUp(1)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    strErrMsg = "処理を中止しました。"
                    GoTo PROC_END
                End If

            Next i

            '集計をシートに反映
            For k = 3 To 0 Step -1
                ' After the last row every level closes, down to 0 for the grand total.
                If AddRowHyo_Kei(k, strErrMsg) < 0 Then
                    GoTo PROC_END
                End If
            Next

            ' The grand-total block is the last one written, so freezing LineCount trailing rows
            ' keeps it pinned at the bottom.
            If m_curJoken.GokeiOn(0) = True Then
                _reportSheet.FrozenTrailingRowCount = m_curJoken.LineCount
            Else
                _reportSheet.FrozenTrailingRowCount = 0
            End If

            ret = 0

        Catch ex As Exception
            '例外がスローされた時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

PROC_END:

        Return ret
    End Function

    ''' <summary>
    ''' Appends one record as a block of LineCount rows, styles and fills each m_cellList cell, adds
    ''' its amounts to every total level, draws the separator and shades alternate records.
    ''' </summary>
    Private Function AddRowHyo_Meisai(ByRef PI_row As DataRow, ByRef PO_ErrMsg As String) As Integer
        Dim cellDef As CutDetailReport.CellDef
        Dim c As Integer
        Dim r As Integer
        Dim R_wk As Integer

        Dim ret As Integer = -255
        Try
            PO_ErrMsg = ""

            ' R_wk is the first row of the new block; the whole block starts as plain text style
            ' before per-cell styles.
            R_wk = _reportSheet.RowCount
            _reportSheet.RowCount += m_curJoken.LineCount
            _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            For i As Integer = 0 To m_cellList.Count - 1
                cellDef = m_cellList(i)

                ' Entries with no field name leave their cell blank in the text style.
                If cellDef.fieldNm <> "" Then
                    ' X is shifted by one past the No column and Y is the line within the block.
                    ' Example: pt (2,1) with R_wk 10 gives row 11, column 3.
                    c = cellDef.pt.X + 1
                    r = R_wk + cellDef.pt.Y

                    Select Case cellDef.cellType
                        Case CutDetailReport.enmCellType.RightTxt
                            _reportSheet.Cells(r, c).StyleName = CutDetailReportForm.C_STYLENAME_TEXT_RIGHT
                        Case CutDetailReport.enmCellType.CenterTxt
                            _reportSheet.Cells(r, c).StyleName = CutDetailReportForm.C_STYLENAME_TEXT_CNTER
                        Case CutDetailReport.enmCellType.Kin
                            _reportSheet.Cells(r, c).StyleName = CutDetailReportForm.C_STYLENAME_CURRENCY
                        Case CutDetailReport.enmCellType.Tnk
                            _reportSheet.Cells(r, c).StyleName = CutDetailReportForm.C_STYLENAME_TANKA
                        Case CutDetailReport.enmCellType.Sur
                            _reportSheet.Cells(r, c).StyleName = CutDetailReportForm.C_STYLENAME_SUR
                        Case CutDetailReport.enmCellType.Jur
                            _reportSheet.Cells(r, c).StyleName = CutDetailReportForm.C_STYLENAME_JUR
                        Case CutDetailReport.enmCellType.Sunpou
                            _reportSheet.Cells(r, c).StyleName = CutDetailReportForm.C_STYLENAME_SUNPOU
                        Case CutDetailReport.enmCellType.TaniJur
                            _reportSheet.Cells(r, c).StyleName = CutDetailReportForm.C_STYLENAME_TANIJUR
                        Case CutDetailReport.enmCellType.Hijyu
                            _reportSheet.Cells(r, c).StyleName = CutDetailReportForm.C_STYLENAME_HIJYU
                    End Select

                    Select Case cellDef.format
                        Case CutDetailReport.enmOutFormat.day
                            ' Day-format fields are converted and shown as formatted text rather
                            ' than a raw value.
                            _reportSheet.Cells(r, c).Text = Com06_DayFmt(Com06_99toDD((PI_row(cellDef.fieldNm))))
                        Case Else
                            _reportSheet.Cells(r, c).Value = PI_row(cellDef.fieldNm)
                    End Select
                End If
            Next i

            '集計
            For i As Integer = 0 To 3
                ' Every level, including the grand total, adds each row; INSU, JUR and TARGET_KIN
                ' must convert with CDec or the exception makes the method return -255.
                _groupTotals(i).Insu += CDec(PI_row("INSU"))
                _groupTotals(i).Weight += CDec(PI_row("JUR"))
                _groupTotals(i).Amount += CDec(PI_row("TARGET_KIN"))
            Next

            '区切り線
            If SpdWriteKeisen(False, R_wk, 0, m_curJoken.LineCount, _reportSheet.ColumnCount,
                              True, False, False, False) < 0 Then
                GoTo PROC_END
            End If

            '明細は水色
            If _reportSheet.RowCount > m_curJoken.LineCount Then
                If _reportSheet.Cells(R_wk - 1, 0).Text = "" Then
                ElseIf _reportSheet.Cells(R_wk - 1, 1).BackColor = gcolorLightBlue Then
                Else
                    _reportSheet.Cells(R_wk, 1, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).BackColor = gcolorLightBlue
                End If
            End If

            'No
            For i As Integer = 0 To m_curJoken.LineCount - 1
                ' No is written on every line of the record, so the next record's shading check
                ' finds text in column 0 of this block's last row.
                _reportSheet.Cells(R_wk + i, 0).Text = CStr(PI_row("DATA_NO"))
            Next
            ret = 0

        Catch ex As Exception
            '例外がスローされた時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        End Try

PROC_END:

        Return ret
    End Function

    ''' <summary>
    ''' 集計をシートに反映
    ''' </summary>
    ''' <param name="PI_KeyNo">キー番号</param>
    ''' <returns>復帰値</returns>
    ''' <remarks>集計をシートに反映</remarks>
    Private Function AddRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim cellDef As CutDetailReport.CellDef
        Dim r As Integer
        Dim c As Integer
        Dim R_wk As Integer

        Dim ret As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Returns 0 without adding rows when the level is switched off or, for levels 1 to 3,
            ' has no key column; the caller still resets that level's totals.
            If PI_KeyNo = 0 Then
                '合計
                If m_curJoken.GokeiOn(PI_KeyNo) = False Then
                    ret = 0
                    Exit Try
                End If
            Else
                If m_curJoken.GokeiOn(PI_KeyNo) = False Or
                   m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    ret = 0
                    Exit Try
                End If
            End If

            ' Uses the same block layout as a detail record so totals line up under their columns.
            R_wk = _reportSheet.RowCount
            _reportSheet.RowCount += m_curJoken.LineCount
            _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            For i As Integer = 0 To m_cellList.Count - 1
                cellDef = m_cellList(i)

                c = cellDef.pt.X + 1
                r = R_wk + cellDef.pt.Y

                ' Only the three amount fields are filled with totals; every other cell in the
                ' block stays blank.
                Select Case cellDef.fieldNm
                    Case "INSU"
                        _reportSheet.Cells(r, c).StyleName = C_STYLENAME_SUR
                        _reportSheet.Cells(r, c).Value = _groupTotals(PI_KeyNo).Insu
                    Case "JUR"
                        _reportSheet.Cells(r, c).StyleName = C_STYLENAME_JUR
                        _reportSheet.Cells(r, c).Value = _groupTotals(PI_KeyNo).Weight
                    Case "TARGET_KIN"
                        _reportSheet.Cells(r, c).StyleName = C_STYLENAME_CURRENCY
                        _reportSheet.Cells(r, c).Value = _groupTotals(PI_KeyNo).Amount
                End Select
            Next i

            _reportSheet.Cells(R_wk + m_curJoken.LineCount - 1, 1).ColumnSpan = 3
            ' The label is indented by one full-width space per level and spans columns 1 to 3 of
            ' the last line. Example: level 2 with key name A gives two spaces, then "A 計".
            _reportSheet.Cells(R_wk + m_curJoken.LineCount - 1, 1).Value = New String(ChrW(&H3000), PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"

            '区切り線
            If SpdWriteKeisen(True, R_wk, 0, m_curJoken.LineCount, _reportSheet.ColumnCount,
                              True, False, False, False) < 0 Then
                GoTo PROC_END
            End If

            ' Levels 1 to 3 get blue, green and firebrick text on lavender; other levels get the
            ' grand-total colours. Column 0 stays empty, which restarts the detail shading.
            Select Case PI_KeyNo
                Case 1
                    _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).ForeColor = Color.Blue
                    _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).BackColor = Color.Lavender
                Case 2
                    _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).ForeColor = Color.Green
                    _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).BackColor = Color.Lavender
                Case 3
                    _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).ForeColor = Color.Firebrick
                    _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).BackColor = Color.Lavender
                Case Else
                    _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).BackColor = gcolorGokeiBack
                    _reportSheet.Cells(R_wk, 0, _reportSheet.RowCount - 1, _reportSheet.ColumnCount - 1).ForeColor = gcolorGokeiFore
            End Select

            ret = 0

        Catch ex As Exception
            '例外がスローされた時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        End Try

PROC_END:

        Return ret
    End Function


#End Region
End Class
