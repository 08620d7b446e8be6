' Handles the search side of the production detail form: closing, the F1 shortcut, grid setup, the
' detail-settings dialog and the aggregation run. btnSearch_Click disables the form and validates
' through FncErrCheck. It copies the controls into m_curJoken and refills _dataSet through
' GetUriData. It then shows either the detail sheet or the totals sheet, chosen by the same
' SyukeiGokei flag that chose the query. SetSpdDefine assigns _detailSheet and m_shtSum, the two
' sheet fields the search switches between. Most methods return 0 on success and -255 otherwise,
' and each shows its own error message in its Finally block.
Imports FarPoint.Win.Spread

Partial Public Class ProductionDetailForm
    Inherits FRM_COM01_001

#Region "フィールド"


    '----------------------------------------------------------------------
    '   共通変数
    '----------------------------------------------------------------------





#End Region

#Region "FORM_CLOSING"

    ''' <summary>
    ''' FORM CLOSINGイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ProductionDetailForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Const FURI_NAME As String = ""

        ' A failure while disposing the dataset is swallowed, so closing still goes on to write
        ' the log and save the window settings.
        Try
            '------------------------------
            '   データセット破棄
            '------------------------------
            If Me._dataSet Is Nothing = False Then
                Me._dataSet.Dispose()
                ' Clearing the field matters because GetUriData tests for Nothing before disposing
                ' again.
                Me._dataSet = Nothing
            End If
        Catch ex As Exception

        End Try

        '初期起動時風景作成
        Call FK01.FK01_WriteUnyoInfo("LZ61", FK01.gstrInpMan, "ZenkaiJokenNm", cboJoken.SelectedItem.Text, FURI_NAME, True, True, "", "", "", "")
        ' The previous line saves the selected condition name under ZenkaiJokenNm before the
        ' end-of-operation log is written.
        Call FK01.FK01_WriteOpeLog("終了", "")

        ' Column widths are saved only while the grid is visible, because the search hides it
        ' until results are drawn.
        If Me.spdMain.Visible Then
            Call SaveColumnWidth()
        End If

        '共通設定の保存
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        ' Window geometry is stored in the program's ini file, in a section named after the form.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))   'ウィンドウ横幅
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))   'ウィンドウ高さ
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))   'ウィンドウ上位置
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))   'ウィンドウ左位置

        ' The preview checkbox is saved as the string "1" or "0".
        If chkPreview.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If


    End Sub

#End Region

#Region "キー操作処理(Form_KeyDown)"

    ''' <summary>
    ''' F1 runs the search. Keys are ignored while a custom dropdown is open, so the open list keeps
    ''' them, and while the form is disabled during a search run.
    ''' </summary>
    Private Sub FRM_LZ61_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Exit Sub
        End If

        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                ' Nothing is passed for sender and e because btnSearch_Click uses neither.
                Call btnSearch_Click(Nothing, Nothing)
        End Select

    End Sub

#End Region

