' Runs a report search on this screen and renders the result in a two-sheet FarPoint spread.
' btnSearch_Click drives the sequence: FncErrCheck, SetJokenFromCtrl, GetHtuData, then either
' ShowDataGokei or ShowDataHyo, with the two-stage progress form m_frmSyori offering a cancel. The
' methods share the condition object m_curJoken, the DataSet m_ds and the key and total arrays
' m_preKey, m_curKey, m_keyNm and m_grpKei. SetSpdDefine must run before a search, because it
' binds m_shtHyo and m_shtSum to the sheets that the display step fills.
Imports VBReport
Imports GrapeCity.Win.Editors
Partial Public Class FRM_LS01_001
    Inherits MiteRio.FRM_COM01_001

    'データセットとカラムリストを保持
    '合計計算用構造体
    'キー項目の保持

#Region "スプレッドの設定"


    ''' <summary>
    ''' Binds m_shtHyo to sheet 0 (used for the detail view) and m_shtSum to sheet 1 (used for the
    ''' totals view). It then applies the shared grid settings and registers the named cell styles.
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        Dim msg As String = ""
        ' -255 is the failure result that every Exit Function below keeps. Only reaching the end
        ' of the Try sets 0, and the other Integer functions in this class follow the same
        ' convention.
        SetSpdDefine = -255

        Try

            ' ShowDataHyo and btnSearch_Click use these two fields in place of the sheet indexes,
            ' so they must be set before any search.
            m_shtHyo = spdMain.Sheets(0)
            m_shtSum = spdMain.Sheets(1)

            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            '		'フォーカスがあるとき(アクティブ)は選択行の色を変更(前景色を設定しておくこと)
            SpdComm.SetFocusIndicator(spdMain)
            '.InputMap座標による範囲指定(ColumnHeader.Cell(0,1).SetRange(0,1,1,1)と同義)
            '		spd.Sheets(0).InputMap座標変更
            SpdComm.ChangeInputmap(spdMain)
            'シートの座標系(アルファベットor数値)−>数値だと、R1C1に注意！
            spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spdMain.Sheets(1).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            'OperationMode
            spdMain.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            spdMain.Sheets(1).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            'RowHeaderの非表示
            spdMain.Sheets(0).RowHeader.Visible = False
            spdMain.Sheets(1).RowHeader.Visible = False

            'Enum	説明
            'GeneralCellType	全てのセルタイプ (デフォルト)
            'EditCellTypeBase	編集可能なセルタイプ
            'GridCellTypeBase	固定表示のセルタイプ

            'テキストタイプ
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, msg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) Then Exit Function
            ' Each AddNamedStyle call ends the function with -255 when it returns True. Any text
            ' it put into msg is then shown by the Finally block.
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, msg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) Then Exit Function
            'テキストタイプ(センタリング)
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CNTER, msg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) Then Exit Function

            '通貨タイプ
            '	通常
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, msg, True, True, True, _
                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) Then Exit Function
            '	単価
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, _
                    -999999999, 999999999, True, msg, True, True, True, _
                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) Then Exit Function
            '	数量
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, _
                                -9999999, 9999999, True, msg, True, True, True, _
                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) Then Exit Function
            '	重量
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, _
                                -9999999, 9999999, True, msg, True, True, True, _
                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) Then Exit Function
            '	寸法
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU, 2, _
                                0, 999999.99, True, msg, True, True, True, _
                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) Then Exit Function
            '	単位量
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANIJUR, 6, _
                                0, 999999.999999, True, msg, True, True, True, _
                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) Then Exit Function
            '	比重
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_HIJYU, 6, _
                            0, 9999.999999, True, msg, True, True, True, _
                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) Then Exit Function
            '	皿厚
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_KOUSA, 3, _
                          0, 9.999, True, msg, True, True, True, _
                          FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) Then Exit Function

            'キーの列は非表示にする
            spdMain.Sheets(0).Columns.Item(0).Visible = False
            ' Column 0 holds the key on both sheets and stays hidden. ShowDataHyo keeps it when
            ' rebuilding columns, and btnSearch_Click moves the active cell there last.
            spdMain.Sheets(1).Columns.Item(0).Visible = False


            ' MergePolicy.Always shows adjacent equal values in columns 1 to 6 of the totals sheet
            ' as one merged cell, so a repeated group value appears only once.
            With spdMain.Sheets(1)
                .SetColumnMerge(1, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(2, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(3, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(4, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(5, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(6, FarPoint.Win.Spread.Model.MergePolicy.Always)
            End With

            SetSpdDefine = 0

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message names the class and method
            ' in which the exception was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' msg stays empty on success, so the warning appears only when a style call or the
            ' Catch block filled it.
            If msg <> "" Then
                MessageBox.Show(msg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

#End Region

#Region "内訳ボタン押下"

    ''' <summary>
    ''' Opens FRM_LS01_002 for the selected condition and then rebuilds the condition combo and
    ''' controls from m_curJoken. When the dialog returns OK, it reruns the search.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        Dim msg As String = ""
        Dim frm As FRM_LS01_002 = Nothing

        Try

            If Me.spdMain.Visible = True Then
                Call Me.SaveColumnWidth()
            End If
            ' m_curJoken is refreshed from the screen before the dialog opens. Afterwards the
            ' screen is rebuilt from m_curJoken, whatever the dialog returned.
            Call SetJokenFromCtrl()
            frm = New FRM_LS01_002(cboJoken.SelectedItem.Text)
            Dim dret As DialogResult = frm.ShowDialog(Me)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The combo ends up with a single entry, m_curJoken.JokenNm, selected at index 0.
            cboJoken.Items.Clear()
            cboJoken.AddList(m_curJoken.JokenNm, "")
            cboJoken.SelectedIndex = 0
            Call SetCtrlFromJoken()

            If dret = Windows.Forms.DialogResult.OK Then
                ' btnSearch_Click disables and re-enables the form itself, and this Finally block
                ' re-enables it again afterwards.
                Call btnSearch_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If msg <> "" Then
                MessageBox.Show(msg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' The dialog is disposed on every path, including when the search it triggered ended
            ' with a message.
            If Not frm Is Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "画面モード変更"

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim msg As String = ""

        Try

            ' The form stays disabled with a wait cursor until the Finally block. That block
            ' re-enables it on every exit, including the early Exit Sub returns.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' On a validation failure, FncErrCheck shows its own message and re-enables the form,
            ' so this exit leaves msg empty. The progress form has not been created at this point.
            If FncErrCheck() < 0 Then Exit Sub

            'カーソルを砂時計にし
            '処理中であることを表示
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
            ' The value 1 here matches the single CountUp(0) after the fetch. The call is repeated
            ' with the row count before drawing, matching one CountUp(1) per row in ShowDataHyo.
            m_frmSyori.SetBarValue(1, 0, 0)

            If radNouhinAll.Checked Then
                ' The log entry records the condition name, the date range and the label of the
                ' checked status radio. If no radio is checked, nothing is logged.
                FK01.FK01_WriteOpeLog("集計", cboJoken.Text & ", 発注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", 納入状況: " & radNouhinAll.Text)
            ElseIf radNouhinSumi.Checked Then
                FK01.FK01_WriteOpeLog("集計", cboJoken.Text & ", 発注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", 納入状況: " & radNouhinSumi.Text)
            ElseIf radNouhinZan.Checked Then
                FK01.FK01_WriteOpeLog("集計", cboJoken.Text & ", 発注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", 納入状況: " & radNouhinZan.Text)
            End If

            ' The old result is hidden and emptied before the fetch, so stale rows never mix with
            ' the new ones.
            Me.spdMain.Visible = False
            Me.spdMain.ActiveSheet.RowCount = 0

            '選択されたテキストから条件情報を取得する

            Call SetJokenFromCtrl()

            Dim i As Integer
            ' The date flags of all three keys are cleared after the controls are read. From here
            ' on, SetPreKey formats a key name as a date only if a flag is set again.
            For i = 1 To 3
                m_curJoken.ColNm_KeyIsDate(i) = False
            Next i

            '********************************************************************
            'データ取得実行
            '********************************************************************
            If GetHtuData() < 0 Then Exit Sub

            ' DoEvents lets the progress form process a Cancel click before CancelClicked is read.
            m_frmSyori.CountUp(0)
            Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                msg = "処理を中止しました。"
                Exit Sub
            End If
            'データが取れなかった場合は表示せずに終了する
            If m_ds.Tables(0).Rows.Count = 0 Then
                ' This empty-result check also protects ShowDataHyo, which reads Rows(0) without
                ' testing the row count.
                msg = "集計結果は０件でした。"
                Exit Sub
            End If

            m_frmSyori.SetBarValue(m_ds.Tables(0).Rows.Count, 0, 0)

            ' m_cellList holds the Hyoji_1 items followed by the Hyoji_2 items. With 4 items on
            ' each line, entries 0-3 come from the first header line and entries 4-7 from the
            ' second.
            m_cellList.Clear()
            Dim j As Integer
            For j = 0 To m_curJoken.Hyoji_1.Count - 1
                '出力項目配列作成
                m_cellList.Add(m_curJoken.Hyoji_1(j))
            Next j
            For j = 0 To m_curJoken.Hyoji_2.Count - 1
                '出力項目配列作成
                m_cellList.Add(m_curJoken.Hyoji_2(j))
            Next j

            ' SyukeiGokei selects both the fetch in GetHtuData and the sheet used here.
            ' GetGokeiData output goes to the totals sheet, GetData output goes to the detail
            ' sheet, and the other sheet is hidden.
            If m_curJoken.SyukeiGokei Then
                spdMain.ActiveSheet = m_shtSum
                spdMain.Sheets(0).Visible = False
                spdMain.Sheets(1).Visible = True
                '********************************************************************
                'データ表示準備実行(合計)
                '********************************************************************
                If ShowDataGokei() < 0 Then
                    Exit Sub
                End If
            Else
                spdMain.ActiveSheet = m_shtHyo
                spdMain.Sheets(0).Visible = True
                spdMain.Sheets(1).Visible = False
                '********************************************************************
                'データ表示準備実行
                '********************************************************************
                If ShowDataHyo() < 0 Then
                    Exit Sub
                End If
            End If


            '先頭の列にフォーカスを戻す
            Me.spdMain.ActiveSheet.SetActiveCell(0, 1)
            ' Showing column 1 at the top-left first scrolls the grid fully up and left. The
            ' active cell then moves to hidden column 0 with Nearest positioning, which scrolls
            ' only if needed.
            Me.spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
            Me.spdMain.ActiveSheet.SetActiveCell(0, 0)
            Me.spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            '最前面にする
            FK01.FK01_FncToTopGamen(Me.Handle, msg)
            '処理中メッセージを閉じる
            m_frmSyori.Close()
            ' Setting m_frmSyori to Nothing tells the Finally block that the progress form is
            ' already closed.
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' モードを【表示】へ
            SubChangeMode(MyMode.Hyoji)
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            Try
                ' The progress form is still open only after an early exit or an exception. Any
                ' error while closing it is ignored so that the form is still re-enabled below.
                If Not m_frmSyori Is Nothing Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    '処理中メッセージを閉じる
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If msg <> "" Then
                MessageBox.Show(msg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

#Region "データ取得 "

    '********************************************************************
    '*  [処理名]  データ取得処理
    '********************************************************************
    Private Function GetHtuData() As Integer

        Dim msg As String = ""

        GetHtuData = -255

        Try

            ' The previous DataSet is disposed and replaced, so after this point m_ds holds only
            ' the current fetch.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet

            ' Both fetch routines receive m_ds and msg. A negative result leaves -255, and the
            ' Finally block shows msg.
            If m_curJoken.SyukeiGokei = False Then
                If MDL_LS01_001.GetData(m_curJoken, m_ds, msg) < 0 Then
                    Exit Function
                End If
            Else
                If MDL_LS01_001.GetGokeiData(m_curJoken, m_ds, msg) < 0 Then
                    Exit Function
                End If
            End If

            GetHtuData = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

#End Region

#Region "画面エラー検証"

    ''' <summary>
    ''' 総合内容の入力値を検証する
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim msg As String = ""

        ' Returns 0 only when every check passes. On a failed check it shows the message, focuses
        ' the offending control, re-enables the form for the caller and returns -255.
        FncErrCheck = -255

        Try

            ' Key 1's index is compared with key 2's index minus 1, so the key 2 and key 3 lists
            ' are offset by one, and index 0 there is treated as no key by the checks below. For
            ' example, key 1 at index 2 and key 2 at index 3 are reported as a duplicate.
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                ActiveControl = cboKey2
                msg = "並べ替えの選択が重複しています"

            ElseIf cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 Or (cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                ' Keys 2 and 3 share the same offset, so they are compared directly. Both being at
                ' 0 (no key) is allowed.
                ActiveControl = cboKey3
                msg = "並べ替えの選択が重複しています"

            ElseIf cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                ' Key 3 without key 2 is rejected, so the chosen keys are filled from the left.
                ActiveControl = cboKey2
                msg = "並べ替え３を指定する場合は並べ替え２を指定してください"

            ElseIf Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" AndAlso txtDenYmdFr.Text > txtDenYmdTo.Text Then
                ' The range is compared as text, so both boxes must hold the same fixed-width date
                ' layout. A blank end on either side skips the check.
                ActiveControl = txtDenYmdTo
                msg = "発注日の範囲指定が不正です"

            ElseIf Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" AndAlso txtChgYmdFr.Text > txtChgYmdTo.Text Then
                ActiveControl = txtChgYmdTo
                msg = "更新日の範囲指定が不正です"

            Else
                FncErrCheck = 0
                ' Exit Try still runs the Finally block, but msg is empty there, so nothing is
                ' shown.
                Exit Try
            End If

            ' The caller disabled the form, so it is re-enabled before the message box. msg is
            ' then cleared so that the Finally block does not show the message a second time.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(msg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            msg = ""

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

#End Region


#Region "前回キーを集める"
    '------------------------------------------------------------------------------------------------------------------------------------------------------
    '前回キーを設定する
    '------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function SetPreKey(ByRef PI_Row As DataRow, _
                               ByRef PO_ErrMsg As String, _
                               ByVal PI_StartKeyNo As Integer, _
                               ByVal PI_EndKeyNo As Integer) As Integer
        ' Refreshes m_preKey and m_keyNm from one row for key levels PI_StartKeyNo down to
        ' PI_EndKeyNo, so the start must be at least the end. For example, 3 and 1 refreshes all
        ' three levels, while 3 and 3 refreshes only level 3. Errors come back through PO_ErrMsg
        ' with -255 and are not shown here.
        SetPreKey = -255

        Try
            PO_ErrMsg = ""

            Dim i As Integer
            For i = PI_StartKeyNo To PI_EndKeyNo Step -1
                '前回のキー項目情報を更新する
                If m_curJoken.ColNm_Key(i) = "" Then
                    ' A level with no key column is stored as an empty string, and the row is not
                    ' read for it.
                    m_preKey(i) = ""
                Else
                    m_preKey(i) = Trim(PI_Row(m_curJoken.ColNm_Key(i)))
                End If

                'キー項目名称
                If m_curJoken.ColNm_KeyRm(i) = "" Then
                    m_keyNm(i) = ""
                Else
                    If m_curJoken.ColNm_KeyIsDate(i) Then
                        ' Date-flagged names are converted by Com06_99toDD and formatted by
                        ' Com06_DayFmt. Other names are stored as the raw field value.
                        m_keyNm(i) = Com06_DayFmt(Com06_99toDD(PI_Row(m_curJoken.ColNm_KeyRm(i))))
                    Else
                        m_keyNm(i) = PI_Row(m_curJoken.ColNm_KeyRm(i))
                    End If
                End If
            Next i

            SetPreKey = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

#End Region

#Region "印刷・表示データ作成 "

    ''' <summary>
    ''' Builds the detail sheet as a control-break report over m_ds.Tables(0), whose rows must
    ''' arrive grouped by the three keys. For each record it adds subtotal rows when a key changes,
    ''' then a detail row. After the last record it adds every level's total.
    ''' </summary>
    Private Function ShowDataHyo() As Integer
        Dim msg As String = ""
        Dim dt As DataTable
        ' levelst and levelend give the range of key levels, counted from 3 downward, whose totals
        ' are printed and whose previous keys are refreshed. They start at 3 and 1 so that the
        ' first row fills every level.
        Dim levelst As Integer = 3
        Dim levelend As Integer = 1     '納期単位の集計を行う

        ShowDataHyo = -255

        Try

            m_shtHyo.RowCount = 0
            ' Removing Count - 2 columns from index 1 keeps only key column 0 and the last column.
            ' Adding Hyoji_1.Count - 1 then gives Hyoji_1.Count + 1 columns; for example, 5 items
            ' give 2 + 4 = 6 columns, with the items in columns 1 to 5.
            m_shtHyo.Columns.Remove(1, m_shtHyo.Columns.Count - 2)
            '列数の設定
            '列の追加
            m_shtHyo.Columns.Add(1, m_curJoken.Hyoji_1.Count - 1)

            'ヘッダの行数を設定する
            m_shtHyo.ColumnHeader.Rows.Count = m_curJoken.LineCount

            Dim i As Integer

            For i = 0 To m_curJoken.LineCount - 1
                m_shtHyo.ColumnHeader.Rows.Item(i).Height = 21
            Next i

            ' Item i goes to column i + 1 because column 0 holds the key. With two header lines,
            ' Hyoji_2 needs at least as many items as Hyoji_1, and the column takes the wider of
            ' the two widths.
            For i = 0 To m_curJoken.Hyoji_1.Count - 1
                '列幅と列見出しを設定する
                m_shtHyo.Columns.Item(i + 1).Width = m_curJoken.Hyoji_1(i).cellWidth
                m_shtHyo.ColumnHeader.Cells(0, i + 1).Text = m_curJoken.Hyoji_1(i).JpnNm

                If m_curJoken.LineCount = 2 Then
                    If m_shtHyo.Columns.Item(i + 1).Width < m_curJoken.Hyoji_2(i).cellWidth Then
                        m_shtHyo.Columns.Item(i + 1).Width = m_curJoken.Hyoji_2(i).cellWidth
                    End If

                    m_shtHyo.ColumnHeader.Cells(1, i + 1).Text = m_curJoken.Hyoji_2(i).JpnNm
                End If
            Next i

            ' Columns.Item(0, Count - 1) spans every column. Sorting by header is therefore
            ' enabled on all columns with one header line and on none with two.
            If m_curJoken.LineCount = 1 Then
                '行が１の時のみ全項目が降順ソートされるようにする
                m_shtHyo.Columns.Item(0, m_shtHyo.Columns.Count - 1).AllowAutoSort = True
            Else
                m_shtHyo.Columns.Item(0, m_shtHyo.Columns.Count - 1).AllowAutoSort = False
            End If

            '********************************************************************
            '*印刷準備
            '********************************************************************
            'テーブルから最初のレコードを取り出してキーを保持
            '数量.重量の合計をクリア
            m_grpKei(0).Initialize()
            ' Index 0 is printed only after the last record, and indexes 1 to 3 at breaks of the
            ' matching key level. All four are cleared before the walk.
            m_grpKei(1).Initialize()
            m_grpKei(2).Initialize()
            m_grpKei(3).Initialize()

            ' Rows(0) below needs at least one row, which btnSearch_Click checks before calling
            ' this function.
            dt = m_ds.Tables(0)

            '前回キー項目を集める
            If SetPreKey(dt.Rows(0), msg, levelst, levelend) < 0 Then Exit Function

            For cntRec As Integer = 0 To dt.Rows.Count - 1

                ' The first record has nothing to compare against, so it is added without a break
                ' test.
                If cntRec = 0 Then
                    '明細行の追加
                    If AddRowHyo_Meisai(dt.Rows(cntRec), msg) < 0 Then Exit Function
                Else
                    '２レコード目以降ならば
                    'カレントキーの集野
                    For i = 1 To 3
                        If m_curJoken.ColNm_Key(i) <> "" Then
                            ' Values are trimmed just as SetPreKey trims m_preKey, so trailing
                            ' spaces do not cause a false break.
                            m_curKey(i) = Trim(dt.Rows(cntRec).Item(m_curJoken.ColNm_Key(i)))
                        End If
                    Next i

                    '計行を出すか判定（発生したキーブレイクセクション以降の計を表示する）


                    If m_preKey(1) = m_curKey(1) And _
                            (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) And _
                            (m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3)) Then
                        'キーが全て一致した場合は集計しない
                    Else
                        '計行を出す条件と項目の決定
                        If m_preKey(1) = m_curKey(1) And _
                                (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then
                            'key1,key2が一致した場合、key2までの合計を行う
                            levelst = 3
                            ' The no-break test above holds only when key 2 and key 3 columns are
                            ' both set. With only two keys, equal keys fall through to this branch
                            ' and print the level-3 total.
                            levelend = 3
                        ElseIf m_preKey(1) = m_curKey(1) Then
                            'key1が一致した場合、key2,3の合計を行う
                            levelst = 3
                            ' Key 2 changed under the same key 1. For example, A/B/C followed by
                            ' A/D/E prints the level 3 total and then the level 2 total.
                            levelend = 2
                        Else
                            levelst = 3
                            ' Key 1 changed, so levels 3, 2 and 1 are printed innermost first. For
                            ' example, A/B/C followed by F/B/C prints all three.
                            levelend = 1
                        End If

                        '計行の印字（合計はlevelendからlevelstに降順に印字する）
                        Dim j As Integer
                        ' Each printed level's accumulator is reset right after its row, so the
                        ' next group starts from zero while the unprinted levels keep their
                        ' running values.
                        For j = levelst To levelend Step -1
                            If AddRowHyo_Kei(j, msg) < 0 Then Exit Function
                            m_grpKei(j).Initialize()
                        Next j
                    End If

                    '明細行の追加
                    If AddRowHyo_Meisai(dt.Rows(cntRec), msg) < 0 Then Exit Function
                End If

                '前回キー項目を集める
                If SetPreKey(dt.Rows(cntRec), msg, levelst, levelend) < 0 Then Exit Function

                ' SetPreKey runs only after the subtotal and detail rows, so m_preKey and m_keyNm
                ' still describe the ended group while those rows are added. Outer levels did not
                ' change, so only levelst to levelend are refreshed. After a record with no break,
                ' the previous range is reused and rewrites values that are already equal.
                m_frmSyori.CountUp(1)
                Application.DoEvents()

                ' A Cancel click ends the build with -255, and the Finally block shows the
                ' message.
                If m_frmSyori.CancelClicked Then
                    msg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            'EOR処理
            Dim iInLoop As Integer
            ' After the last record every level is closed from 3 down to 0, so the level-0 total
            ' comes last.
            For iInLoop = 3 To 0 Step -1
                If AddRowHyo_Kei(iInLoop, msg) < 0 Then Exit Function
            Next

            ' With the level-0 total enabled, the last LineCount rows stay fixed at the bottom of
            ' the sheet while the rows above scroll. These are the rows appended last, after
            ' AddRowHyo_Kei(0).
            If m_curJoken.GokeiOn(0) Then
                m_shtHyo.FrozenTrailingRowCount = m_curJoken.LineCount
            Else
                m_shtHyo.FrozenTrailingRowCount = 0
            End If

            ShowDataHyo = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

#End Region

End Class
