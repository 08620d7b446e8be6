' Backs a search screen whose results are shown in a spread and can be returned to the caller or
' opened in a separate detail program. The bgwKnsk worker runs the query in m_sSql into
' _resultDataSet, and its completion handler binds the data, places the active row and enables the
' select button. SelectData copies the chosen rows into FK03Mac.m_SansyoInfo and closes the form.
' DenpyoHyouji checks and reserves the detail program's ID, starts its executable, and hands off
' to bgwKick, which polls until the program has registered a window handle. The form stays
' disabled while either worker runs, and m_sBgErrMsg carries error text from the workers to their
' completion handlers.
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports GrapeCity.Win.Editors

Partial Public Class FRM_FK03_MAC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scrolling and keyboard focus go through spd1, while row data, selections and the active row
    ''' are read through spd1_Main.
    ''' </summary>
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread

    '===========================================================================
    ' 機能：定数定義
    '===========================================================================
    'Structureに応じたCol番号を定義

    Private Enum colIdx As Integer

        ''' <summary>
        ''' Members count up from zero, so the column indexes run from 0 to 10 in the order listed.
        ''' </summary>
        LOG_FL_Dsp = 0
        DEN_NO              '伝票№
        KAKOU_FL_Dsp
        DEN_YMD_Dsp
        KAKOUSYU_NM
        JYU_NO
        SIRSK_CD
        SIRSK_NM1
        NOUNYU_NM1
        TAN_RM
        INPMAN_RM
        ''' <summary>
        ''' ColCnt comes out as 11, the number of columns above it, and moves by itself if a column
        ''' is inserted before it.
        ''' </summary>
        ColCnt              '列数

    End Enum


    '===========================================================================
    ' 機能：モジュール変数定義
    '===========================================================================

    '-----------------------------------------------------------------------------
    ' 処理概要　：　選択ボタン押下処理
    '-----------------------------------------------------------------------------
    Private Sub SelectData()

        Dim sErrMsg As String = ""

        Try

            Dim udtRowData As FK03Mac.gtypFK03Mac = New FK03Mac.gtypFK03Mac()
            Dim dr As DataRow

            ' The list is cleared first so an earlier selection cannot leak into this result; if
            ' nothing is added, IsSelected stays unset and the form stays open.
            FK03Mac.m_SansyoInfo.SelLst.Clear()

            '**************************************************
            'スプレッドがマルチセレクトの時は選択行すべてを返す
            'それ以外の時は選択行を１件返す
            '**************************************************

            If m_InitialCond.CanMultiSelect Then
                ' With no data or no selected range, the method leaves quietly without closing the
                ' form.
                If _resultDataSet Is Nothing _
                    OrElse _resultDataSet.Tables.Count = 0 _
                    OrElse _resultDataSet.Tables(0).Rows.Count = 0 _
                    OrElse spd1_Main.SelectionCount = 0 _
                Then Exit Sub

                ' Each selected range covers RowCount rows starting at Row, so a range with Row 3
                ' and RowCount 2 returns table rows 3 and 4; the spread row index is used directly
                ' as the DataTable row index.
                For Each spdRange As FarPoint.Win.Spread.Model.CellRange In spd1_Main.GetSelections()
                    For intRowLoop As Integer = spdRange.Row To spdRange.Row + spdRange.RowCount - 1
                        dr = _resultDataSet.Tables(0).Rows(intRowLoop)

                        FK03Mac.SetToStruct(dr, udtRowData)
                        FK03Mac.m_SansyoInfo.SelLst.Add(udtRowData)
                    Next intRowLoop
                Next spdRange
            Else
                If _resultDataSet Is Nothing _
                    OrElse _resultDataSet.Tables.Count = 0 _
                    OrElse _resultDataSet.Tables(0).Rows.Count = 0 _
                    OrElse spd1_Main.ActiveRowIndex < 0 _
                Then Exit Sub

                ' In single-select mode only the active row is returned, found by the same index
                ' mapping.
                dr = _resultDataSet.Tables(0).Rows(spd1_Main.ActiveRowIndex)
                FK03Mac.SetToStruct(dr, udtRowData)
                FK03Mac.m_SansyoInfo.SelLst.Add(udtRowData)
            End If

            '処理結果の受け渡し
            If FK03Mac.m_SansyoInfo.SelLst.Count > 0 Then
                ' IsSelected is set only when at least one row was collected, and the form closes
                ' only in that case.
                FK03Mac.m_SansyoInfo.IsSelected = True

                Me.Close()
            End If

        Catch exp As Exception
            ' Frame 0 of a trace taken here is this method, so the message shows the exception
            ' text followed by the class and method name.
            Dim st As New StackTrace(0)
            sErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            'エラーメッセージが存在する場合は、メッセージ出力
            If sErrMsg <> "" Then
                Call MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    'カーソルから伝票表示
    Private Sub DenpyoHyouji()

        Dim sErrMsg As String = ""
        Dim intRetc As Integer
        Dim sInpPara As String = ""
        Dim sCallPath As String = ""
        Dim sCallArgs As String = ""
        Dim nHWnd As IntPtr
        Dim sFromPgId As String = ""
        Dim sFromPgNm As String = ""
        Dim bLockTgtPG As Boolean = False
        Dim bRegPG As Boolean = False
        Dim bKickBgw As Boolean = False

        Try
            ' The form is disabled first; the Finally block enables it again unless the launch
            ' worker was started, in which case bgwKick_RunWorkerCompleted enables it.
            Me.Enabled = False      '前の画面をDisableにする

            If _resultDataSet Is Nothing _
                OrElse _resultDataSet.Tables.Count = 0 _
                OrElse _resultDataSet.Tables(0).Rows.Count = 0 _
                OrElse spd1_Main.ActiveRowIndex < 0 _
            Then Exit Sub

            '引数設定
            '1:データNO
            sInpPara = CStr(_resultDataSet.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("DATA_NO"))

            'プログラムパス作成
            Call Com05_PathBuild(gstrExeDirNm, C_MACDSP_EXENAME, sCallPath)

            ' The command line is space-separated, in this order: company code, input person,
            ' terminal, terminal name, a literal 0, and the DATA_NO of the active row.
            sCallArgs = gstrKaiCd & " " _
                      & gstrInpMan & " " _
                      & gstrTanmatu & " " _
                      & gstrTanmatuName & " " _
                      & CStr(0) & " " _
                      & sInpPara


            '表示先プログラムの起動確認
            If CheckHyojiPG(C_MACDSP_PGID, "加工参照", "詳細表示", sErrMsg) <> 0 Then Exit Sub

            nHWnd = Me.Handle

            '呼元の画面をTOP Viewへ
            If FK01_FncToTopGamen(nHWnd, sErrMsg) < 0 Then Exit Sub

            'プログラム移行排他
            intRetc = FK01_FncEntry_PGID(C_MACDSP_PGID, sFromPgId, sFromPgNm, sErrMsg, False)

            ' A positive code replaces the message with one naming the program already running
            ' elsewhere; any other nonzero code keeps the message set by the call.
            If intRetc <> 0 Then
                If intRetc > 0 Then
                    sErrMsg = _
                        "他の端末で" & " 『" & sFromPgNm & "』 が起動されているため、" & vbCrLf & _
                        "この端末で" & " 『加工参照』 を起動することはできません。"
                End If
                Exit Sub
            End If
            ' From here the program ID is reserved, so a later failure before the process starts
            ' must release it in Finally.
            bLockTgtPG = True

            '先にプロセスを起動（ﾜｰｸｽﾃｰｼｮﾝ対応）
            If Process.Start(sCallPath, sCallArgs) Is Nothing Then
                sErrMsg = "『加工参照』の起動に失敗しました。"
                Exit Sub
            End If
            ' Once the process has started, the reservation is left in place.
            bRegPG = True

            'BGW起動
            bgwKick.RunWorkerAsync()
            ' This flag tells Finally that the worker now owns re-enabling the form and reporting
            ' errors.
            bKickBgw = True

        Catch exp As Exception
            Dim st As New StackTrace(0)
            sErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If Not bKickBgw Then
                nHWnd = Me.Handle
                FK01_FncToTopGamen(nHWnd, "")

                Me.Enabled = True

                'エラーメッセージが存在する場合は、メッセージ出力
                If sErrMsg <> "" Then
                    Call MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                ' The reservation is released only if it was taken but the process never started.
                If bLockTgtPG AndAlso Not bRegPG Then
                    intRetc = FK01_FncClear_PGID(C_MACDSP_PGID, sErrMsg)
                    If intRetc <> 0 Then
                        'エラーメッセージが存在する場合は、メッセージ出力
                        Call MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End Try

    End Sub

    '===========================================================================
    ' 機能：照会実行処理
    '===========================================================================
    Private Sub bgwKnsk_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork

        Try

            ' The result starts as Err, so an exception or an unexpected return code both reach
            ' the completion handler as a failure.
            e.Result = Com01Def.Com01Err.Err
            m_sBgErrMsg = ""

            '========================================================================
            '  データ読み込み
            '========================================================================
            Select Case gcnnMain.ExecuteAdapter(m_sSql, _resultDataSet, "")
                ' The query fills _resultDataSet on the worker thread, and the UI reads it only in
                ' the completion handler.
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok

                ' Inv is passed through; the completion handler treats only Err as a failure, so
                ' Inv still goes on to bind the data set.
                Case Com01Def.Com01Err.Inv
                    e.Result = Com01Def.Com01Err.Inv

                Case Else
                    ' Any other code keeps the Err result and leaves this message for the
                    ' completion handler.
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
                    Exit Sub
            End Select

        Catch exp As Exception
            Dim st As New StackTrace(0)
            m_sBgErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        End Try

    End Sub

    Private Sub bgwKnsk_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged

    End Sub

    Private Sub bgwKnsk_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted

        Dim sErrMsg As String = ""
        Dim bReturn As Boolean = False

        Try

            'エラー
            If CInt(e.Result) = Com01Def.Com01Err.Err Then
                ' A generic message is used when the worker failed without leaving any text.
                If m_sBgErrMsg <> "" Then
                    sErrMsg = m_sBgErrMsg
                Else
                    sErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                ' Leaving here still runs Finally, which clears the grid because bReturn is still
                ' False.
                Exit Sub
            End If

            'スプレッドに読み込み
            spd1_Main.DataSource = _resultDataSet

            With spd1_Main
                '取得データがある場合、先頭行にフォーカス設定
                If .RowCount <= 0 Then
                    'データ0件

                Else
                    ' In multi-select mode SelectRowsAllOrNone(True) is called and no active row
                    ' is set.
                    If m_InitialCond.CanMultiSelect Then
                        '選択解除
                        SelectRowsAllOrNone(True)
                    Else
                        '実行前に行が選択されていた場合
                        If m_RefreshOnly_On_Knsk _
                            AndAlso m_nSelectRowIdx >= 0 _
                        Then
                            'そのまま

                        Else
                            ' Unless this is a refresh with a row already remembered, the first
                            ' row becomes active.
                            m_nSelectRowIdx = 0
                        End If

                        .SetActiveCell(m_nSelectRowIdx, 0)
                        ' ShowActiveCell scrolls the spread so that the active row is visible.
                        spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                        .SetActiveCell(m_nSelectRowIdx, 0)
                    End If
                End If
            End With


            'スプレッド行数<=0を条件にボタン設定
            btnSelect.Enabled = (spd1_Main.RowCount > 0)

            ' bReturn is set only after binding succeeded; Finally reads it to decide whether to
            ' reset the screen.
            bReturn = True

        Catch exp As Exception
            Dim st As New StackTrace(0)
            sErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            Try

                ' On failure the grid is emptied and the data set and SQL are cleared, so
                ' SelectData and DenpyoHyouji hit their empty-data guards afterwards.
                If Not bReturn Then
                    spd1_Main.RowCount = 0
                    _resultDataSet = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If

            Catch exp As Exception
            End Try

            ' The form is re-enabled and shown whether the search worked or not.
            Me.Enabled = True
            Show()

            Try
                ' Focus goes to the grid when it has rows, otherwise to the first control after
                ' pnlJoken1; focus errors are ignored.
                If spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    SelectNextControl(pnlJoken1, True, True, True, True)
                    ActiveControl.Focus()
                End If
            Catch exp As Exception
            End Try

            'エラーメッセージが存在する場合は、メッセージ出力
            If sErrMsg <> "" Then
                Call MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    '===========================================================================
    ' 機能：Bgwプログラム起動処理
    '===========================================================================
    Private Sub bgwKick_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork
        Dim nTryCount As Integer

        Try
            ' The result starts at -255 and becomes 0 only when the loop ends normally.
            e.Result = -255
            m_sBgErrMsg = ""

            nTryCount = 0
            ' The launched program is polled every 100 ms; code 15 means it has not registered
            ' yet.
            Do
                Sleep(100)

                Select Case ReadPgHandle(C_MACDSP_PGID, m_sBgErrMsg)
                    Case 0                  '正常終了(画面起動した) ＞Bgw閉じる
                        Exit Do

                    Case 15                 '起動未確認 再確認を続行
                        nTryCount = nTryCount + 1

                        ' After 500 retries, at least 50 seconds of sleeping, the loop ends and
                        ' the result becomes 0 as on success, so no error is shown.
                        If nTryCount <= 500 Then
                            '再確認
                        Else
                            '確認回数上限でExit Do
                            Exit Do
                        End If

                    Case Else
                        ' Any other code leaves the result at -255 with the message from
                        ' ReadPgHandle.
                        Exit Sub
                End Select
            Loop

            e.Result = 0

        Catch exp As Exception
            Dim st As New StackTrace(0)
            m_sBgErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        End Try


    End Sub

    Private Sub bgwKick_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles _
         bgwKick.ProgressChanged

    End Sub

    Private Sub bgwKick_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted

        Dim sErrMsg As String = ""

        Try

            'エラー
            If CInt(e.Result) <> 0 Then
                If m_sBgErrMsg <> "" Then
                    sErrMsg = m_sBgErrMsg
                Else
                    sErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If

        Catch exp As Exception
            Dim st As New StackTrace(0)
            sErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            ' This handler is the one that re-enables the form after a launch that reached the
            ' worker.
            Me.Enabled = True

            'エラーメッセージが存在する場合は、メッセージ出力
            If sErrMsg <> "" Then
                Call MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 when the target program is not running, or once the user has closed it; returns
    ''' -255 on cancel, on an error, or on an exception.
    ''' </summary>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String,
                                  ByVal PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer
        'PO_ErrMsg : エラーメッセージ
        'RtnCode   : 0=正常, 0<>エラー

        Dim nRtn As Integer = -255
        Dim nHWnd As IntPtr
        Dim nWinRtn As Integer

        Try
            PO_ErrMsg = ""

            ' Each pass checks again, so the user can close the target window and press OK as many
            ' times as needed.
            Do
                '対象PG起動チェック
                Select Case FK01_FncCheckHyojiPG(PI_TargetPgId, nHWnd, PO_ErrMsg)
                    Case 0
                        '起動情報なし
                        Exit Do

                    ' Code 15 means the target is running: its window is brought to the front and
                    ' the user is asked to close it.
                    Case 15
                        '起動している

                        '対象PGをTOP Viewへ
                        If FK01_FncToTopGamen(nHWnd, PO_ErrMsg) < 0 Then
                            Return nRtn
                        End If

                        nWinRtn = MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & _
                                                 PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & _
                                                 PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", C_GAMEN_NAME, _
                                                 MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                        ' Cancel gives up with -255, and OK goes round the loop to check again.
                        If nWinRtn = DialogResult.Cancel Then
                            Return nRtn
                        End If

                    Case Else
                        Return nRtn
                End Select
            Loop

            nRtn = 0

        Catch exp As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try

        CheckHyojiPG = nRtn

    End Function

    '-----------------------------------------------------------------------------
    ' 処理概要 : プログラムハンドル取得
    '              PG_ID, 端末ID, 会社CDをキーに起動PGテーブルを検索
    ' 目的     : 起動PGハンドル取得用
    '-----------------------------------------------------------------------------
    Private Function ReadPgHandle( _
        ByVal PI_PgId As String, _
        ByRef PO_ErrMsg As String _
    ) _
    As Integer

        ' The result defaults to -255, which is also returned for a failed read or an exception.
        Dim nRtn As Integer = -255
        Dim comRtn As Com01Def.Com01Err
        Dim sSql As String
        Dim dsSet As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            'プログラムID
            PI_PgId = Trim(PI_PgId)
            ' A blank or all-space program ID is rejected before any query is run.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                ReadPgHandle = -255
                Exit Function
            End If

            ' The query looks for a row with a nonzero handle for this program, terminal and
            ' company; single quotes are doubled inside each literal.
            sSql = ""
            sSql += "SELECT HWND "
            sSql += "FROM C14_ACTIVE_PG "
            sSql += "WHERE "
            sSql += " HWND <> 0 AND "       'ハンドルに値が入っている
            sSql += " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            sSql += " TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            sSql += " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dsSet = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(sSql, dsSet, "")
            ' Inv becomes 15, meaning not registered yet, which keeps bgwKick polling; any other
            ' failure returns -255 with a message.
            If comRtn <> Com01Def.Com01Err.Ok Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    nRtn = 15           '対象データなし＝起動失敗
                Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                End If
                Return nRtn
            End If

            'オープンはしているが、ハンドルに値が入っているのは「起動中」としてみなす
            nRtn = 0


        Catch exp As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            Try
                ' The temporary data set is disposed in every case; the HWND value is not read,
                ' only the result code matters.
                If Not dsSet Is Nothing Then
                    dsSet.Dispose()
                    dsSet = Nothing
                End If
            Catch exp As Exception
            End Try
        End Try

        ReadPgHandle = nRtn

    End Function
    ''' <summary>
    ''' Keeps the range From &lt;= To: if From is 50 and To is 30 or empty, To becomes 50; an empty
    ''' From leaves To alone.
    ''' </summary>
    Private Sub txtSunpou1_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunpou1_Fr.Validated

        If txtSunpou1_Fr.Value.HasValue Then
            If txtSunpou1_To.Value.HasValue Then
                If txtSunpou1_To.Value.Value < txtSunpou1_Fr.Value.Value Then
                    txtSunpou1_To.Text = txtSunpou1_Fr.Text
                End If
            Else
                txtSunpou1_To.Text = txtSunpou1_Fr.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same From/To rule for the second dimension pair.
    ''' </summary>
    Private Sub txtSunpou2_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunpou2_Fr.Validated

        If txtSunpou2_Fr.Value.HasValue Then
            If txtSunpou2_To.Value.HasValue Then
                If txtSunpou2_To.Value.Value < txtSunpou2_Fr.Value.Value Then
                    txtSunpou2_To.Text = txtSunpou2_Fr.Text
                End If
            Else
                txtSunpou2_To.Text = txtSunpou2_Fr.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same From/To rule for the fourth dimension pair.
    ''' </summary>
    Private Sub txtSunpou4_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunpou4_Fr.Validated

        If txtSunpou4_Fr.Value.HasValue Then
            If txtSunpou4_To.Value.HasValue Then
                If txtSunpou4_To.Value.Value < txtSunpou4_Fr.Value.Value Then
                    txtSunpou4_To.Text = txtSunpou4_Fr.Text
                End If
            Else
                txtSunpou4_To.Text = txtSunpou4_Fr.Text
            End If
        End If

    End Sub
End Class
