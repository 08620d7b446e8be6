' Finishes the load and save cycle of the operation-settings screen. When the loading worker
' completes, the settings table is matched to the grid keys row by row. Names, values,
' descriptions and flags are filled in and rows are locked or hidden. The other panels are then
' set up and the table is disposed. F5 checks input, disables the form and starts the update
' worker, whose DoWork runs KousinUnyo on the UI thread. Its completion handler re-reads the
' settings and redraws the list, or returns to the top screen on failure. KousinUnyo compares each
' grid row and control with its loaded value and passes only changed keys to the database module.
Imports GrapeCity.Win.Editors


Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001

    ' 会計ソフト

    '********************************************************************************
    '機能      : 運用一覧にデータを表示する(スレッド処理終了後に呼ばれる)
    '返り値    : なし
    '機能説明  : 
    '備考      : 
    '********************************************************************************
    Private Sub bgWorkerHyoji_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        Dim strErrMsg As String = ""
        Dim dtUnyo As DataTable
        Dim strUnyoKey As String
        Dim drwFind As DataRow
        Dim strUnyoVal As String
        Dim bolFuriDenInputSiyo As Boolean = False

        Try
            ' A negative result from the loading worker puts the screen in its error mode and
            ' leaves for the top screen. strErrMsg is still empty here, so the Finally shows no
            ' second message.
            If CInt(e.Result) < 0 Then
                Call SubChangeMode(MyMode.InitErr)
                '処理を中止して確認メッセージ後、トップ画面に戻る
                Call FK01.FK01_FncToTopGamenEx(Me.Handle, strErrMsg)
                Exit Try
            End If

            With Me.spdMain.ActiveSheet
                '取得結果を運用一覧に表示
                dtUnyo = m_unyoData.Tables(0)
                ' Keying the table on UNYO_KEY lets Rows.Find look a setting up by its key string.
                ' Duplicate UNYO_KEY values make this assignment throw, which ends the load with
                ' that exception's message.
                dtUnyo.PrimaryKey = {dtUnyo.Columns("UNYO_KEY")}

                ' The introduction start date is required. When it is missing, the message is
                ' shown and the row loop, panel setup and Init mode are all skipped. Its trimmed
                ' value drives the locking rule in the loop.
                drwFind = dtUnyo.Rows.Find("KAISI_YMD")
                If drwFind Is Nothing Then
                    strErrMsg = "導入開始日が運用設定マスタにありません"
                    Exit Try
                Else
                    strUnyoVal = Trim(drwFind("UNYO_VAL"))
                End If

                ' The stock start date is required as well, and its loaded value is kept in
                ' m_Old_sZaikoKaisiYmd.
                drwFind = dtUnyo.Rows.Find("ZAIKO_KAISI_YMD")
                If drwFind Is Nothing Then
                    strErrMsg = "在庫開始日が運用設定マスタにありません"
                    Exit Try
                Else
                    m_Old_sZaikoKaisiYmd = Trim(drwFind("UNYO_VAL"))
                End If

                ' The FB option may be absent, which means False. Otherwise CInt of its value
                ' converts to Boolean: 0 hides the FB_NYUKIN_* rows below and any other number
                ' shows them. A non-numeric value throws and ends the load.
                drwFind = dtUnyo.Rows.Find("FB_HIKI_NYUKIN_OPTION")
                If drwFind Is Nothing Then
                    bolFuriDenInputSiyo = False
                Else
                    bolFuriDenInputSiyo = CInt(drwFind("UNYO_VAL"))
                End If

                ' Each grid row already holds a key in column 0. Rows whose key is not in the
                ' table are left unchanged.
                For i As Integer = 0 To .Rows.Count - 1
                    'キーより運用設定を検索
                    strUnyoKey = .Cells(i, 0).Text
                    drwFind = dtUnyo.Rows.Find(strUnyoKey)
                    If drwFind IsNot Nothing Then
                        'キー名称表示
                        .Cells(i, 1).Text = Trim(drwFind("KEY_NM"))
                        '設定値表示
                        .Cells(i, 2).Text = Trim(drwFind("UNYO_VAL"))
                        '保存用に設定値を表示
                        .Cells(i, 4).Text = Trim(drwFind("UNYO_VAL"))
                        '説明文表示
                        .Cells(i, 5).Text = Trim(drwFind("CAPTION"))
                        '変更可否表示
                        .Cells(i, 6).Text = Trim(drwFind("HENKO_OK"))
                        '表示可否表示
                        .Cells(i, 7).Text = Trim(drwFind("HYOJI_OK"))
                        '設定値を表示パターンに変換して表示
                        Call SetUnyoValHyoji(Me.spdMain.ActiveSheet, strUnyoKey, Trim(drwFind("UNYO_VAL")), i)
                        ' Column 3 is locked when the start date is set, is not later than today,
                        ' and the row's change flag in column 6 is not "1". The comparison is
                        ' textual against today's yyyyMMdd, so the order is right only when the
                        ' stored date has the same eight-digit form.
                        If strUnyoVal <> "" And strUnyoVal <= Now().ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) And .Cells(i, 6).Text <> "1" Then
                            Call SpdComm.SetCellState(Me.spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.UnEditable_Skip)
                            .Cells(i, 3).Locked = True
                        Else
                            Call SpdComm.SetCellState(Me.spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.Editable_NoSkip)
                        End If
                        ' These five FB keys follow the option flag read above: they are shown
                        ' when it is nonzero and hidden when it is 0 or absent.
                        Select Case Trim(drwFind("UNYO_KEY"))
                            Case "FB_NYUKIN_FORMAT",
                                 "FB_NYUKIN_SEARCH_SEQSK",
                                 "FB_NYUKIN_TESURYO_AUTO",
                                 "FB_NYUKIN_TESURYO_MIN",
                                 "FB_NYUKIN_TESURYO_MAX"

                                '追加入金伝票のオプションで手数料以外の内容を非表示にしている場合は非表示にする
                                .Rows(i).Visible = bolFuriDenInputSiyo

                        End Select

                        ' This check runs after the FB rule, so a row whose display flag in column
                        ' 7 is not "1" stays hidden even when the FB option is on.
                        If .Cells(i, 7).Text <> "1" Then
                            .Rows(i).Visible = False
                        End If

                    End If
                Next i

                ' Nothing for an Integer is 0, so numbering starts at 1.
                Dim intRowNo As Integer = Nothing

                ' Headers count visible rows only. With rows 0 and 2 visible and row 1 hidden, the
                ' headers read 1 and 2, and the hidden row's header text is not rewritten. Every
                ' header gets the label colour.
                For intRow As Integer = 0 To .Rows.Count - 1
                    If .Rows(intRow).Visible = True Then
                        intRowNo = intRowNo + 1
                        .RowHeader.Cells(intRow, 0).Text = intRowNo
                    End If
                    .RowHeader.Rows(intRow).BackColor = FK01.gcolorLabelBack
                Next

            End With

            'アクティブセルが非表示ラインに入らないよう調整
            Me.spdMain.ActiveSheet.SetActiveCell(0, 0)
            Me.spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            '設定の他の設定項目をセット
            Call SetCtrlSonota()
            '会計奉行に切り替え設定
            Call SetCtrlKaikeiBugyo(dtUnyo, strUnyoVal)


            ' The change handler is called directly, with no sender, so whatever it sets up from
            ' the current selection runs once after loading.
            Call cboKAIKEI_SOFT_SelectedIndexChanged(Nothing, Nothing)
            '20220805
            cboKAIKEI_SOFT.ReadOnly = True

            'オプション
            Call SetCtrlOption(dtUnyo, strUnyoVal)

            ' Init mode is reached only when every step above succeeded.
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            ' Frame 0 of a trace built here is this handler itself, so the message names this
            ' class and method rather than the place the exception arose.
            Dim st As New System.Diagnostics.StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                st.GetFrame(0).GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Ani_ProgressRev1.EndDsp()
            ' The loaded data set is released after each display. A later display needs m_unyoData
            ' to be filled again first.
            If Not m_unyoData Is Nothing Then
                m_unyoData.Dispose()
                m_unyoData = Nothing
            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F5 saves. A failed check or an exception leaves bolAsync False, so the Finally re-enables
    ''' the form here. Once the worker has started, its completion handler does that instead.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Dim strErrMsg As String = ""
        Dim bolAsync As Boolean = False

        Try
            '実行後、ファンクションキー無効
            Call HideEditor(True)
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
            ' A negative check result stops before the worker starts and nothing is saved.
            If FncErrCheck() < 0 Then Exit Try

            ' From this point on, the completion handler of bgWorkerKousin restores the form,
            ' cursor and progress display.
            bolAsync = True
            Me.bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                st.GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not bolAsync Then
                'EnableをFalseにするとマウスのフォーカスがとれてしまうため、
                'スレッドを起動する場合(チェック例外発生時を除く)は移管
                Me.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F6 re-displays the list after a Yes, discarding the shown values. No leaves the screen
    ''' untouched.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        Dim strErrMsg As String = ""

        Try

            If MessageBox.Show("表示内容を破棄して再読み込みを行います。よろしいですか？", "運用設定", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                Exit Try
            End If

            ' 運用一覧画面表示処理
            FncShowItiran()

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                st.GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F7 to F11 do nothing on this screen. These empty overrides replace whatever the base form
    ''' does for those keys.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
    End Sub
    Protected Overrides Sub SubF8Syori()
    End Sub
    Protected Overrides Sub SubF9Syori()
    End Sub
    Protected Overrides Sub SubF10Syori()
    End Sub
    Protected Overrides Sub SubF11Syori()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread but does its work through Me.Invoke. The lambda captures
    ''' strErrMsg, so the message KousinUnyo sets through its ByRef parameter lands in this local
    ''' and is shown in the Finally.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork

        Dim strErrMsg As String = ""

        Try
            'bgWorker_runworkercompleted メソッドのエラーチェックに
            'エラー発生事のチェックフラグが代入された状態で呼ばれる
            e.Result = -255

            Dim intRtn As Integer = -255
            ' KousinUnyo reads the grid and form controls, so it runs on the UI thread.
            intRtn = CInt(Me.Invoke(New Func(Of Integer)(Function() KousinUnyo(strErrMsg))))
            '結果を保持
            e.Result = intRtn

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                st.GetFrame(0).GetMethod().Name
            ' Exit Sub still runs the Finally, and e.Result keeps the -255 preset.
            Exit Sub

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Empty: no progress updates are handled.
    ''' </summary>
    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted

        Dim strErrMsg As String = ""

        Try
            ' KousinUnyo returns -255 for any failure, not only exceptions, so every failed save
            ' ends by returning to the top screen. Its message was already shown by DoWork, and
            ' strErrMsg is empty here.
            If CInt(e.Result) = -255 Then
                '処理を中止して確認メッセージ後、トップ画面に戻る
                Call FK01.FK01_FncToTopGamenEx(Me.Handle, strErrMsg)
            Else
                ' m_chkKaikeiSoft is cleared only after the settings are re-read successfully. A
                ' failed re-read keeps it set.
                If m_chkKaikeiSoft = True Then
                    MessageBox.Show("会計ソフトを変更しました。メインメニューを一旦閉じて再起動してください", "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' The settings are re-read so FncShowItiran redraws the list from the saved state.
                If GetUnyoInfo(strErrMsg, False) < 0 Then Exit Try
                m_chkKaikeiSoft = False
                FncShowItiran()

            End If

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                st.GetFrame(0).GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '********************************************************************************
    '機能      : 運用一覧にデータを更新
    '返り値    : 0       - 正常
    '            -255    - 異常
    '機能説明  : 
    '備考      : 
    '********************************************************************************
    Private Function KousinUnyo(ByRef PO_ErrMsg As String) As Integer

        '更新用テーブル
        Dim TableName As New List(Of String)
        ' TableName and UnyoVal are parallel lists. Each key is added with its value at the same
        ' index, and both go to KousinUnyoDB together.
        Dim UnyoVal As New List(Of String)
        Dim UnyoCol As New List(Of String)

        ' These lists and UnyoCol are filled through SetKousinList_kaisyaAll. ReportCol also
        ' receives the WEB report lines below.
        Dim ReportDel As New List(Of String)
        Dim ReportIns As New List(Of String)
        Dim ReportCol As New List(Of String)

        ' Holds the names of changed grid rows for the operation log.
        Dim DatOpe As New List(Of String)


        ' Stays -255 unless every step through KousinUnyoDB succeeds.
        Dim intRtn As Integer = -255
        Try
            PO_ErrMsg = ""

            With Me.spdMain.ActiveSheet
                ' Columns 2 and 4 both start as the loaded value. A row counts as changed when
                ' they differ, and then its key (column 0), value from column 4 and name (column
                ' 1) are collected.
                For intIdx As Integer = 0 To .RowCount - 1
                    '更新対象データを検索
                    If .Cells(intIdx, 2).Text <> .Cells(intIdx, 4).Text Then
                        TableName.Add(Trim(.Cells(intIdx, 0).Text))
                        UnyoVal.Add(Trim(.Cells(intIdx, 4).Text))
                        DatOpe.Add(Trim(.Cells(intIdx, 1).Text))
                    End If
                Next
            End With

            ' Each Opedetail call gets its own list and number: 1 for grid rows here, 2 and 3
            ' below. Empty lists are not passed.
            If DatOpe.Count <> 0 Then Call Opedetail(DatOpe, 1)

            '****
            'その他の項目
            If SetKousinList_Sonota(PO_ErrMsg) < 0 Then Exit Try  '追加入金伝区
            ' The Tag must hold the loaded text. A Nothing Tag throws on Trim. Differences in
            ' surrounding spaces do not count as a change, and the trimmed text is what gets
            ' saved.
            If Trim(txtOpelogSaveMo.Text).Trim <> CType(txtOpelogSaveMo.Tag, String).Trim Then
                ' The log retention period is saved under LOGSAVE_MONTH and written to the
                ' operation log with its new month count.
                TableName.Add("LOGSAVE_MONTH")
                UnyoVal.Add(Trim(txtOpelogSaveMo.Text))
                Call FK01_WriteOpeLog("設定", "設定後のログ保持期間: " & txtOpelogSaveMo.Text & "ヶ月")
            End If
            ' Fills the two report lists and both log lists passed by reference. A negative result
            ' stops the save before anything is written to the database.
            If SetKousinList_kaisyaAll(ReportDel, ReportIns, UnyoCol, ReportCol, PO_ErrMsg) < 0 Then Exit Try  'WEBレポートオプション

            'OPTION
            If CStr(cboWEB_REPORT_OPTION.SelectedItem.Tag) <> CType(cboWEB_REPORT_OPTION.Tag, String) Then
                ' The selected item's Tag is compared with the Tag kept on the combo, and that
                ' item Tag is the value saved.
                TableName.Add("WR_OPTION")
                UnyoVal.Add(cboWEB_REPORT_OPTION.SelectedItem.Tag)
                ReportCol.Add(Me.lblTitleWEB_REPORT_OPTION.Text & ": " & cboWEB_REPORT_OPTION.SelectedItem.Text)
            End If
            '契約番号
            If Trim(txtWEB_REPORT_OP_KeiyakuId.Text).Trim <> CType(txtWEB_REPORT_OP_KeiyakuId.Tag, String).Trim Then
                ' Each WEB report text field follows the same rule: compare trimmed text with the
                ' trimmed Tag, save the trimmed text, and log the label with the untrimmed text.
                TableName.Add("WR_KEIYAKU_ID")
                UnyoVal.Add(Trim(txtWEB_REPORT_OP_KeiyakuId.Text))
                ReportCol.Add(Me.lblTitleWEB_REPORT_OP_KeiyakuId.Text & ": " & txtWEB_REPORT_OP_KeiyakuId.Text)
            End If
            'SQLサーバー名
            If Trim(txtWEB_REPORT_OP_ServerNm.Text).Trim <> CType(txtWEB_REPORT_OP_ServerNm.Tag, String).Trim Then
                TableName.Add("WR_SERVER_NAME")
                UnyoVal.Add(Trim(txtWEB_REPORT_OP_ServerNm.Text))
                ReportCol.Add(Me.lblTitleWEB_REPORT_OP_ServerNm.Text & ": " & txtWEB_REPORT_OP_ServerNm.Text)
            End If
            'SQLデータベース名
            If Trim(txtWEB_REPORT_OP_DBNm.Text).Trim <> CType(txtWEB_REPORT_OP_DBNm.Tag, String).Trim Then
                TableName.Add("WR_DB_NAME")
                UnyoVal.Add(Trim(txtWEB_REPORT_OP_DBNm.Text))
                ReportCol.Add(Me.lblTitleWEB_REPORT_OP_DBNm.Text & ": " & txtWEB_REPORT_OP_DBNm.Text)
            End If
            'SQLログインID
            If Trim(txtWEB_REPORT_OP_DBUserNm.Text).Trim <> CType(txtWEB_REPORT_OP_DBUserNm.Tag, String).Trim Then
                TableName.Add("WR_DB_USER_NAME")
                UnyoVal.Add(Trim(txtWEB_REPORT_OP_DBUserNm.Text))
                ReportCol.Add(Me.lblTitleWEB_REPORT_OP_DBUserNm.Text & ": " & txtWEB_REPORT_OP_DBUserNm.Text)
            End If

            If UnyoCol.Count <> 0 Then Call Opedetail(UnyoCol, 2)

            If ReportCol.Count <> 0 Then Call Opedetail(ReportCol, 3)

            ' The database is written only here. If this fails, intRtn stays -255.
            If MDL_C15_001.KousinUnyoDB(TableName, UnyoVal, ReportDel, ReportIns, PO_ErrMsg) < 0 Then Exit Try

            '****

            intRtn = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod().Name
            Exit Try
        End Try
        Return intRtn
    End Function

#Region "***** その他 *****"

    ''' <summary>
    ''' Rebuilds m_nykAddDenkuList on each call, with one entry for each changed type among four
    ''' additional deposit slip types: two transfer and two discount. For example, if the Tag is "1"
    ''' and the box is now unchecked, strSiyo is "0", so an entry with SiyoKbn 0 and the trimmed
    ''' name is added and logged as 使用しない.
    ''' </summary>
    Private Function SetKousinList_Sonota(ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            ' Clearing first keeps entries from an earlier save out of this one.
            m_nykAddDenkuList.Clear()

            Dim strSiyo As String

            '* 追加入金伝区
            'Ctl_ColorCheckとTextのみ

            '振込型１
            strSiyo = If(chkNykFuriDenku_Siyo_1.Checked, "1", "0")

            ' OrElse means a name change alone also adds an entry, carrying the current check
            ' state. Checkbox and text Tags must hold strings, or the Trim call throws.
            If strSiyo <> CType(chkNykFuriDenku_Siyo_1.Tag, String) OrElse txtNykFuriDenku_Rm_1.Text.Trim <> CType(txtNykFuriDenku_Rm_1.Tag, String).Trim Then
                Dim addDen As New typAddNykDenku("61W",
                                                 If(chkNykFuriDenku_Siyo_1.Checked, 1, 0),
                                                 txtNykFuriDenku_Rm_1.Text.Trim())
                m_nykAddDenkuList.Add(addDen)
                Call FK01_WriteOpeLog("更新", "追加入金伝区　振込型１ 使用区分：" & If(addDen.SiyoKbn = 1, "使用する", "使用しない") & "  略名:" & addDen.DENKU_RM)
            End If

            '振込型２
            strSiyo = If(chkNykFuriDenku_Siyo_2.Checked, "1", "0")

            If strSiyo <> CType(chkNykFuriDenku_Siyo_2.Tag, String) OrElse txtNykFuriDenku_Rm_2.Text.Trim <> CType(txtNykFuriDenku_Rm_2.Tag, String).Trim Then
                Dim addDen As New typAddNykDenku("61X",
                                                 If(chkNykFuriDenku_Siyo_2.Checked, 1, 0),
                                                 txtNykFuriDenku_Rm_2.Text.Trim())
                m_nykAddDenkuList.Add(addDen)
                Call FK01_WriteOpeLog("更新", "追加入金伝区　振込型２ 使用区分：" & If(addDen.SiyoKbn = 1, "使用する", "使用しない") & "  略名:" & addDen.DENKU_RM)
            End If

            '値引型１
            strSiyo = If(chkNykNebiDenku_Siyo_1.Checked, "1", "0")

            If strSiyo <> CType(chkNykNebiDenku_Siyo_1.Tag, String) OrElse txtNykNebiDenku_Rm_1.Text.Trim <> CType(txtNykNebiDenku_Rm_1.Tag, String).Trim Then

                Dim addDen As New typAddNykDenku("61Y",
                                                 If(chkNykNebiDenku_Siyo_1.Checked, 1, 0),
                                                 txtNykNebiDenku_Rm_1.Text.Trim())
                m_nykAddDenkuList.Add(addDen)
                Call FK01_WriteOpeLog("更新", "追加入金伝区　値引型１ 使用区分：" & If(addDen.SiyoKbn = 1, "使用する", "使用しない") & "  略名:" & addDen.DENKU_RM)
            End If

            '値引型２
            strSiyo = If(chkNykNebiDenku_Siyo_2.Checked, "1", "0")

            If strSiyo <> CType(chkNykNebiDenku_Siyo_2.Tag, String) OrElse txtNykNebiDenku_Rm_2.Text.Trim <> CType(txtNykNebiDenku_Rm_2.Tag, String).Trim Then

                Dim addDen As New typAddNykDenku("61Z",
                                                 If(chkNykNebiDenku_Siyo_2.Checked, 1, 0),
                                                 txtNykNebiDenku_Rm_2.Text.Trim())
                m_nykAddDenkuList.Add(addDen)
                Call FK01_WriteOpeLog("更新", "追加入金伝区　値引型２ 使用区分：" & If(addDen.SiyoKbn = 1, "使用する", "使用しない") & "  略名:" & addDen.DENKU_RM)
            End If

            ' Reached only when all four comparisons ran without an exception.
            intRtn = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                st.GetFrame(0).GetMethod().Name
        End Try

        Return intRtn
    End Function

#End Region
End Class
