' Builds the search screen for delivery documents: it reads filter values from the form, loads
' matching slip rows into a spreadsheet grid, and saves window settings on close. A search starts
' from the search button or F1 and runs FncErrCheck, ReadData and ShowData in that order. When the
' web report option is on and its checkbox is ticked, rows are also filtered one user at a time
' between reading and showing. Each step returns 0 on success and -255 or another negative value
' on failure, and shows its own message box. State shared between steps lives in form fields such
' as m_Joken, _dataSet, m_dtDenpyo, m_frmSyori and m_mode.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class DeliveryDocumentForm
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "内部変数宣言"

#End Region

#Region "フォームイベント"

    '-----------------------------------------------------------------
    'フォームイベント(FormClosing)
    '-----------------------------------------------------------------
    Private Sub FRM_DL11_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' *** INI書き込み内容の変更時にはAppDefinitions.mcstrINIWriteVersionの内容を更新 ***
        Call FK01.FK01_WriteOpeLog("終了", "")

        ' Window state and bounds are stored under this form's Name section, so each form that
        ' uses the same INI file keeps its own geometry.
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "WindowState", CStr(Me.WindowState))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "GamenWidth", CStr(Width))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "GamenHeight", CStr(Height))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "GamenTop", CStr(Top))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "GamenLeft", CStr(Left))

        ' The preview checkbox is saved as the text "1" or "0" rather than as a Boolean string.
        If chkPreview.Checked = True Then
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Preview", "1")
        Else
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Preview", "0")
        End If

        ' The remaining settings are written last, after the exit log entry and the geometry, by
        ' the form's own WriteIni.
        Call WriteIni()

    End Sub

    '-----------------------------------------------------------------
    'フォームイベント(KeyDown)
    '-----------------------------------------------------------------
    Private Sub FRM_DL11_001_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' While a custom control has its drop-down list open, keys go to that list and the
        ' shortcut is ignored.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Exit Sub
        End If
        ' During a search the form is disabled, so this check stops F1 from starting a second
        ' search on top of the first.
        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.F1
                ' Setting Handled keeps F1 from being processed again by the control that has
                ' focus.
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
        End Select

    End Sub

#End Region

    '-----------------------------------------------------------------
    'スプレッドの基本属性を定義します
    '-----------------------------------------------------------------
    Private Function SetSpdDefine() As Integer

        Dim ErrMsg As String = ""

        ' Stays -255 unless every style below is added, because each failed add jumps out of the
        ' Try before the success value is set.
        SetSpdDefine = -255

        Try

            '基本的な設定
            spdBody.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom
            SpdComm.SetFocusIndicator(spdBody)
            SpdComm.ChangeInputmap(spdBody)

            '列ヘッダーの行を変更不可とする
            spdBody_Sheet1.Columns.Default.Resizable = True
            spdBody_Sheet1.Rows.Default.Resizable = False
            spdBody_Sheet1.OperationMode = OperationMode.ExtendedSelect    'ｽﾌﾟﾚｯﾄﾞの基本属性

            '列の定義
            spdBody_Sheet1.FrozenColumnCount = 1    '固定列の右側の罫線を太線にするため
            spdBody_Sheet1.RowHeader.Visible = False

            'スタイル設定
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            ' Currency style bounds are plus and minus 99999999999999, fourteen nines, for
            ' right-aligned amounts.
            If SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Try
            End If

            SetSpdDefine = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that is running, so the message ends with
            ' this class's type name and this method's name.
            ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' The Finally block shows any message collected above, whether it came from a failed
            ' style add or from an exception.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


