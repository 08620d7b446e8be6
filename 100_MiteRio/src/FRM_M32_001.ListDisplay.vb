' Loads the customer list into spdMaster on a background worker and handles the F5 to F8 function
' keys for the list and detail panels. FncShowItiran asks before discarding unsaved edits,
' disables the form and starts the progress display, then starts bgWorkerHyoji.
' bgWorkerHyoji_DoWork builds the search conditions on the UI thread and fills m_tokskData.
' bgWorkerHyoji_RunWorkerCompleted copies m_tokskData into the grid, locks the loaded rows,
' appends a blank input row and re-enables the form. btnF5.Enabled serves throughout as the sign
' that unsaved input exists, and m_curTaisyo picks the list or detail branch in each key handler.
Imports FarPoint.Win.Spread

Partial Public Class FRM_M32_001
    Inherits FRM_COM01_001

#Region "定数定義"
    'スプレッドのセルスタイル

#End Region

#Region "変数"
#End Region

#Region "コントロール"
#End Region

#Region "ボタンクリック時の処理(コントロールイベント)"
    ''' <summary>
    ''' F5 一覧時における処理
    ''' </summary>
    ''' <returns></returns>
    Private Function FncShowItiran() As Integer

        Dim strErrMsg As String = ""
        ' -255 is the failure default; it changes to 0 only once the worker has started, so the
        ' cancel path also returns -255.
        FncShowItiran = -255

        Try
            ' The prompt defaults to Button2 (No), so pressing Enter keeps the user's edits.
            If btnF5.Enabled Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？",
                                   "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then

                    ' Declining reopens the editor on the active cell and leaves without clearing
                    ' the grid or starting the worker.
                    ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Exit Try
                End If
            End If

            ' The log records the selected office combo text before any screen state changes.
            Call FK01.FK01_WriteOpeLog("一覧表示", "事業所: " & cboItiranJigyou.Text)    '操作ログを出力

            'エディタを非表示
            HideEditor(True)

            '説明ラベル消去
            lblSetumei.Text = ""

            '画面使用不可（プログレス表示の為）
            Me.Enabled = False
            ' The form stays disabled until bgWorkerHyoji_RunWorkerCompleted re-enables it in its
            ' Finally, which blocks a second list request while the worker is busy.
            Me.Cursor = Cursors.WaitCursor
            ' The progress display started here is stopped by EndDsp in the completion handler or
            ' in the Catch below.
            Ani_ProgressRev1.StartDsp()

            '表示行を初期化
            spdMaster.ActiveSheet.RowCount = 0

            'カレントの法人名を消去
            lblCurrentName.Text = ""

            '表示処理開始
            bgWorkerHyoji.RunWorkerAsync()

            ' Returns as soon as the worker starts; the real outcome is reported later to
            ' bgWorkerHyoji_RunWorkerCompleted through e.Result.
            Return 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message names
            ' FncShowItiran and its class, not the place the exception was thrown.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            ' The worker never started, so the form state set above has to be restored here.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally
            ' strErrMsg is non-empty only after a caught exception; the cancel path skips both the
            ' message box and the switch to InitErr mode.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'エラー発生のためメニューに戻る
                '（一覧の情報取得処理時にエラーが起こった場合には最初からデータの読み込みなおしのため、透過表示を行う）
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Function
#End Region

