' Sets up the order-detail spreadsheet, then runs the search and fills it. SetSpdDefine must run
' first: it binds m_shtHyo to sheet 0 and m_shtSum to sheet 1, and registers the named cell
' styles. A search goes through these steps in order: validate the condition controls, copy them
' into MDL_LU06_Main.m_curJoken, load _dataSet with GetJyuData, then render either the one-line
' table or the total table. While ShowDataHyo walks the rows, it uses m_preKey, m_curKey, m_keyNm
' and _subtotals to spot key changes and write subtotal rows. The progress form m_frmSyori is
' shared across these steps and is closed in every exit path of the search. Methods return 0 on
' success and -255 on failure, and they show their own error message.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType

Partial Public Class OrderDetailForm
    Inherits FRM_COM01_001



    Private Function SetSpdDefine() As Integer

        ' Error text is collected here and shown once in the Finally block, so both a failed style
        ' registration and an exception end in the same message box.
        Dim strMsg As String = ""
        ' Starts as the failure code; it becomes 0 only after every style and sheet setting has
        ' succeeded.
        SetSpdDefine = -255

        Try
            ' スプレッドシートの設定
            m_shtHyo = spdMain.Sheets(0)
            ' Sheet 0 is the one-line summary table and sheet 1 is the total table; the search
            ' switches between them by SyukeiGokei.
            m_shtSum = spdMain.Sheets(1)

            ' シートタブを表示する
            spdMain.TabStripPolicy = TabStripPolicy.Always

            'フォーカスインジケータ
            SpdComm.SetFocusIndicator(spdMain)
            'ChangeInputmap
            SpdComm.ChangeInputmap(spdMain)

            ' R1C1 reference style is set on both sheets so their cell references use numeric row
            ' and column indexes.
            spdMain.Sheets(0).ReferenceStyle = ReferenceStyle.R1C1
            spdMain.Sheets(1).ReferenceStyle = ReferenceStyle.R1C1

            '集計表、集計合計表
            spdMain.Sheets(0).OperationMode = OperationMode.Normal
            spdMain.Sheets(1).OperationMode = OperationMode.Normal

            '行ヘッダを非表示にする
            spdMain.Sheets(0).RowHeader.Visible = False
            spdMain.Sheets(1).RowHeader.Visible = False

            ' Each named style is registered in turn, and a nonzero return stops setup with -255.
            ' The return value stays -255, and the helper's strMsg is shown in Finally.
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strMsg, 255,
                                            True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strMsg, 255,
                                            True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CNTER, strMsg, 255,
                                            True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If
            ' Currency style with 0 decimals and a range of ±99999999999999, for whole amounts.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_CURRENCY, 0,
                                            -99999999999999, 99999999999999,
                                 True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                 LeadingZero.No) <> 0 Then
                Exit Function
            End If
            ' Unit price, quantity and order-weight styles take their decimal places from FK01
            ' settings instead of fixed numbers.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA,
                                            FK01.gKetaTANKA_SYOSU_DISP,
                                            -999999999, 999999999,
                                 True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                 LeadingZero.No) <> 0 Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR,
                                            FK01.gKetaSUR_SYOSU_DISP,
                                            -9999999, 9999999,
                                 True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                 LeadingZero.No) <> 0 Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR,
                                            FK01.gKetaJUR_SYOSU_DISP,
                                            -9999999, 9999999,
                                 True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                 LeadingZero.No) <> 0 Then
                Exit Function
            End If
            ' The remaining styles use fixed decimals and non-negative ranges. For example, this
            ' one allows 0 to 999999.99 with 2 decimals, and the last one allows 0 to 9.999 with 3
            ' decimals.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU,
                                            2,
                                            0, 999999.99,
                                 True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                 LeadingZero.No) <> 0 Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANIJUR,
                                            6,
                                            0, 999999.999999,
                                 True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                 LeadingZero.No) <> 0 Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_HIJYU,
                                            6,
                                            0, 9999.999999,
                                 True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                 LeadingZero.No) <> 0 Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_KOUSA,
                                            3,
                                            0, 9.999,
                                 True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                 LeadingZero.No) <> 0 Then
                Exit Function
            End If


            ' Column 0 is kept on both sheets but hidden; ShowDataHyo preserves it when it
            ' rebuilds the columns.
            spdMain.Sheets(0).Columns(0).Visible = False
            spdMain.Sheets(1).Columns(0).Visible = False

            ' On the total table, columns 1 to 6 always merge adjacent cells with equal values, so
            ' repeated group values show as one block.
            With spdMain.Sheets(1)
                .SetColumnMerge(1, MergePolicy.Always)
                .SetColumnMerge(2, MergePolicy.Always)
                .SetColumnMerge(3, MergePolicy.Always)
                .SetColumnMerge(4, MergePolicy.Always)
                .SetColumnMerge(5, MergePolicy.Always)
                .SetColumnMerge(6, MergePolicy.Always)
            End With

            SetSpdDefine = 0
        Catch ex As Exception
            ' GetFrame(0) is the current method, so the message names the class and the method
            ' where the exception happened.
            Dim Bt As New StackTrace()
            Dim Sf As StackFrame = Bt.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString & vbCrLf & Sf.GetMethod.Name
        Finally
            If (strMsg <> "") Then
                MessageBox.Show(strMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


#Region "検索"
    ''' <summary>
    ''' 画面－詳細ボタン（btnSyosai）クリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        ' Any text set here is shown in Finally. That block also re-enables the form and disposes
        ' the dialog, including after the early Exit Sub.
        Dim errMsg As String = ""
        Dim form As FRM_LU06_002 = Nothing

        Try

            ' 表示データのカラム幅を保存する
            If spdMain.Visible Then
                ' Column widths are saved only while the grid is shown, because a hidden grid has
                ' no current layout to keep.
                Call SaveColumnWidth()
            End If
            ' The current control values are copied into the condition first, so the dialog opens
            ' on what the user has on screen.
            Call SetJokenFromCtrl()

            form = New FRM_LU06_002(cboJoken.SelectedItem.Text)
            ' Whatever the dialog returns, the combo and the controls are rebuilt afterwards from
            ' MDL_LU06_Main.m_curJoken.
            Dim ret As DialogResult = form.ShowDialog(Me)
            '条件変更保存ボタン押下時に再検索
            Me.Enabled = False : Me.Cursor = Cursors.WaitCursor
            ' The combo is reduced to a single entry, the current condition name, and that entry
            ' is selected.
            cboJoken.Items.Clear()
            cboJoken.AddList(MDL_LU06_Main.m_curJoken.JokenNm, "")
            cboJoken.SelectedIndex = 0

            '画面展開
            SetCtrlFromJoken()

            ' Only OK starts a new search; btnSearch_Click does not use sender or e, so passing
            ' Nothing is harmless.
            If ret = DialogResult.OK Then
                btnSearch_Click(Nothing, Nothing)
                Exit Sub
            End If

        Catch ex As Exception
            Dim Bt As New StackTrace()
            Dim Sf As StackFrame = Bt.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString & vbCrLf & Sf.GetMethod.Name
            Exit Sub

        Finally
            Me.Enabled = True : Me.Cursor = Cursors.Default
            If (errMsg <> "") Then
                MessageBox.Show(errMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If Not form Is Nothing Then
                form.Dispose() : form = Nothing
            End If
        End Try


    End Sub


    ''' <summary>
    ''' 画面－検索（btnSearch）クリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' A non-empty strMsg at exit is shown in Finally, both for cancel or zero rows and for
        ' exceptions.
        Dim strMsg As String = ""
        Dim iCol As Integer
        Dim l_ObjHandle As IntPtr

        Try
            ' The form stays disabled for the whole search, and Finally re-enables it on every
            ' path, including the early Exit Sub returns.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '条件チェック
            If FncErrCheck() < 0 Then Exit Sub

            ' 画面操作ログを残す（集計処理の条件が正常の場合）
            '以下の項目はDispNouhinSyurui（納品区分）
            Dim strNouhinKubun As String = ""
            ' Builds the text for the delivery-status radio buttons so the operation log records
            ' which filter was used.
            If radNouhinAll.Checked = True Then
                strNouhinKubun = "全て"
            ElseIf radNouhinSumi.Checked = True Then
                strNouhinKubun = "売上済"
            ElseIf radNouhinZan.Checked = True Then
                strNouhinKubun = "受注残"
            End If
            FK01.FK01_WriteOpeLog("集計", cboJoken.Text _
                                  & ", " & "受注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text _
                                  & ", " & "納品状況： " & strNouhinKubun)

            '一覧のクリア
            MDL_LU06_Main.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
            MDL_LU06_Main.m_frmSyori.SetBarValue(1, 0, 0)
            ' The grid is hidden and emptied before the rebuild, so no stale rows show if the
            ' search stops early.
            spdMain.Visible = False : spdMain.ActiveSheet.RowCount = 0

            Call SetJokenFromCtrl()
            'ソート条件の集計キー，明細データを与える場合のキーは日付型であるか
            For iCol = 1 To 3
                ' The date flags for sort keys 1 to 3 are cleared, so SetPreKey treats every key
                ' as plain text on this search.
                MDL_LU06_Main.m_curJoken.ColNm_KeyIsDate(iCol) = False
            Next

            'データテーブルの作成
            If GetJyuData() < 0 Then Exit Sub
            '画面頭で件数を表示後、コントロール取られるためここに一応追加
            MDL_LU06_Main.m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form process a click on its cancel button before
            ' CancelClicked is read.
            System.Windows.Forms.Application.DoEvents()
            If MDL_LU06_Main.m_frmSyori.CancelClicked Then
                strMsg = "処理を中止しました。"
                Exit Sub
            End If

            ' Stops here on an empty result. This check also guarantees that ShowDataHyo can read
            ' dt.Rows(0) safely.
            If _dataSet.Tables(0).Rows.Count = 0 Then
                strMsg = "集計結果は０件でした。"
                Exit Sub
            End If

            ' The bar maximum becomes the row count, matching the CountUp(1) that ShowDataHyo
            ' makes for each row.
            MDL_LU06_Main.m_frmSyori.SetBarValue(_dataSet.Tables(0).Rows.Count, 0, 0)

            'セルリストに定義を登録
            '第一ラインを登録
            m_cellList.Clear()
            ' m_cellList holds the first-line display definitions followed by the second-line
            ' ones, in that order.
            For iCol = 0 To MDL_LU06_Main.m_curJoken.Hyoji_1.Count - 1
                m_cellList.Add(MDL_LU06_Main.m_curJoken.Hyoji_1(iCol))
            Next
            '第二ラインに定義があれば追加
            For iCol = 0 To MDL_LU06_Main.m_curJoken.Hyoji_2.Count - 1
                m_cellList.Add(MDL_LU06_Main.m_curJoken.Hyoji_2(iCol))
            Next

            '集計方法に応じてシートを選択
            If MDL_LU06_Main.m_curJoken.SyukeiGokei Then
                ' SyukeiGokei picks the total table and hides sheet 0; otherwise the one-line
                ' table is shown and sheet 1 is hidden. This matches the choice GetJyuData made
                ' when it fetched the data.
                spdMain.ActiveSheet = m_shtSum
                spdMain.Sheets(0).Visible = False
                spdMain.Sheets(1).Visible = True
                '合計表の表示処理
                If ShowDataGokei() < 0 Then Exit Sub

            Else
                spdMain.ActiveSheet = m_shtHyo
                spdMain.Sheets(0).Visible = True
                spdMain.Sheets(1).Visible = False
                '１行集計表の表示処理
                If ShowDataHyo() < 0 Then Exit Sub

            End If

            'セット後画面下部に移ってしまうので画面左上に持ってくる
            'ただし，スクロールバーは残る
            With spdMain.ActiveSheet
                ' Activating (0,1) with Top/Left scrolls the view to the top-left after the rows
                ' are written, and then the active cell returns to (0,0).
                .SetActiveCell(0, 1)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                .SetActiveCell(0, 0)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            End With

            ' Brings this form back to the front after the progress form is closed.
            l_ObjHandle = Me.Handle
            Call FK01.FK01_FncToTopGamen(l_ObjHandle, strMsg)

            ' The progress form is cleared here, so the Finally block does not close it a second
            ' time.
            MDL_LU06_Main.m_frmSyori.Close() : MDL_LU06_Main.m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            'データ取得完了後、再表示モードに
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim Bt As New StackTrace()
            Dim Sf As StackFrame = Bt.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString & vbCrLf & Sf.GetMethod.Name
            Exit Sub

        Finally
            Try
                ' Reached only on an early exit, such as cancel, zero rows or an exception. Errors
                ' while closing are swallowed so the message box below still appears.
                If Not MDL_LU06_Main.m_frmSyori Is Nothing Then
                    l_ObjHandle = Me.Handle
                    Call FK01.FK01_FncToTopGamen(l_ObjHandle, "")
                    MDL_LU06_Main.m_frmSyori.Close() : MDL_LU06_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If (strMsg <> "") Then
                MessageBox.Show(strMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Function GetJyuData() As Integer

        Dim strMsg As String = ""
        GetJyuData = -255

        Try

            ' Any previous result set is disposed and replaced, so _dataSet always holds only the
            ' latest search.
            If Not _dataSet Is Nothing Then _dataSet.Dispose() : _dataSet = Nothing
            _dataSet = New DataSet

            ' The total-table query and the one-line query are separate, and the choice must match
            ' the sheet that btnSearch_Click renders.
            If MDL_LU06_Main.m_curJoken.SyukeiGokei = False Then
                ' A negative result leaves the return value at -255. The error text put in strMsg
                ' by JokenPersistence is shown in Finally.
                If JokenPersistence.GetData(MDL_LU06_Main.m_curJoken, _dataSet, strMsg) < 0 Then
                    Exit Function
                End If
            Else
                If JokenPersistence.GetGokeiData(MDL_LU06_Main.m_curJoken, _dataSet, strMsg) < 0 Then
                    Exit Function
                End If
            End If

            GetJyuData = 0

        Catch ex As Exception

            Dim Bt As New StackTrace()
            Dim Sf As StackFrame = Bt.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString & vbCrLf & Sf.GetMethod.Name

            Exit Function

        Finally

            If (strMsg <> "") Then
                MessageBox.Show(strMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    ''' <summary>
    ''' 画面－検索（btnSearch）クリック処理
    ''' - 入力チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer

        ' A validation failure shows its message right here and then clears strMsg, so Finally
        ' does not show it twice; Finally only reports exceptions.
        Dim strMsg As String = ""

        FncErrCheck = -255

        Try

            ' The key 2 and key 3 lists are compared with key 1's index plus one, because their
            ' index 0 means "not specified". For example, key 1 at index 2 and key 2 at index 3
            ' are the same column.
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                ActiveControl = cboKey2
                strMsg = "並べ替えの選択が重複しています"

            ElseIf cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 Or
                   (cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                ActiveControl = cboKey3
                strMsg = "並べ替えの選択が重複しています"

            ElseIf (cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0) Then
                ActiveControl = cboKey2
                strMsg = "並べ替え３を指定する場合は並べ替え２を指定してください"

            ElseIf Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" AndAlso
                   txtDenYmdFr.Text > txtDenYmdTo.Text Then
                ActiveControl = txtDenYmdTo
                strMsg = "受注日の範囲指定が不正です"

            ElseIf Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" AndAlso
                   txtChgYmdFr.Text > txtChgYmdTo.Text Then
                ActiveControl = txtChgYmdTo
                strMsg = "更新日の範囲指定が不正です"

            Else

                ' All checks passed; 0 lets the search continue.
                FncErrCheck = 0
                Exit Function

            End If

            ' The form is re-enabled before the message box so the user can correct the control
            ' that now has focus; the return value stays -255, so the caller exits.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strMsg = ""

        Catch ex As Exception

            Dim Bt As New StackTrace()
            Dim Sf As StackFrame = Bt.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString & vbCrLf & Sf.GetMethod.Name

            Exit Function

        Finally

            If (strMsg <> "") Then
                MessageBox.Show(strMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function


    ''' <summary>
    ''' 指定された並べ替えカラムの内容に応じて，
    ''' その前段のすべての並べ替えカラム値を記憶する
    ''' </summary>
    ''' <param name="PI_Row">比較の対象になる行</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_StartKeyNo">開始カラム値： 指定されたカラムから</param>
    ''' <param name="PI_EndKeyNo">終了カラム値： 指定されたカラムまで</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetPreKey(ByRef PI_Row As DataRow, ByRef PO_ErrMsg As String,
                               ByVal PI_StartKeyNo As Integer, ByVal PI_EndKeyNo As Integer) As Integer

        ' Errors are returned through PO_ErrMsg instead of being shown; ShowDataHyo passes its own
        ' msg, and its Finally shows the text.
        SetPreKey = -255

        Try

            PO_ErrMsg = ""

            'ーーーーーーーーーーーーーーーーー
            '並べ替えキー・小計キーに対応する値を記憶
            '開始キーから終了キーまで
            For iCol As Integer = PI_StartKeyNo To PI_EndKeyNo Step -1

                ' An unset key column stores an empty value, which makes the comparison in
                ' ShowDataHyo see it as unchanged against another empty value.
                If MDL_LU06_Main.m_curJoken.ColNm_Key(iCol) = "" Then
                    m_preKey(iCol) = ""
                Else
                    '比較用の値
                    m_preKey(iCol) = Trim(CStr(PI_Row(MDL_LU06_Main.m_curJoken.ColNm_Key(iCol))))

                End If

                ' m_keyNm keeps the display text for the key, separate from the comparison value.
                If MDL_LU06_Main.m_curJoken.ColNm_KeyRm(iCol) = "" Then
                    m_keyNm(iCol) = ""

                ElseIf MDL_LU06_Main.m_curJoken.ColNm_KeyIsDate(iCol) Then
                    ' For date keys, the value is converted with Com06_99toDD and then formatted
                    ' by Com06_DayFmt before it is stored.
                    m_keyNm(iCol) = Com06.Com06_DayFmt(Com06.Com06_99toDD(CStr(PI_Row(MDL_LU06_Main.m_curJoken.ColNm_KeyRm(iCol)))))

                Else
                    m_keyNm(iCol) = CStr(PI_Row(MDL_LU06_Main.m_curJoken.ColNm_KeyRm(iCol)))

                End If

            Next

            SetPreKey = 0

            Exit Function

        Catch ex As Exception
            Dim Bt As New StackTrace()
            Dim Sf As StackFrame = Bt.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString & vbCrLf & Sf.GetMethod.Name

        End Try

    End Function

#End Region


#Region "データ表示処理（１行集計表）"
    Private Function ShowDataHyo() As Integer

        Dim msg As String = ""
        Dim dt As DataTable
        ' The break range starts at 3 and 1, so the first SetPreKey records all three keys. After
        ' a key break, it narrows to the levels that changed.
        Dim iRowNumKe1 As Integer = 3
        Dim iRowNumKe2 As Integer = 1

        ShowDataHyo = -255

        Try

            m_shtHyo.RowCount = 0
            'キーの列は表示しない
            'KEY列と末尾ダミー列を残す様に修正(残を最後尾に集計するため)
            m_shtHyo.Columns.Remove(1, m_shtHyo.Columns.Count - 2)

            '表示フォーマットに応じて列を追加
            m_shtHyo.Columns.Add(1, MDL_LU06_Main.m_curJoken.Hyoji_1.Count - 1)
            '行数の確保（２行分）
            m_shtHyo.ColumnHeader.Rows.Count = MDL_LU06_Main.m_curJoken.LineCount
            'ヘッダ行の高さを設定
            For i As Integer = 0 To MDL_LU06_Main.m_curJoken.LineCount - 1
                m_shtHyo.ColumnHeader.Rows(i).Height = 21
            Next

            '第１ライン
            For iCol As Integer = 0 To MDL_LU06_Main.m_curJoken.Hyoji_1.Count - 1
                '幅設定
                m_shtHyo.Columns(iCol + 1).Width = MDL_LU06_Main.m_curJoken.Hyoji_1(iCol).cellWidth
                'ヘッダーにセットルＩＤ
                m_shtHyo.ColumnHeader.Cells(0, iCol + 1).Text = MDL_LU06_Main.m_curJoken.Hyoji_1(iCol).JpnNm
                '第２ラインの幅が大きければ，カラム幅は第２ラインの幅になる
                If MDL_LU06_Main.m_curJoken.LineCount = 2 Then
                    ' The column takes the wider of the first-line and second-line widths, so both
                    ' header texts fit.
                    If m_shtHyo.Columns(iCol + 1).Width < MDL_LU06_Main.m_curJoken.Hyoji_2(iCol).cellWidth Then
                        m_shtHyo.Columns(iCol + 1).Width = MDL_LU06_Main.m_curJoken.Hyoji_2(iCol).cellWidth
                    End If
                    '２段目項目名
                    m_shtHyo.ColumnHeader.Cells(1, iCol + 1).Text = MDL_LU06_Main.m_curJoken.Hyoji_2(iCol).JpnNm
                End If
            Next
            '２行目がある場合はソートを外しておく
            If MDL_LU06_Main.m_curJoken.LineCount = 1 Then
                ' Auto sort is allowed only for single-line layouts; sorting would separate the
                ' paired lines of a two-line layout.
                m_shtHyo.Columns(0, m_shtHyo.Columns.Count - 1).AllowAutoSort = True
            Else
                m_shtHyo.Columns(0, m_shtHyo.Columns.Count - 1).AllowAutoSort = False
            End If

            '集計残高カウント値初期化
            _subtotals(0).Initialize()
            ' Subtotal levels 1 to 3 follow sort keys 1 to 3, and level 0 is written only at the
            ' end.
            _subtotals(1).Initialize()
            _subtotals(2).Initialize()
            _subtotals(3).Initialize()


            'データの設定
            dt = _dataSet.Tables(0)

            '比較キーの初期設定
            If SetPreKey(dt.Rows(0), msg, iRowNumKe1, iRowNumKe2) < 0 Then Exit Function

            ' Each row is compared with the previous row's keys. When any configured key changes,
            ' the subtotal rows for the changed level and every inner level are written before the
            ' row itself.
            For iDtRow As Integer = 0 To dt.Rows.Count - 1

                If iDtRow = 0 Then
                    '最初の行を設定
                    If AddRowHyo_Meisai(dt.Rows(iDtRow), msg) < 0 Then Exit Function

                Else

                    'キー変更確認
                    For iCol As Integer = 1 To 3
                        If MDL_LU06_Main.m_curJoken.ColNm_Key(iCol) <> "" Then
                            ' Only configured keys are read into m_curKey; unset keys keep their
                            ' earlier value.
                            m_curKey(iCol) = Trim(CStr(dt.Rows(iDtRow).Item(MDL_LU06_Main.m_curJoken.ColNm_Key(iCol))))
                        End If
                    Next
                    '変更確認
                    If Not (m_preKey(1) = m_curKey(1) And
                        (MDL_LU06_Main.m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) And
                        (MDL_LU06_Main.m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3))) Then
                        '集計行の出力

                        If m_preKey(1) = m_curKey(1) And
                            (MDL_LU06_Main.m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then
                            '第３キーのみ変更あり
                            iRowNumKe1 = 3 : iRowNumKe2 = 3
                        ElseIf m_preKey(1) = m_curKey(1) Then
                            '第２キーの変更あり
                            iRowNumKe1 = 3 : iRowNumKe2 = 2
                        Else
                            '第１キーの変更あり
                            iRowNumKe1 = 3 : iRowNumKe2 = 1
                        End If

                        ' Writes from the innermost level outward, and resets each level after
                        ' writing it so the next group starts from zero.
                        For iGyo As Integer = iRowNumKe1 To iRowNumKe2 Step -1
                            'ヘンセーの集計行を追加
                            If AddRowHyo_Kei(iGyo, msg) < 0 Then Exit Function
                            '集計情報はイニシャライズ
                            _subtotals(iGyo).Initialize()
                        Next

                    End If

                    'データ行の設定
                    If AddRowHyo_Meisai(dt.Rows(iDtRow), msg) < 0 Then Exit Function

                End If

                '次へ
                If SetPreKey(dt.Rows(iDtRow), msg, iRowNumKe1, iRowNumKe2) < 0 Then Exit Function

                '2015/05/27 ﾒｯｾｰｼﾞﾎﾞｯｸｽを使用せず，進捗＆中止画面を更新する
                MDL_LU06_Main.m_frmSyori.CountUp(1)

                ' DoEvents on each row keeps the cancel button responsive. A cancel returns -255
                ' with msg set, and Finally shows that text.
                System.Windows.Forms.Application.DoEvents()
                If MDL_LU06_Main.m_frmSyori.CancelClicked Then
                    msg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            '最後の集計行を書く
            For iKe As Integer = 3 To 0 Step -1
                If AddRowHyo_Kei(iKe, msg) < 0 Then Exit Function
            Next


            ' When GokeiOn(0) is set, the last LineCount rows are frozen so they stay visible at
            ' the bottom while scrolling.
            If MDL_LU06_Main.m_curJoken.GokeiOn(0) = True Then
                m_shtHyo.FrozenTrailingRowCount = MDL_LU06_Main.m_curJoken.LineCount
            Else
                m_shtHyo.FrozenTrailingRowCount = 0
            End If

            ShowDataHyo = 0

        Catch ex As Exception
            Dim Bt As New StackTrace()
            Dim Sf As StackFrame = Bt.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString & vbCrLf & Sf.GetMethod.Name

            Exit Function

        Finally

            If (msg <> "") Then
                MessageBox.Show(msg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function


#End Region

End Class