#Region "一覧表定義"

    ''' <summary>
    ''' 一覧表定義
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer

        Const SUB_NAME As String = "SetSpdDefine"
        Dim ErrMsg As String = ""
        ' ExitCode stays -255 unless every step below completes, because any Exit Try skips the
        ' assignment of 0.
        Dim ExitCode As Integer = -255

        Try

            ' Sheet 0 holds the detail table and sheet 1 holds the totals table. btnSearch_Click
            ' switches ActiveSheet between these two fields.
            _detailSheet = spdMain.Sheets(0)
            m_shtSum = spdMain.Sheets(1)

            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.[Always]

            Call SpdComm.SetFocusIndicator(spdMain)

            'テンキー入力時のEnterKey対応（InputMapMode.WhenFocused）
            Call SpdComm.ChangeInputmap(spdMain)

            'R1C1形式
            spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            ' Both sheets get the same base settings so that either one can become the active
            ' sheet.
            spdMain.Sheets(1).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            '操作モード
            spdMain.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            spdMain.Sheets(1).OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            '行ヘッダ非表示
            spdMain.Sheets(0).RowHeader.Visible = False
            spdMain.Sheets(1).RowHeader.Visible = False

            '全体的なスタイルを追加
            '長さとか書式とかヘッダとかそういうやつ
            '列に依存する設定（幅とか）は後でやる
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try
            ' Each AddNamedStyle call returns nonzero on failure and fills ErrMsg. Exit Try then
            ' skips the remaining styles, and the message appears in Finally. Text styles differ
            ' only in horizontal alignment, with a 255-character limit.
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CNTER, ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try

            ' The general numeric style has 0 decimals and a range of ±99999999999999.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_CURRENCY, 0,
                                              -99999999999999.0, 99999999999999.0,
                                              True, ErrMsg, True, True, True,
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try


            ' The unit price, quantity and weight styles take their decimal places from FK01
            ' globals and use narrower symmetric ranges.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP,
                                              -999999999.0, 999999999.0,
                                              True, ErrMsg, True, True, True,
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP,
                                              -9999999.0, 9999999.0,
                                              True, ErrMsg, True, True, True,
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP,
                                              -9999999.0, 9999999.0,
                                              True, ErrMsg, True, True, True,
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            ' SUNPOU, TANIJUR and HIJYU start at 0 and use fixed decimals (2, 6, 6). The other
            ' numeric styles are symmetric around zero, and most take their decimals from
            ' FK01.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU, 2,
                                              0D, 999999.99,
                                              True, ErrMsg, True, True, True,
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANIJUR, 6,
                                              0D, 999999.999999,
                                              True, ErrMsg, True, True, True,
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_HIJYU, 6,
                                              0D, 9999.999999,
                                              True, ErrMsg, True, True, True,
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            'とりあえずkey部分を見えなくしておく
            spdMain.Sheets(0).Columns(0).Visible = False
            ' Column 0 is hidden on both sheets.
            spdMain.Sheets(1).Columns(0).Visible = False

            With spdMain.Sheets(1)

                ' On the totals sheet, columns 1 to 6 use MergePolicy.Always, so adjacent cells
                ' with equal values in those columns are drawn as one merged cell.
                .SetColumnMerge(1, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(2, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(3, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(4, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(5, FarPoint.Win.Spread.Model.MergePolicy.Always)
                .SetColumnMerge(6, FarPoint.Win.Spread.Model.MergePolicy.Always)

            End With

            ExitCode = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method's frame, so the message adds the
            ' class and method names after the exception text.
            Dim objFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod().ReflectedType.ToString() _
                & vbNewLine & objFrame.GetMethod().Name

        Finally
            ' Style failures and exceptions both end here, because each leaves ErrMsg non-empty.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return ExitCode

    End Function

#End Region

#Region "詳細ボタン処理"

    '詳細ボタン押下時処理
    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        Const SUB_NAME As String = "btnSyosai_Click"
        Dim ErrMsg As String = ""
        Dim frm As OutputItemForm = Nothing
        Dim dlgResult As DialogResult


        Try

            'サイズ調整した列幅を保存
            If Me.spdMain.Visible = True Then
                ' Widths are saved before the dialog opens, so the current layout is on record
                ' first.
                Call SaveColumnWidth()
            End If

            ' The on-screen conditions are copied into m_curJoken before OutputItemForm opens.
            ' Sort keys come from each combo item's Tag, and dates and codes are trimmed text.
            m_curJoken.Key(1) = CType(cboKey1.SelectedItem.Tag, String)
            m_curJoken.Key(2) = CType(cboKey2.SelectedItem.Tag, String)
            m_curJoken.Key(3) = CType(cboKey3.SelectedItem.Tag, String)
            m_curJoken.PrdState_Mi = chkPrdState_Mi.Checked
            m_curJoken.PrdState_Start = chkPrdState_Start.Checked
            m_curJoken.PrdState_Finish = chkPrdState_Finish.Checked
            m_curJoken.DenYmdFr = Trim(txtDenYmdFr.Text)
            m_curJoken.DenYmdTo = Trim(txtDenYmdTo.Text)
            m_curJoken.YoteiYmdFr = Trim(txtYoteiYmdFr.Text)
            m_curJoken.YoteiYmdTo = Trim(txtYoteiYmdTo.Text)
            m_curJoken.StartYmdFr = Trim(txtStartYmdFr.Text)
            m_curJoken.StartYmdTo = Trim(txtStartYmdTo.Text)
            m_curJoken.EndYmdFr = Trim(txtFinishFr.Text)
            m_curJoken.EndYmdTo = Trim(txtFinishTo.Text)
            m_curJoken.ChgYmdFr = Trim(txtChgYmdFr.Text)
            m_curJoken.ChgYmdTo = Trim(txtChgYmdTo.Text)

            txtKanseihinCd.CdCheck()    'グリッドやその他の画面遷移ボタンを押された時用。でないと最後に入力したコードが処理できない
            m_curJoken.KanseihinCd = txtKanseihinCd.Text.Trim()

            m_curJoken.JigyouCd = CType(cboJigyou.SelectedItem.Tag, String)
            m_curJoken.TanCd = txtTanCd.Text


            '------------------------------
            '   【MyForm】自分のフォームの宣言・イニシャライズ
            '------------------------------
            frm = New OutputItemForm(cboJoken.SelectedItem.Text)

            '------------------------------
            '   画面表示
            '------------------------------
            dlgResult = frm.ShowDialog(Me)

            '連打・クリック防止のため集計中は他のコントロールを無効化
            Me.Enabled = False
            ' The form stays disabled while the combo and controls are rebuilt after the dialog
            ' closes. Finally re-enables it on every path.
            Me.Cursor = Cursors.WaitCursor


            '戻りました。状態を整えます
            '保存されている条件をコンボに追加して、追加したやつを選択　NewJoken～が追加されていたら最新のやつ
            Me.cboJoken.Items.Clear()
            ' The combo is cleared and refilled with only m_curJoken.JokenNm, so index 0 is always
            ' that name. SetCtrlFromJoken then refills the controls from m_curJoken.
            Me.cboJoken.AddList(m_curJoken.JokenNm, "")
            Me.cboJoken.SelectedIndex = 0

            ' @画面表示の条件を更新する
            Call SetCtrlFromJoken()


            ' Only OK re-runs the search. On any other result the controls are refreshed but the
            ' grid keeps its old rows.
            If dlgResult = System.Windows.Forms.DialogResult.OK Then
                Call btnSearch_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod().ReflectedType.ToString() _
                & vbNewLine & objFrame.GetMethod().Name

        Finally
            ' Re-enabling in Finally keeps the form usable even if an exception interrupted the
            ' rebuild.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' on every path.
            If Not frm Is Nothing Then
                '------------------------------
                '   【MyForm】後処理
                '------------------------------
                frm.Dispose()
                frm = Nothing
            End If

        End Try

    End Sub

#End Region

#Region "集計処理"
    ''' <summary>
    ''' Runs the full aggregation. It exits early with a message on a validation failure, a query
    ''' error, a cancel or zero rows.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Const SUB_NAME As String = "btnSearch_k_Click"
        Dim ErrMsg As String = ""
        Dim rtn As Integer

        Try
            '連打・クリック防止のため集計中は他のコントロールを無効化
            Me.Enabled = False
            ' Disabling the form also makes the KeyDown handler ignore F1, so a second run cannot
            ' start while this one is in progress.
            Me.Cursor = Cursors.WaitCursor

            'エラーチェック
            If FncErrCheck() < 0 Then Exit Try
            ''↓ログ
            FK01.FK01_WriteOpeLog("集計", cboJoken.Text & ", 伝票日付:  " & txtDenYmdFr.Text &
                                  " ～ " & txtDenYmdTo.Text)

            '進捗ダイアログ作成
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
            ' The progress dialog has two phases, fetching and displaying. The fetch phase starts
            ' with a bar of 1.
            m_frmSyori.SetBarValue(1, 0, 0)

            '一覧表非表示
            spdMain.Visible = False
            ' The grid is hidden and its active sheet emptied, so stale rows never show. This also
            ' stops FormClosing and btnSyosai_Click from saving widths mid-run.
            Me.spdMain.ActiveSheet.RowCount = 0

            '------------------------
            '   画面の入力条件を格納
            '------------------------
            Call SetJokenFromCtrl()

            '項目名がYYYYMM形式の時、名称を要素の最後につけるフラグはすべてNO
            For i As Integer = 1 To 3
                ' Indexes 1 to 3 of ColNm_KeyIsDate are reset, and SetPreKey reads this flag to
                ' decide whether a key name is formatted as a date.
                m_curJoken.ColNm_KeyIsDate(i) = False
            Next

            '----------------------------------------------------------------------
            '  データ取得
            '----------------------------------------------------------------------
            rtn = GetUriData()
            ' GetUriData has already shown its own message, so this only leaves the method.
            If rtn < 0 Then
                Exit Try
            End If

            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress dialog process a pending Cancel click before
            ' CancelClicked is checked.
            Application.DoEvents()

            If m_frmSyori.CancelClicked = True Then
                ErrMsg = "処理を中止しました。"
                Exit Try
            End If


            ' These messages are not errors as such, but they go through ErrMsg so that Finally
            ' shows them.
            If _dataSet.Tables(0).Rows.Count = 0 Then
                ErrMsg = "集計結果は０件でした。"
                Exit Try
            End If

            ' The bar is resized to the row count for the display phase.
            m_frmSyori.SetBarValue(_dataSet.Tables(0).Rows.Count, 0, 0)

            ' m_cellList is rebuilt in the order Hyoji_1 to Hyoji_4. For example, lists of 2, 0, 1
            ' and 3 items give 6 entries. Without Clear, columns from earlier runs would pile up.
            m_cellList.Clear()

            For i As Integer = 0 To m_curJoken.Hyoji_1.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_1(i))
            Next

            For i As Integer = 0 To m_curJoken.Hyoji_2.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_2(i))
            Next

            For i As Integer = 0 To m_curJoken.Hyoji_3.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_3(i))
            Next

            For i As Integer = 0 To m_curJoken.Hyoji_4.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_4(i))
            Next

            ' The same SyukeiGokei flag chose GetGokeiData or GetData in GetUriData, so the sheet
            ' shown matches the shape of the data.
            If m_curJoken.SyukeiGokei = True Then
                Me.spdMain.ActiveSheet = m_shtSum
                spdMain.Sheets(0).Visible = False
                spdMain.Sheets(1).Visible = True

                '合計表表示
                rtn = ShowDataGokei()
                If rtn < 0 Then
                    Exit Try
                End If

            Else
                Me.spdMain.ActiveSheet = _detailSheet
                spdMain.Sheets(0).Visible = True
                spdMain.Sheets(1).Visible = False

                '明細表表示
                rtn = ShowDataHyo()
                If rtn < 0 Then
                    Exit Try
                End If

            End If

            '------------------------
            '  画面　カーソルセット
            '------------------------
            spdMain.ActiveSheet.SetActiveCell(0, 1)                                         '2016/11/28 タイムラグ発生で左端行にカーソルが飛ぶ為加筆
            ' The view is first scrolled to row 0 at the top-left, then the active cell returns to
            ' column 0 and is brought into view at the nearest position.
            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            spdMain.ActiveSheet.SetActiveCell(0, 0)                                         '2016/11/28 タイムラグ発生で左端行にカーソルが飛ぶ為加筆
            spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)                        '2018/06/28 スクロール不可対応

            ' On success the form is brought forward and the progress dialog closed. Nulling the
            ' field stops Finally from closing it a second time.
            FK01.FK01_FncToTopGamen(Me.Handle, ErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            '集計終了のためコントロールを有効化
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' The display mode is switched only on the success path.
            Call SubChangeMode(MyMode.Hyoji)


        Catch ex As Exception
            '------------------------------
            '   例外catch
            '------------------------------
            Dim objFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod().ReflectedType.ToString() _
                & vbNewLine & objFrame.GetMethod().Name

        Finally
            ' The inner Try keeps a failure while closing the progress dialog from blocking the
            ' re-enable and the message below.
            Try
                If m_frmSyori IsNot Nothing Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch excp As Exception
            End Try

            '集計終了のためコントロールを有効化
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' This shows exceptions, the cancel notice and the zero-row notice. Validation and
            ' query errors were already shown by their own methods.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region


#Region "中心処理"

    ''' <summary>
    ''' 表示条件での問い合わせ
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetUriData() As Integer

        Const SUB_NAME As String = "GetUriData"
        Dim ErrMsg As String = ""
        Dim ExitCode As Integer = -255

        Try

            ' The previous result is disposed before a new DataSet replaces it. After a failed
            ' query _dataSet is an empty DataSet, not Nothing.
            If _dataSet IsNot Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If

            _dataSet = New DataSet

            ' CellDefinitions fills _dataSet and sets ErrMsg. A negative return skips setting
            ' ExitCode = 0, and Finally shows the message.
            If m_curJoken.SyukeiGokei = False Then
                '明細データ抽出
                If CellDefinitions.GetData(m_curJoken, _dataSet, ErrMsg) < 0 Then
                    Exit Try
                End If
            Else
                '合計データ抽出
                If CellDefinitions.GetGokeiData(m_curJoken, _dataSet, ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            ExitCode = 0

        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod().ReflectedType.ToString() _
                & vbNewLine & objFrame.GetMethod().Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return ExitCode

    End Function

    ''' <summary>
    ''' 条件のエラーチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer

        Const SUB_NAME As String = "FncErrCheck"
        Dim ErrMsg As String = ""
        Dim ExitCode As Integer = -255

        Try

            '並べ替えの選択が重複している場合
            If cboKey1.SelectedIndex = (cboKey2.SelectedIndex - 1) Then
                ' Keys 2 and 3 are compared with key 1 at an offset of one, and index 0 on keys 2
                ' and 3 counts as unspecified. For example, key 1 at index 2 and key 2 at index 3
                ' count as a duplicate.
                Me.ActiveControl = cboKey2
                ErrMsg = "並べ替えの選択が重複しています"
            ElseIf cboKey1.SelectedIndex = (cboKey3.SelectedIndex - 1) Or
                    (cboKey2.SelectedIndex <> 0 And
                     cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                ' Key 3 conflicts with key 1 at the same offset, or with key 2 when both have the
                ' same index and key 2 is specified.
                Me.ActiveControl = cboKey3
                ErrMsg = "並べ替えの選択が重複しています"
            ElseIf cboKey2.SelectedIndex = 0 And
                    cboKey3.SelectedIndex <> 0 Then
                ' Key 3 may be set only when key 2 is also set.
                Me.ActiveControl = cboKey2
                ErrMsg = "並べ替え３を指定する場合は並べ替え２を指定してください"

                '完成品の合計表を出力する場合、「明細商品」は選択できない
            ElseIf MDL_LZ61_Main.m_curJoken.GokeiType = CellDefinitions.enmGokeiType.Kansei AndAlso
                    cboKey1.SelectedItem.Text = "明細商品" Then
                ' The totals type is read from the module-level m_curJoken, not from the controls,
                ' and the sort item is matched by its display text.
                Me.ActiveControl = cboKey1
                ErrMsg = "完成品の合計表を出力する場合、「明細商品」は選択できません"
            ElseIf MDL_LZ61_Main.m_curJoken.GokeiType = CellDefinitions.enmGokeiType.Kansei AndAlso
                    cboKey2.SelectedItem.Text = "明細商品" Then
                Me.ActiveControl = cboKey2
                ErrMsg = "完成品の合計表を出力する場合、「明細商品」は選択できません"
            ElseIf MDL_LZ61_Main.m_curJoken.GokeiType = CellDefinitions.enmGokeiType.Kansei AndAlso
                    cboKey3.SelectedItem.Text = "明細商品" Then
                Me.ActiveControl = cboKey3
                ErrMsg = "完成品の合計表を出力する場合、「明細商品」は選択できません"

                '生産状況は未・開始・完了の内１つ以上チェックがないとだめ
            ElseIf chkPrdState_Mi.Checked = False And
               chkPrdState_Start.Checked = False And
               chkPrdState_Finish.Checked = False Then
                ' The Exit Try here skips the shared display below, so this message appears
                ' through Finally instead. It is still shown once, and ExitCode stays -255.
                Me.ActiveControl = chkPrdState_Finish
                ErrMsg = "生産状況はどれか１つ以上チェックを付けてください"
                Exit Try

            ElseIf Trim(txtDenYmdFr.Text) <> "" And
                Trim(txtDenYmdTo.Text) <> "" AndAlso
                txtDenYmdFr.Text > txtDenYmdTo.Text Then
                Me.ActiveControl = txtDenYmdTo
                ' Ranges are checked only when both ends are non-blank. The comparison works on
                ' the raw text, so only strings of the same length and format compare in numeric
                ' order.
                ErrMsg = "生産日の範囲指定が不正です"

            ElseIf Trim(txtChgYmdFr.Text) <> "" And
                Trim(txtChgYmdTo.Text) <> "" AndAlso
                txtChgYmdFr.Text > txtChgYmdTo.Text Then
                Me.ActiveControl = txtChgYmdTo
                ErrMsg = "更新日の範囲指定が不正です"

            ElseIf Trim(txtYoteiYmdFr.Text) <> "" And
                Trim(txtYoteiYmdTo.Text) <> "" AndAlso
                txtYoteiYmdFr.Text > txtYoteiYmdTo.Text Then
                Me.ActiveControl = txtYoteiYmdTo
                ErrMsg = "完成予定日の範囲指定が不正です"

            ElseIf Trim(txtStartYmdFr.Text) <> "" And
                Trim(txtStartYmdTo.Text) <> "" AndAlso
                txtStartYmdFr.Text > txtStartYmdTo.Text Then
                Me.ActiveControl = txtStartYmdTo
                ErrMsg = "開始日の範囲指定が不正です"

            ElseIf Trim(txtFinishFr.Text) <> "" And
                Trim(txtFinishTo.Text) <> "" AndAlso
                txtFinishFr.Text > txtFinishTo.Text Then
                Me.ActiveControl = txtFinishTo
                ErrMsg = "完成日の範囲指定が不正です"

            Else
                ' All checks passed. Exit Try skips the error display below.
                ExitCode = 0
                Exit Try
            End If

            'エラー表示のためコントロールを有効化
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' The form was re-enabled just before this message, since the caller disabled it.
            ' ErrMsg is then cleared so that Finally does not show it again.
            MessageBox.Show(ErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ErrMsg = ""

        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod().ReflectedType.ToString() _
                & vbNewLine & objFrame.GetMethod().Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


        Return ExitCode

    End Function

    ''' <summary>
    ''' Fills m_preKey and m_keyNm for key numbers from PI_StartKeyNo down to PI_EndKeyNo using one
    ''' data row. It returns 0, or -255 with PO_ErrMsg set. It shows no message, so the caller must
    ''' report the error.
    ''' </summary>
    Private Function SetPreKey(ByRef PI_Row As DataRow, ByRef PO_ErrMsg As String, ByVal PI_StartKeyNo As Integer, ByVal PI_EndKeyNo As Integer) As Integer

        Const SUB_NAME As String = "SetPreKey"

        Dim Exit_Code As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Step -1 means the start must be greater than or equal to the end, otherwise the loop
            ' body never runs.
            For i As Integer = PI_StartKeyNo To PI_EndKeyNo Step -1
                If m_curJoken.ColNm_Key(i) = "" Then
                    ' A blank column name gives an empty key value, not a row lookup.
                    m_preKey(i) = ""
                Else
                    m_preKey(i) = Trim(CType(PI_Row(m_curJoken.ColNm_Key(i)), String))
                End If

                If m_curJoken.ColNm_KeyRm(i) = "" Then
                    m_keyNm(i) = ""
                ElseIf m_curJoken.ColNm_KeyIsDate(i) = True Then
                    ' A six-character value is read as year and month. For example, "123405"
                    ' becomes "1234年05月". Values of any other length go through the Com06 helpers.
                    If CType(PI_Row(m_curJoken.ColNm_KeyRm(i)), String).Length = 6 Then
                        m_keyNm(i) = CType(PI_Row(m_curJoken.ColNm_KeyRm(i)), String).Substring(0, 4) & "年" &
                                     CType(PI_Row(m_curJoken.ColNm_KeyRm(i)), String).Substring(4, 2) & "月"
                    Else
                        m_keyNm(i) = Com06.Com06_DayFmt(Com06.Com06_99toDD(CType(PI_Row(m_curJoken.ColNm_KeyRm(i)), String)))
                    End If
                Else
                    m_keyNm(i) = CType(PI_Row(m_curJoken.ColNm_KeyRm(i)), String)
                End If

            Next

            ' The code is set to 0 only after every requested key has been filled.
            Exit_Code = 0

        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod().ReflectedType.ToString() _
                & vbNewLine & objFrame.GetMethod().Name
        End Try

        Return Exit_Code

    End Function

#End Region

End Class