#Region "各種イベント処理"

    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click

        Const sFUNCTIONNAME As String = "btnSyosai_Click"

        Dim ErrMsg As String = ""
        Dim frmSyosai As FRM_DL11_002 = Nothing

        Try

            frmSyosai = New FRM_DL11_002()
            ' The grid is searched again only when the detail dialog closes with OK; a cancelled
            ' dialog leaves the current results unchanged.
            If frmSyosai.ShowDialog(Me) <> DialogResult.OK Then
                Exit Try
            End If

            Call btnSearch_Click(Nothing, Nothing)     '再集計

        Catch ex As Exception

            ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().Name

            ' The form is enabled again here so that a failure before the dialog opens cannot
            ' leave the screen locked.
            Enabled = True
            Cursor = Cursors.Default

        Finally

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' The Finally block disposes the modal dialog on every path, because ShowDialog does
            ' not dispose it on close.
            If frmSyosai IsNot Nothing Then
                frmSyosai.Dispose()
                frmSyosai = Nothing
            End If

        End Try

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Const sFUNCTIONNAME As String = "btnSearch_Click"

        Dim ErrMsg As String = ""

        Dim iRtn As Integer
        Dim sHakko_Kbn_Mei As String
        Dim bSelected As Boolean      'オプションの選択状態
        Dim frmtmpTopGamen As Form

        Dim dtWkDenpyo As DataTable
        Dim i As Integer

        Try

            ' The form is disabled and shows a wait cursor for the whole search; the Finally block
            ' below undoes both on every exit path.
            Enabled = False
            Cursor = Cursors.WaitCursor

            Panel2.Visible = False

            'エラーチェック
            iRtn = FncErrCheck()
            If iRtn < 0 Then
                Exit Try
            End If

            ' bSelected is always True, so each comparison below picks the first issue-status
            ' radio button that is checked.
            bSelected = True

            If bSelected = rdoHakkoAlready.Checked Then
                sHakko_Kbn_Mei = "発行済"
            ElseIf bSelected = rdoHakkoAll.Checked Then     'すべて
                sHakko_Kbn_Mei = "全て"
            Else
                sHakko_Kbn_Mei = "未発行"
            End If

            '操作履歴にLogを出す
            Call FK01.FK01_WriteOpeLog("検索", "発行区分" & sHakko_Kbn_Mei & ", 更新日: " & ChangeDateFrom.Text & " ～ " & ChangeDateTo.Text & ", 得意先コード: " & txtTokskCd.Text)

            spdBody.Visible = False

            '処理中画面生成
            If m_frmSyori Is Nothing Then
                frmtmpTopGamen = Me
                ' The progress dialog has two stages, fetching and displaying, and is created only
                ' if none is already open.
                m_frmSyori = New FRM_COM09_001(frmtmpTopGamen, True, {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            'データ取得
            iRtn = ReadData()
            If iRtn < 0 Then
                Exit Try
            End If

            'ＷＥＢリポート向け処理
            If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari AndAlso _
                chkWRRenkei.Checked Then

                '取得データ退避
                dtWkDenpyo = m_dtDenpyo.Copy
                m_dtDenpyo.Clear()

                'ＷＥＢリポートDB接続
                iRtn = ConnectToWebReportDB(ErrMsg)
                If iRtn <> 0 Then
                    Exit Try
                End If

                ' For each row, a result of 15 from GetWRUser skips the row, a negative result
                ' stops the whole search, and any other result keeps the row.
                For i = 0 To dtWkDenpyo.Rows.Count - 1
                    'ＷＥＢリポート確認のためのユーザー名 
                    iRtn = GetWRUser(dtWkDenpyo.Rows(i)("WR_USER_NAME"), ErrMsg)
                    If iRtn = 15 Then      '取り込み対象外のユーザー
                        'ContinueForの代わり処理
                    ElseIf iRtn < 0 Then
                        Exit Try
                    Else
                        m_dtDenpyo.ImportRow(dtWkDenpyo.Rows(i))
                    End If
                Next i
            End If

            '集計結果が０件の場合は終了
            If m_dtDenpyo.Rows.Count < 1 Then
                ' Setting ErrMsg makes the Finally block show the zero-result message once the
                ' form is enabled again.
                ErrMsg = "集計結果は０件でした。"

                'ここではr_sort＝No順はなし
                Select Case bSelected
                    Case rdoHakkoAlready.Checked
                        ActiveControl = rdoHakkoAlready
                    Case rdoHakkoAll.Checked
                        ActiveControl = rdoHakkoAll
                    Case Else
                        ActiveControl = rdoHakkoYet
                End Select

                Exit Try
            End If

            'データがある場合のみ実施
            If m_dtDenpyo.Rows.Count <> 0 Then

                '操作する売上件数を表示
                lblDataCnt.Text = m_dtDenpyo.Rows.Count.ToString("#,##0 件")

                '処理中画面表示
                If m_frmSyori IsNot Nothing Then
                    ' The display stage is given the row count as its total, which ShowData then
                    ' counts up one row at a time.
                    m_frmSyori.SetBarValue(m_dtDenpyo.Rows.Count, 0, 0)
                End If

                '表示処理
                iRtn = ShowData()
                If iRtn < 0 Then
                    Exit Try
                End If

                spdBody.Visible = True

                '初期のフォーカスが当たる位置を指定
                spdBody.ActiveSheet.SetActiveCell(0, 1)
                spdBody.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdBody.ActiveSheet.SetActiveCell(0, 0)
                spdBody.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            End If

            If m_frmSyori IsNot Nothing Then
                ' When m_sokuden is False, the top screen is brought forward again before the
                ' progress dialog closes.
                If m_sokuden = False Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, ErrMsg)
                End If

                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            ' Only for unissued slips are all rows checked automatically; otherwise just the first
            ' row's first five columns are selected, as AddSelection takes a start cell plus a row
            ' count and a column count.
            If rdoHakkoYet.Checked = True Then
                '未発行の場合のみ 全売上にチェックを入れる
                Call btnAllChoose_Click(Nothing, Nothing)
            Else
                spdBody.ActiveSheet.AddSelection(0, 0, 1, 5)
            End If

            Enabled = True
            Cursor = Cursors.Default

            ' The screen switches to display mode once more after the selection step, which also
            ' moves focus to the grid.
            Call SubChangeMode(MyMode.Display)

        Catch ex As Exception

            ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            Try
                ' This closes the progress dialog on early exits such as a validation failure or a
                ' user cancel; if it was already closed above, the field is Nothing and the block
                ' does nothing.
                If m_frmSyori IsNot Nothing Then
                    If m_sokuden = False Then
                        Call FK01.FK01_FncToTopGamen(Me.Handle, "")    '先頭の画面をハンドラとする
                    End If

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If

            Catch ex As Exception
            End Try

            Enabled = True
            Cursor = Cursors.Default

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region "汎用処理"

    Private Function FncErrCheck() As Integer

        Const sFUNCTIONNAME As String = "FncErrCheck"

        Dim ErrMsg As String = ""

        Try

            ' The result is set to -255 inside the Try, so every Exit Try and every caught
            ' exception returns that failure value.
            FncErrCheck = -255

            ' The validation handlers and the customer-code check run first, so the range checks
            ' below compare the text as those routines leave it.
            Call txtDenYmdFr_Validated(txtDenYmdFr, Nothing)
            Call txtDenYmdFr_Validated(ChangeDateFrom, Nothing)
            txtTokskCd.CdCheck()

            '売上日
            If Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" Then
                ' Dates are compared as text, so the check relies on both boxes holding dates in
                ' the same fixed-width format.
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    Me.ActiveControl = txtDenYmdTo
                    MessageBox.Show("売上日の範囲指定が不正です", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            '更新日時
            If Trim(ChangeDateFrom.Text) <> "" And Trim(ChangeDateTo.Text) <> "" Then
                If ChangeDateFrom.Text > ChangeDateTo.Text Then
                    Me.ActiveControl = ChangeDateTo
                    MessageBox.Show("更新日の範囲指定が不正です", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            '売上Noの指定範囲
            If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then
                ' Slip numbers are converted to integers before comparing: as text "9" would sort
                ' after "10", but as numbers 9 > 10 is false and the range passes; text that is
                ' not a number raises an exception, shows it, and returns -255.
                If CInt(txtDenNoFr.Text) > CInt(txtDenNoTo.Text) Then
                    Me.ActiveControl = txtDenNoTo
                    MessageBox.Show("売上Noの範囲指定が不正です", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            FncErrCheck = 0

        Catch ex As Exception
            ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '-----------------------------------------------------------------
    'データを読み込む
    '-----------------------------------------------------------------
    Private Function ReadData() As Integer

        Const sFUNCTIONNAME As String = "ReadData"

        Dim sErrMsg As String = ""

        ReadData = -255

        Try

            'オプションによる分岐条件
            Select Case True
                Case rdoHakkoAll.Checked
                    m_Joken.HakkoKbn = DeliveryNoteQueries.IssueStatusFilter.All
                Case rdoHakkoYet.Checked
                    m_Joken.HakkoKbn = DeliveryNoteQueries.IssueStatusFilter.Yet
                Case rdoHakkoAlready.Checked
                    m_Joken.HakkoKbn = DeliveryNoteQueries.IssueStatusFilter.Already
            End Select

            'オプションによる分岐条件
            Select Case True
                Case radKeijoAll.Checked
                    m_Joken.KeijoFl = DeliveryNoteQueries.AccountingFlagFilter.All
                Case PostingOnRadio.Checked
                    m_Joken.KeijoFl = DeliveryNoteQueries.AccountingFlagFilter.FlgOn
                Case radKeijoOff.Checked
                    m_Joken.KeijoFl = DeliveryNoteQueries.AccountingFlagFilter.FlgOff
            End Select

            '各条件
            m_Joken.DenYmdFr = txtDenYmdFr.Text.Trim
            m_Joken.DenYmdTo = txtDenYmdTo.Text.Trim
            m_Joken.ChgYmdFr = ChangeDateFrom.Text.Trim
            m_Joken.ChgYmdTo = ChangeDateTo.Text.Trim
            m_Joken.WRRenkeiOnly = chkWRRenkei.Checked

            m_Joken.DenNoFr = txtDenNoFr.Text.Trim
            m_Joken.DenNoTo = txtDenNoTo.Text.Trim
            m_Joken.TokskCd = txtTokskCd.Text.Trim
            ' The business code comes from the Tag of the selected combo item; with no item
            ' selected, the exception is caught and reported, and the result stays -255.
            m_Joken.JigyouCd = CType(BusinessCombo.SelectedItem.Tag, String).Trim

            'データ取得
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ' The previous search's DataSet is disposed before a new one is created, so repeated
            ' searches do not keep old tables alive.
            If _dataSet IsNot Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If

            _dataSet = New DataSet

            ' A negative result from the query stops here, and the result stays -255.
            If DeliveryNoteQueries.GetData_Denpyo(_dataSet, sErrMsg) < 0 Then
                Exit Try
            End If

            If m_frmSyori IsNot Nothing Then
                ' DoEvents lets the progress dialog redraw and handle its cancel button before
                ' CancelClicked is checked.
                m_frmSyori.CountUp(0)   '表示データ数を設定
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    sErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            ReadData = 0

        Catch ex As Exception
            sErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '-----------------------------------------------------------------
    'データを表示する
    '-----------------------------------------------------------------
    Private Function ShowData() As Integer

        Const sFUNCTIONNAME As String = "ShowData"

        Dim sErrMsg As String = ""

        ShowData = -255

        Try

            With spdBody_Sheet1

                ' Row count is set from the loaded table before styling; this is only reached with
                ' at least one row, so RowCount - 1 is never negative here.
                .RowCount = m_dtDenpyo.Rows.Count      '行数

                '列ごとのセルの書式指定
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, 1, .RowCount - 1, 1).StyleName = C_STYLENAME_TEXT_RIGHT

                Dim dr As DataRow

                For Idx As Integer = 0 To m_dtDenpyo.Rows.Count - 1
                    dr = m_dtDenpyo.Rows(Idx)

                    ' Column order is date, slip number, the customer name, the NOUNYU_NM1 name,
                    ' TAN_RM and INPMAN_RM; only the date goes through a formatting call.
                    .Cells(Idx, 0).Text = Com06.Com06_DayFmt(dr.Item("DEN_YMD").ToString)
                    .Cells(Idx, 1).Text = dr.Item("DEN_NO").ToString
                    .Cells(Idx, 2).Text = dr.Item("TOKSK_NM1").ToString
                    .Cells(Idx, 3).Text = dr.Item("NOUNYU_NM1").ToString
                    .Cells(Idx, 4).Text = dr.Item("TAN_RM").ToString
                    .Cells(Idx, 5).Text = dr.Item("INPMAN_RM").ToString

                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(1)   '表示データ数を設定
                        Application.DoEvents()
                        ' A cancel stops filling in the middle of the loop; rows already written
                        ' stay in the grid, and the function returns -255.
                        If m_frmSyori.CancelClicked Then
                            sErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If

                Next Idx

            End With

            Call SubChangeMode(MyMode.Display)

            ShowData = 0

        Catch ex As Exception
            sErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '-----------------------------------------------------------------
    '画面表示モードの切り替え
    '-----------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Const sFUNCTIONNAME As String = "SubChangeMode"

        Dim ErrMsg As String = ""

        Try

            ' F5, F6, F8 and F11 are disabled in all three modes; only display mode enables F9 and
            ' F10, and it enables F7 only when the web report option is on.
            Select Case PI_Mode
                Case MyMode.InitErr
                    '初期化画面を表示（問題あり）
                    pnl1.Visible = False     '画面中央のメッセージ表示Panel
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    '※画面項目の非表示（共通部分以外）。
                Case MyMode.Init
                    '初期化画面を表示
                    pnl1.Visible = True     '画面中央のメッセージ表示Panel
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    '発行/非表示ｵﾌﾟｼｮﾝを取得
                    Panel2.Visible = False
                    ' Initial mode hides the result panel and puts focus on the unissued radio
                    ' button, the same option that triggers check-all after a search.
                    Me.ActiveControl = rdoHakkoYet
                Case MyMode.Display
                    '表示画面
                    Panel2.Visible = True

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    End If
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    spdBody.Visible = True

                    '第1項目へカーソル設定
                    Me.ActiveControl = spdBody

                Case Else
                    ' An unknown mode only adds an error message; the buttons stay as they were.
                    ErrMsg = "入力パラメータが不正です。" & ControlChars.CrLf & "PI_Mode = " & CInt(PI_Mode) & "  " & sFUNCTIONNAME & "プロシージャ"
            End Select

            ' m_mode is assigned after the Select, so it is recorded even for a mode that reached
            ' Case Else.
            m_mode = PI_Mode

        Catch ex As Exception
            ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.CrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' F5 and F6 are set to out of use in every mode of SubChangeMode, and these overrides do
    ''' nothing.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub

    Protected Overrides Sub SubF6Syori()

    End Sub

End Class