#Region "一覧表示処理(非同期)"
    ''' <summary>
    ''' 非同期での処理を実行するメソッド
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        Dim strErrMsg As String = ""

        Try
            ' Set first so that an early exit or an exception leaves a negative result for the
            ' completion handler.
            e.Result = -255

            '***** 検索条件設定 *****
            Dim setJoken As New MethodInvoker(Sub()
            ' The conditions are built in a delegate because they read and write form controls,
            ' which DoWork, running on a thread-pool thread, must not touch directly.
            With m_clsToksk.m_Joken
                ' Initialize runs before the conditions are set, so a previous search's code or
                ' text filter does not carry into this one.
                .Initialize()   '初期化

                '使用区分　※使用すること以外は条件に入れていないため、全て設定
                .SiyoKbn = defFindSiyoKbn.All

                '事業所コード
                If CStr(cboItiranJigyou.SelectedItem.Tag).Trim <> "" Then
                    ' A blank Tag leaves JigyouCd at whatever Initialize set, so no office filter
                    ' is applied.
                    .JigyouCd = CStr(cboItiranJigyou.SelectedItem.Tag)
                End If

                '条件入力がある場合、検索項目を取得してあいまいｻｰﾁを行う
                txtJoken.Text = Trim(txtJoken.Text)
                ' The trimmed text is written back to the box first. For example, "  12 " becomes
                ' "12", and with the code radio button checked Cd_Like receives "12". If neither
                ' the code nor the kana button is checked, the text goes to Nm_Like.
                If txtJoken.Text <> "" Then
                    If radSearchCd.Checked = True Then
                        '得意先コード検索
                        .Cd_Like = txtJoken.Text
                    ElseIf radSearchKm.Checked = True Then
                        '得意先カナ名検索
                        .Km_Like = txtJoken.Text
                    Else
                        '得意先漢字名検索
                        .Nm_Like = txtJoken.Text
                    End If
                End If
            End With
                                        End Sub)
            ' Invoke blocks until the delegate finishes, so every condition is set before GetToksk
            ' runs. The Else branch covers a call that is already on the UI thread.
            If Me.InvokeRequired Then Me.Invoke(setJoken) Else setJoken()

            'データ取得
            If m_clsToksk.GetToksk(m_tokskData, strErrMsg) < 0 Then
                ' e.Result stays -255. A message left in strErrMsg is shown by the Finally below.
                Exit Sub
            End If

            ' Success: m_tokskData now holds the rows that the completion handler copies into the
            ' grid.
            e.Result = 0

        Catch ex As Exception
            ' Catching here keeps e.Error empty, so the completion handler can read e.Result,
            ' which would throw if the worker had ended with an unhandled exception.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' プログレスバー表示時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub

    ''' <summary>
    ''' プログレスバー終了時の処理
    '''  (BGWorkerの処理結果により分岐)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        Dim strErrMsg As String = ""
        Try
            'エラーの場合は即戻る
            If CInt(e.Result) < 0 Then
                'エラー発生のためメニューに戻る（透過表示処理を行う）
                SubChangeMode(MyMode.InitErr)
                FK01.FK01_FncToTopGamenEx(Me.Handle, strErrMsg)
                ' Exit Sub still runs the Finally, which re-enables the form and stops the
                ' progress display after the switch to InitErr mode.
                Exit Sub
            End If

            '表示OK（プログレスバー表示終了）
            With spdMaster.ActiveSheet
                '***** データが存在しない場合 *****
                .RowCount = m_tokskData.Count
                ' With no rows the styling and filling are skipped, because every range below ends
                ' at RowCount - 1.
                If .RowCount = 0 Then
                Else
                    '***** データが存在する場合 *****

                    'スタイル設定
                    .Cells(0, 1, .RowCount - 1, 1).StyleName = C_STYLENAME_DELCHK
                    ' The order matters. The text style covers columns 2 to the last column first,
                    ' and the lines after it override single columns. Moving this line later would
                    ' erase the integer, right-aligned and check styles. Column 1 lies outside
                    ' this range and keeps its own style.
                    .Cells(0, 2, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    .Cells(0, 66, .RowCount - 1, 66).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 68, .RowCount - 1, 68).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 75, .RowCount - 1, 75).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 41, .RowCount - 1, 41).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 109, .RowCount - 1, 109).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 113, .RowCount - 1, 113).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 81, .RowCount - 1, 81).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(0, 82, .RowCount - 1, 82).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(0, 84, .RowCount - 1, 84).StyleName = C_STYLENAME_DELCHK

                    ' Record i fills sheet row i. Coded fields are stored raw, and the
                    ' neighbouring column gets the label from GetValListNm; for example,
                    ' TOKSK_SYUBETU goes to column 69 and its name to column 70.
                    For i As Integer = 0 To m_tokskData.Count - 1
                        .Cells(i, 2).Text = Trim(m_tokskData(i).CD)
                        .Cells(i, 3).Text = Trim(m_tokskData(i).NM1)
                        .Cells(i, 4).Text = Trim(m_tokskData(i).NM2)
                        .Cells(i, 5).Text = Trim(m_tokskData(i).KEISYO_NM)
                        .Cells(i, 6).Text = Trim(m_tokskData(i).RM)
                        .Cells(i, 7).Text = Trim(m_tokskData(i).KM)
                        .Cells(i, 8).Text = Trim(m_tokskData(i).POST_NO)
                        .Cells(i, 9).Text = Trim(m_tokskData(i).ADR1)
                        .Cells(i, 10).Text = Trim(m_tokskData(i).ADR2)
                        .Cells(i, 11).Text = Trim(m_tokskData(i).TELNO)
                        .Cells(i, 12).Text = Trim(m_tokskData(i).FAXNO)
                        .Cells(i, 13).Text = Trim(m_tokskData(i).MAIL)
                        .Cells(i, 14).Text = Trim(m_tokskData(i).URL)
                        .Cells(i, 15).Text = Trim(m_tokskData(i).BIKOU)
                        .Cells(i, 16).Text = Trim(m_tokskData(i).BIKOU2)
                        .Cells(i, 17).Text = Trim(m_tokskData(i).BIKOU3)
                        .Cells(i, 18).Text = Trim(m_tokskData(i).TOKSK_KBN1)
                        .Cells(i, 19).Text = Trim(m_tokskData(i).TOKSK_KBN2)
                        .Cells(i, 20).Text = Trim(m_tokskData(i).TOKSK_KBN3)
                        .Cells(i, 21).Text = Trim(m_tokskData(i).TOKSK_KBN4)
                        .Cells(i, 22).Text = Trim(m_tokskData(i).TOKSK_KBN5)
                        .Cells(i, 23).Text = Trim(m_tokskData(i).JIGYOU_CD)
                        .Cells(i, 24).Text = Trim(m_tokskData(i).JIGYOU_RM)
                        .Cells(i, 25).Text = Trim(m_tokskData(i).TOKSK_BNR_CD)
                        .Cells(i, 26).Text = Trim(m_tokskData(i).TOKSK_BNR_NM)
                        .Cells(i, 27).Text = Trim(m_tokskData(i).EIG_TNT_CD)
                        .Cells(i, 28).Text = Trim(m_tokskData(i).EIG_TNT_RM)
                        .Cells(i, 69).Text = m_tokskData(i).TOKSK_SYUBETU
                        .Cells(i, 70).Text = GetValListNm(m_listTokskSyubetu, m_tokskData(i).TOKSK_SYUBETU)
                        .Cells(i, 103).Text = Trim(m_tokskData(i).TIKU_CD)
                        .Cells(i, 104).Text = Trim(m_tokskData(i).TIKU_NM)
                        .Cells(i, 42).Text = m_tokskData(i).OYA_FL
                        .Cells(i, 43).Text = GetValListNm(m_listSeqSiyoKbn, m_tokskData(i).OYA_FL)
                        .Cells(i, 44).Text = Trim(m_tokskData(i).SEQSK_CD)
                        .Cells(i, 45).Text = Trim(m_tokskData(i).NYUKIN_GRP_KBN)
                        ' Value rather than Text is used for the numeric fields, so the cell keeps
                        ' a number that the column's style formats.
                        .Cells(i, 46).Value = m_tokskData(i).SIME_TYPE

                        ' These fields use String.Trim, which throws on Nothing, whereas the Trim
                        ' function used elsewhere returns "" for Nothing; these fields must
                        ' therefore never be Nothing.
                        .Cells(i, 48).Text = m_tokskData(i).KAISYU_CD_TUDO.Trim
                        .Cells(i, 49).Text = m_tokskData(i).KAISYU_NM_TUDO.Trim

                        .Cells(i, 50).Value = m_tokskData(i).SIME_YMD1
                        .Cells(i, 51).Text = m_tokskData(i).KAISYU_CD1.Trim
                        .Cells(i, 52).Text = m_tokskData(i).KAISYU_NM1.Trim

                        .Cells(i, 53).Value = m_tokskData(i).SIME_YMD2
                        .Cells(i, 54).Text = m_tokskData(i).KAISYU_CD2.Trim
                        .Cells(i, 55).Text = m_tokskData(i).KAISYU_NM2.Trim

                        .Cells(i, 56).Value = m_tokskData(i).SIME_YMD3
                        .Cells(i, 57).Text = m_tokskData(i).KAISYU_CD3.Trim
                        .Cells(i, 58).Text = m_tokskData(i).KAISYU_NM3.Trim

                        .Cells(i, 59).Value = m_tokskData(i).CHUKET_MD
                        .Cells(i, 60).Text = m_tokskData(i).CHUKET_KAISYU_CD.Trim
                        .Cells(i, 61).Text = m_tokskData(i).CHUKET_KAISYU_NM.Trim

                        .Cells(i, 62).Value = m_tokskData(i).HONKET_MD
                        .Cells(i, 63).Text = m_tokskData(i).HONKET_KAISYU_CD.Trim
                        .Cells(i, 64).Text = m_tokskData(i).HONKET_KAISYU_NM.Trim

                        ' CreateSimeTypeString gets only the row index and is called after every
                        ' closing-day and collection cell of row i (columns 46 and 48 to 64) has
                        ' been set.
                        .Cells(i, 47).Text = CreateSimeTypeString(i)

                        ' Day strings are trimmed, then passed through Com06_DayFmt for display,
                        ' while the amount beside each one is stored as a numeric Value.
                        .Cells(i, 65).Text = Com06_DayFmt(Trim(m_tokskData(i).YSN_T_DAY))
                        .Cells(i, 66).Value = m_tokskData(i).YSN_T_GAK
                        .Cells(i, 67).Text = Com06_DayFmt(Trim(m_tokskData(i).YSN_R_DAY))
                        .Cells(i, 68).Value = m_tokskData(i).YSN_R_GAK
                        .Cells(i, 31).Text = m_tokskData(i).TAX_PROC_FL
                        .Cells(i, 32).Text = GetValListNm(m_listTaxProcFl, m_tokskData(i).TAX_PROC_FL)
                        .Cells(i, 33).Text = m_tokskData(i).GENKAKE_FL
                        .Cells(i, 34).Text = GetValListNm(m_listGenkakeFl, m_tokskData(i).GENKAKE_FL)
                        .Cells(i, 35).Text = m_tokskData(i).TAX_HSU_FL
                        .Cells(i, 36).Text = GetValListNm(m_listTaxHsuFl, m_tokskData(i).TAX_HSU_FL)
                        .Cells(i, 37).Text = m_tokskData(i).KNG_HSU_FL
                        .Cells(i, 38).Text = GetValListNm(m_listKngHsuFl, m_tokskData(i).KNG_HSU_FL)
                        .Cells(i, 39).Text = m_tokskData(i).TKA_SYURUI
                        .Cells(i, 40).Text = GetValListNm(m_listTkaSyurui, m_tokskData(i).TKA_SYURUI)

                        .Cells(i, 41).Value = m_tokskData(i).TKA_KAKE_RATE

                        .Cells(i, 95).Text = m_tokskData(i).NHN_PRN_FL
                        .Cells(i, 96).Text = GetValListNm(m_listNhnPrnFl, m_tokskData(i).NHN_PRN_FL)
                        .Cells(i, 97).Text = m_tokskData(i).SOKUDEN_FL
                        .Cells(i, 98).Text = GetValListNm(m_listSokudenFl, m_tokskData(i).SOKUDEN_FL)
                        .Cells(i, 71).Text = m_tokskData(i).SEK_PRN_FL
                        .Cells(i, 72).Text = GetValListNm(m_listSekPrnFl, m_tokskData(i).SEK_PRN_FL)
                        .Cells(i, 99).Text = Trim(m_tokskData(i).UNSOU_CD)
                        .Cells(i, 100).Text = Trim(m_tokskData(i).UNSOU_NM)
                        .Cells(i, 101).Text = Trim(m_tokskData(i).SOUFU_CD)
                        .Cells(i, 102).Text = Trim(m_tokskData(i).SOUFU_RM)
                        .Cells(i, 73).Text = m_tokskData(i).TESUURYO_FL
                        .Cells(i, 74).Text = GetValListNm(m_listTesuuryoFl, m_tokskData(i).TESUURYO_FL)

                        .Cells(i, 75).Value = m_tokskData(i).TEGATA_SITE

                        .Cells(i, 76).Text = Trim(m_tokskData(i).KOZA_CD)
                        .Cells(i, 77).Text = Trim(m_tokskData(i).KOZA_NM)
                        .Cells(i, 29).Text = Trim(m_tokskData(i).TOKSK_RANK_CD)
                        .Cells(i, 30).Text = Trim(m_tokskData(i).TOKSK_RANK_NM)
                        .Cells(i, 78).Text = Trim(m_tokskData(i).SOUSAI_SIRSK_CD)
                        .Cells(i, 79).Text = Trim(m_tokskData(i).SOUSAI_SIRSK_RM)

                        ' Unlike its neighbours, this field is copied without trimming.
                        .Cells(i, 80).Text = m_tokskData(i).YAYOI_HJO

                        .Cells(i, 81).Text = Trim(m_tokskData(i).BUGYO_TORISK)
                        .Cells(i, 82).Text = Trim(m_tokskData(i).DAIJIN_HJO)
                        .Cells(i, 83).Text = Trim(m_tokskData(i).IRAININ_NM)

                        .Cells(i, 84).Value = m_tokskData(i).JIDO_HIKI_YOUHI
                        .Cells(i, 85).Value = m_tokskData(i).JIDO_HIKI_KOZA_FL
                        .Cells(i, 86).Text = GetValListNm(m_listJidoHikiKozaFl, m_tokskData(i).JIDO_HIKI_KOZA_FL)

                        .Cells(i, 87).Text = m_tokskData(i).JIDO_BANK_CD.Trim
                        .Cells(i, 88).Text = m_tokskData(i).JIDO_BANK_NM.Trim
                        .Cells(i, 89).Text = m_tokskData(i).JIDO_SITEN_CD.Trim
                        .Cells(i, 90).Text = m_tokskData(i).JIDO_SITEN_NM.Trim

                        .Cells(i, 91).Text = m_tokskData(i).JIDO_KOZA_SYU
                        .Cells(i, 92).Text = GetValListNm(m_listJidoKozaSyu, m_tokskData(i).JIDO_KOZA_SYU)

                        .Cells(i, 93).Text = m_tokskData(i).JIDO_KOZA_NO.Trim
                        .Cells(i, 94).Text = m_tokskData(i).JIDO_MEIGI.Trim

                        .Cells(i, 105).Text = m_tokskData(i).SIYO_KBN
                        .Cells(i, 106).Text = GetValListNm(m_listSiyoKbn, m_tokskData(i).SIYO_KBN)
                        '請求締日／請求確定日
                        .Cells(i, 107).Text = CreateSeiqSimString(m_tokskData(i).SEIQ_SIM_YMD, m_tokskData(i).SEIQ_FL)
                        ' The closing-date text combines SEIQ_SIM_YMD with SEIQ_FL, while the
                        ' confirmed-date text is built from its date alone.
                        .Cells(i, 108).Text = CreateSeiqKakuteiString(m_tokskData(i).SEIQ_KAKUTEI_YMD)

                        .Cells(i, 109).Value = m_tokskData(i).HINDO
                        .Cells(i, 110).Text = m_tokskData(i).TRK_YMD
                        .Cells(i, 111).Text = m_tokskData(i).MNT_YMD
                        .Cells(i, 112).Text = m_tokskData(i).INPMAN
                        ' Stored as Value because column 113 was given the integer style above.
                        .Cells(i, 113).Value = m_tokskData(i).CNTER

                    Next

                    '取得できた分は入力不可
                    If SetSpdCellLock(0, .RowCount - 1, strErrMsg) < 0 Then
                        ' Only rows 0 to RowCount - 1, the loaded ones, are locked; the blank row
                        ' added later by SpdAddRow sits past this range and stays editable. On
                        ' failure Exit Sub still runs the Finally, which shows strErrMsg, but the
                        ' mode is not changed.
                        Exit Sub
                    End If
                End If
            End With

            ' Clearing before the refill keeps repeated list loads from duplicating the combo
            ' items; a message set in strErrMsg is shown by Finally while processing goes on.
            cboItiranNyukinGrpKbn.Items.Clear()
            Call FK04_SetCombo_NyukinGrp(True, strErrMsg, cboItiranNyukinGrpKbn)

            ' Appends the blank new-entry row after the loaded data; on failure the mode is left
            ' unchanged.
            If SpdAddRow() < 0 Then
                Exit Try
            End If

            ' The current-name label follows whichever row is active after the reload.
            SetCurrentName(spdMaster.ActiveSheet.ActiveRowIndex)

            ' Activating column 4 with Top/Left scrolls the grid back to its top-left corner
            ' before column 1 is activated with Nearest, so the view does not jump.
            spdMaster.ActiveSheet.SetActiveCell(0, 4)
            spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

            spdMaster.ActiveSheet.SetActiveCell(0, 1)
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            ShowEditor(0, 1)
            ShowSetumei(0, 1)

            ' ItiranInit mode is reached only when every step above has succeeded.
            SubChangeMode(MyMode.ItiranInit)

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Runs on every path, including errors and early exits, and restores what
            ' FncShowItiran disabled.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            'エラーがあれば表示
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
    End Sub
#End Region

#Region "F5ファンクション処理"
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        ' bAsync records whether bgWorkerKousin was started; once it has been, the Finally leaves
        ' the form disabled and the progress display running.
        Dim bAsync As Boolean = False

        Try
            'エディタを非表示
            HideEditor(True)

            '説明ラベル消去
            lblSetumei.Text = ""

            '画面を使用不可
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            'チェック処理（表示されている対象で場合分け）
            Select Case m_curTaisyo
                ' A failed check exits with bAsync still False, so the Finally re-enables the
                ' form. Any m_curTaisyo other than these two skips the checks and still starts the
                ' update.
                Case enmTaisyo.Itiran
                    If FncErrCheckItiran() < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.Kobetu
                    If FncErrCheckKobetu() < 0 Then
                        Exit Sub
                    End If
            End Select

            '登録処理を実行
            bAsync = True
            ' bAsync is already True here, so the Finally does not restore the form while the
            ' update runs.
            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
            If Not bAsync Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

        End Try
    End Sub
#End Region

#Region "F6ファンクション処理"
    Protected Overrides Sub SubF6Syori()
        Dim strErrMsg As String = ""
        Try
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    '一覧時の処理

                    'エディタを非表示
                    HideEditor(True)

                    ' Unlike the F5 and F8 prompts, this one defaults to Button1 (Yes).
                    If btnF5.Enabled Then
                        '入力がある場合、確認メッセージを表示
                        If MessageBox.Show("表示内容を破棄してよろしいですか？",
                                           "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                            'はいが選択されなかった場合、選択していた値を入力可にして終了

                            If m_curRow < 0 Then
                                ' m_curRow is negative when no row was current, so the editor
                                ' opens on column 2 of the first row.
                                ShowEditor(0, 2)
                            Else
                                ShowEditor(m_curRow, m_curCol)
                            End If

                            Exit Try
                        End If
                    End If

                    ' Clears the grid without reloading; SpdAddRow then leaves only the blank
                    ' entry row, and its return value is not checked here.
                    spdMaster.ActiveSheet.RowCount = 0

                    '空白の新規追加行を作成
                    SpdAddRow()

                    spdMaster.ActiveSheet.SetActiveCell(0, 4)
                    spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                    spdMaster.ActiveSheet.SetActiveCell(0, 1)
                    spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                    ShowEditor(0, 1)
                    lblSetumei.Text = ""

                    '法人名を消去
                    lblCurrentName.Text = ""

                    '条件部消去
                    txtJoken.Text = ""
                    ' Focus moves to the emptied condition box, ready for a new search.
                    Me.ActiveControl = txtJoken

                    SubChangeMode(MyMode.ItiranInit)

                Case enmTaisyo.Kobetu
                    '詳細時の処理

                    If btnF5.Enabled Then
                        '入力がある場合、確認メッセージを表示
                        If MessageBox.Show("表示内容を破棄してよろしいですか？",
                                           "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                            'はいが選択されなかった場合、再入力用にフォーカス設定し、終了
                            Me.ActiveControl = txtNm1

                            ' Declining keeps the detail input and returns focus to txtNm1.
                            Exit Try
                        End If
                    End If

                    'コントロールの初期化
                    KobetuInitControl()

                    ' Focus goes to txtCd after KobetuInitControl resets the detail controls.
                    Me.ActiveControl = txtCd

                    SubChangeMode(MyMode.KobetuInit)
            End Select

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Runs on every path. EndDsp is called here even though F6 never started the progress
            ' display.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try
    End Sub
#End Region

#Region "F7ファンクション処理"
    ''' <summary>
    ''' F7 has no action on this form; the override only replaces the base behaviour with nothing.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
    End Sub
#End Region

#Region "F8ファンクション処理"
    Protected Overrides Sub SubF8Syori()
        Dim strErrMsg As String = ""
        Try
            'すでに入力されている場合、確認メッセージを表示
            If btnF5.Enabled Then
                '入力がある場合、確認メッセージを表示
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？",
                                   "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    'いいえの場合、フォーカスを戻して終了
                    Select Case m_curTaisyo
                        Case enmTaisyo.Itiran
                            ShowEditor(Me.spdMaster.ActiveSheet.ActiveRowIndex, Me.spdMaster.ActiveSheet.ActiveColumnIndex)
                        Case enmTaisyo.Kobetu
                            ' Focus returns to txtCd when the code is still editable, and
                            ' otherwise to txtNm1.
                            If Me.txtCd.ReadOnly = False Then
                                Me.ActiveControl = txtCd
                            Else
                                Me.ActiveControl = txtNm1
                            End If
                    End Select

                    Exit Try

                End If

            End If

            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    '一覧→詳細
                    '[一覧]

                    'エディタを非表示
                    HideEditor(True)

                    'パネルの表示を切り替え
                    If spdMaster.ActiveSheet.RowCount > m_curRow And m_curRow >= 0 Then
                        ShowKobetuPanel(GetCellValue_String(spdMaster.ActiveSheet, m_curRow, 2))
                    Else
                        ShowKobetuPanel("")
                    End If

                ' Any view other than the list, including the detail view, switches back to the
                ' list panel.
                Case Else
                    '詳細→一覧
                    '[詳細]


                    'パネルの表示を切り替え
                    ShowItiranPanel()

            End Select

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            ' Runs on every path and restores the form and progress state, as in the other key
            ' handlers.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region
End Class
