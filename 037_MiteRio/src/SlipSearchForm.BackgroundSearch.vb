' Runs the slip search on a background worker, shows the results in the grid, hands the chosen
' rows back through SlipLookup.m_SansyoInfo, and can launch a separate detail-display program for
' the active row. bgwKnsk fills m_ds from m_sSql off the UI thread, and its completion handler
' binds the grid, restores or sets the active row and re-enables the form. DenpyoHyouji disables
' the form, then calls CheckHyojiPG, registers the program ID, starts the executable and kicks off
' bgwKick. bgwKick polls ReadPgHandle until the launched program has a window row; its completion
' handler re-enables the form. The two workers share m_sBgErrMsg, and the search worker and the UI
' share m_ds.
Imports System.ComponentModel

Partial Public Class SlipSearchForm
    Inherits System.Windows.Forms.Form

#Region "定数定義"

    ' 入出庫参照　列インデックス
    Private Enum colIdx
        ''' <summary>
        ''' Grid column indices counted from 0, so ColCnt evaluates to 10, the number of columns
        ''' listed before it.
        ''' </summary>
        LOG_FL_Dsp = 0
        DEN_NO
        DEN_YMD_Dsp
        DENKU_RM
        NYUSOUKO_RM
        SYUSOUKO_RM
        TAN_RM
        TEKI_NM1
        LINE_CNT
        INPMAN_RM
        ColCnt
    End Enum

#End Region

#Region "内部変数定義"

#End Region


#Region "内部関数定義"

    ''' <summary>
    ''' Copies the selected grid rows into SlipLookup.m_SansyoInfo.SelectedRecords. With
    ''' multi-select it uses every selection range; otherwise it uses only the active row. It closes
    ''' the form only when at least one record was added.
    ''' </summary>
    Private Sub SelectData()
        Dim strErrMsg As String = ""
        Dim uSelected As SlipLookup.SlipRecord = New SlipLookup.SlipRecord

        Try
            Dim datarow As DataRow
            ' Cleared before any early Return, so a call with nothing selected leaves the list
            ' empty rather than holding an earlier selection.
            SlipLookup.m_SansyoInfo.SelectedRecords.Clear()
            If m_InitialCond.CanMultiSelect Then
                If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse _
                        m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.SelectionCount = 0 Then
                    Return
                Else
                    Dim rngAry() As FarPoint.Win.Spread.Model.CellRange = spd1_Main.GetSelections
                    ' Overlapping selection ranges would otherwise add a row twice; for example,
                    ' ranges covering rows 2-4 and 3-5 add rows 2, 3, 4 and 5 once each.
                    Dim lstAddedRows As New System.Collections.Generic.List(Of Integer)
                    For i As Integer = 0 To rngAry.Length - 1
                        With rngAry(i)
                            ' A range with Row 2 and RowCount 3 gives idx 2, 3 and 4. The grid row
                            ' index is used directly as the DataTable row index, which relies on
                            ' the grid being bound to m_ds.Tables(0) in the same order.
                            For idx As Integer = .Row To .Row + .RowCount - 1
                                If lstAddedRows.Contains(idx) Then Continue For
                                lstAddedRows.Add(idx)
                                datarow = m_ds.Tables(0).Rows(idx)
                                SlipLookup.SetToStruct(datarow, uSelected)
                                SlipLookup.m_SansyoInfo.SelectedRecords.Add(uSelected)
                            Next
                        End With
                    Next
                End If
            Else
                If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse _
                    m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.ActiveRowIndex < 0 Then
                    Return
                Else
                    datarow = m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)
                    SlipLookup.SetToStruct(datarow, uSelected)
                    SlipLookup.m_SansyoInfo.SelectedRecords.Add(uSelected)
                End If
            End If
            '０件の場合、すぐ次に表示される画面では表示行が無いというエラーメッセージが表示されてしまう
            If SlipLookup.m_SansyoInfo.SelectedRecords.Count > 0 Then
                ' IsSelected is set only together with a non-empty list, and only then does the
                ' form close.
                SlipLookup.m_SansyoInfo.IsSelected = True
                Me.Close()
            End If
        Catch ex As Exception
            ' Frame 0 is the current method, so the message ends with this class and method name;
            ' the other handlers here build their messages the same way.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ' 伝票表示
    Private Sub DenpyoHyouji()

        Dim strErrMsg As String = ""              ' エラー内容
        Dim nErrCode As Integer                   ' エラーコード

        Dim strDenNo As String = ""
        Dim strExeFullPath As String = ""
        Dim strExeArg As String = ""
        Dim strInpManType As String = ""
        Dim strInpMan As String = ""

        Dim blnLock_Gamen As Boolean = False
        Dim blnLock_PgId As Boolean = False

        Dim bStarted As Boolean = False

        Dim nhWnd As IntPtr

        Try

            ' The form stays disabled while the launch is in progress. If bgwKick is started,
            ' Finally skips re-enabling it and bgwKick_RunWorkerCompleted does so instead.
            Me.Enabled = False
            ' データチェック
            If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse _
                m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.ActiveRowIndex < 0 Then
                Return
            End If
            ' The DATA_NO of the active row becomes the last command-line argument of the launched
            ' program.
            strDenNo = m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("DATA_NO")
            ' 実行モジュールの作成
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_NSKDSP_EXENAME, strExeFullPath)
            ' パラメータの設定
            strExeArg = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " " & 0 & " " & strDenNo
            ' 伝票表示プログラムが表示中の場合は表示
            ' 非表示の場合は伝票表示プログラムを起動させない
            If CheckHyojiPG(C_NSKDSP_PGID, "入出庫参照", "詳細表示", strErrMsg) <> 0 Then
                Return
            End If
            '明示的に上からかぶさってるウィンドウを前面にだす(でないと、移動確認ダイアログが裏に出る事がある）
            nhWnd = Me.Handle
            If FK01.FK01_FncToTopGamen(nhWnd, strErrMsg) < 0 Then
                Exit Sub
            End If
            ' 起動ﾃｰﾌﾞﾙに登録済だった場合は起動しておいて起動ﾃｰﾌﾞﾙを更新しないのは
            ' 入出庫参照⇒伝票表示⇒入出庫参照⇒伝票表示　って使い方されるから
            nErrCode = FK01.FK01_FncEntry_PGID(C_NSKDSP_PGID, strInpManType, strInpMan, strErrMsg, False)
            If nErrCode <> 0 Then
                If nErrCode > 0 Then
                    strErrMsg = "他の端末で 『" & strInpMan & "』 が起動されているため、" & vbCrLf & _
                        "この端末で 『入出庫参照』 を起動することはできません。"
                End If
                Return
            End If
            ' Marks that the program ID is now registered, so Finally knows to clear it if the
            ' launch does not complete.
            blnLock_Gamen = True

            ' 伝票表示プログラムの起動
            If Process.Start(strExeFullPath, strExeArg) Is Nothing Then
                strErrMsg = "『入出庫参照』の起動に失敗しました。"
                Return
            End If
            ' Once the process has started, the registration is kept; Finally clears it only when
            ' blnLock_Gamen is set but this is not.
            blnLock_PgId = True

            bgwKick.RunWorkerAsync()
            ' bStarted stops Finally from re-enabling the form and from showing a message while
            ' bgwKick is still polling.
            bStarted = True

        Catch ex As Exception
            'キャッチした例外の処理を記述
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            ' This runs on every failure path, including the early Returns. If clearing the
            ' program ID fails, that error is shown in a second message box after the first.
            If Not bStarted Then
                nhWnd = Me.Handle
                Dim dmy As String = ""
                FK01.FK01_FncToTopGamen(nhWnd, dmy)
                Me.Enabled = True
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' 画面ロック
                If blnLock_Gamen AndAlso Not blnLock_PgId Then
                    nErrCode = FK01.FK01_FncClear_PGID(C_NSKDSP_PGID, strErrMsg)
                    If nErrCode <> 0 Then
                        MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If

        End Try

    End Sub

    ' 入出庫参照　キック
    ' 検索処理実行中は起動不可
    Private Sub bgwKnsk_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork
        Dim nRet As Com01Def.Com01Err

        Try
            ' 前処理
            e.Result = Com01Def.Com01Err.Err
            m_sBgErrMsg = ""

            ' 処理
            nRet = FK01.gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
            Select Case nRet
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    e.Result = Com01Def.Com01Err.Inv
                Case Else
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select

        Catch ex As Exception
            'キャッチした例外の処理を記述
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            m_sBgErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Sub

    Private Sub bgwKnsk_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged

    End Sub

    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        Dim strErrMsg As String = ""
        Dim bSet As Boolean = False

        Try
            ' ｴﾗｰ？
            If CType(e.Result, Integer) = Com01Def.Com01Err.Err Then
                If m_sBgErrMsg <> "" Then
                    strErrMsg = m_sBgErrMsg
                Else
                    strErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            End If

            ' データ表示
            spd1_Main.DataSource = m_ds
            With spd1_Main
                If .RowCount > 0 Then
                    If m_InitialCond.CanMultiSelect Then
                        ' In multi-select mode every row starts selected, and the saved row index
                        ' is not used.
                        SelectRowsAllOrNone(True)
                    Else
                        ' The previous row is kept only on a refresh in single-select mode with a
                        ' non-negative index within the rows; otherwise the first row is activated.
                        If Not m_RefreshOnly_On_Knsk OrElse m_nSelectRowIdx < 0 OrElse m_nSelectRowIdx >= .RowCount Then
                            m_nSelectRowIdx = 0
                        End If
                        ' The active cell is set both before and after ShowActiveCell scrolls it
                        ' into view.
                        .SetActiveCell(m_nSelectRowIdx, 0)
                        spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                        .SetActiveCell(m_nSelectRowIdx, 0)
                    End If
                End If
            End With

            ' Select is enabled only when the grid has rows, so SelectData is reached with data in
            ' the grid.
            btnSelect.Enabled = spd1_Main.RowCount > 0

            ' 戻り値設定
            bSet = True

        Catch ex As Exception
            'キャッチした例外の処理を記述
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' 戻り値わるし（クリア）
            Try
                ' On any failure the grid, m_ds and m_sSql are all cleared, so the Select button
                ' cannot act on partial results.
                If Not bSet Then
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If
            Catch ex As Exception
            End Try

            ' The form is re-enabled and shown on every outcome, ending the disabled state the
            ' search began with.
            Me.Enabled = True
            Me.Show()
            Try
                ' With rows, focus goes to the grid; without rows, it goes to the next control
                ' after pnlJoken1 in tab order.
                If spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    Me.SelectNextControl(pnlJoken1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
            Catch ex As Exception
            End Try
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ' キック検索
    ' 処理完了まで起動しておく（画面がアクティブになるタイミングで常に検索する為）
    Private Sub bgwKick_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork
        Dim nCnt As Integer = 0

        Try
            ' 前処理
            e.Result = -255
            m_sBgErrMsg = ""

            ' Polls every 100 ms. Code 0 means a window row was found, code 15 means none yet, and
            ' any other code returns with the error text left in m_sBgErrMsg.
            While (True)
                Sleep(100)
                ' 結局何が終わったか判断できない為画面のOPENを待つ
                Select Case ReadPgHandle(C_NSKDSP_PGID, m_sBgErrMsg)
                    Case 0
                        Exit While
                    Case 15
                        ' 一定時間(約50秒)たっても見つかりませんでした・・？　起動失敗？
                        nCnt += 1
                        ' The limit is 501 misses at 100 ms each plus query time. Leaving the loop
                        ' this way still sets Result to 0, the same as when the window is found.
                        If nCnt > 500 Then
                            Exit While
                        End If
                    Case Else
                        Return
                End Select
            End While

            e.Result = 0

        Catch ex As Exception
            'キャッチした例外の処理を記述
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            m_sBgErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Sub

    Private Sub bgwKick_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged

    End Sub

    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        Dim strErrMsg As String = ""

        Try
            ' ｴﾗｰ？
            If CType(e.Result, Integer) <> 0 Then
                If m_sBgErrMsg <> "" Then
                    strErrMsg = m_sBgErrMsg
                Else
                    strErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If

        Catch ex As Exception
            ' 例外発生時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' 後処理
            Me.Enabled = True
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Returns 0 once FK01_FncCheckHyojiPG reports 0. On 15, the target window is shown and brought
    ''' to the front, and the user is asked to close it: OK loops to check again, while Cancel
    ''' returns -255. Any other code, or failing to bring the window forward, returns -255 with
    ''' PO_ErrMsg as set by the callee.
    ''' </summary>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim lngHwnd As IntPtr
        Dim nRtn As Integer
        CheckHyojiPG = -255
        Try
            PO_ErrMsg = ""
            Do
                nRtn = FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, lngHwnd, PO_ErrMsg)
                If nRtn = 0 Then
                    Exit Do
                ElseIf nRtn = 15 Then
                    If FK01.FK01_FncToTopGamen(lngHwnd, PO_ErrMsg) >= 0 Then
                        If DialogResult.Cancel = MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) Then
                            ' Jumping to L_Return skips the assignment of 0, so the function keeps
                            ' its initial -255.
                            GoTo L_Return
                        End If
                    Else
                        GoTo L_Return
                    End If
                Else
                    GoTo L_Return
                End If
            Loop
            CheckHyojiPG = 0
        Catch ex As Exception
            'キャッチした例外の処理を記述
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
L_Return:
        Return CheckHyojiPG
    End Function

    ''' <summary>
    ''' Returns 0 when the active-program table has a row with a non-zero HWND for this program ID,
    ''' terminal and company, 15 when ExecuteAdapter reports Inv, and -255 otherwise. The rows
    ''' themselves are never read; only the result code matters. A blank program ID returns -255
    ''' with a message.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim nErrCode As Com01Def.Com01Err

        ReadPgHandle = -255

        Try
            ' エラーメッセージのクリア
            PO_ErrMsg = ""

            ' データチェック
            PI_PgId = Trim(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            ' データ取得用のＳＱＬ作成
            strSQL = ""
            strSQL = strSQL & "SELECT HWND "
            strSQL = strSQL & "FROM C14_ACTIVE_PG "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HWND <> 0 AND "
            ' Single quotes in each value are doubled so it can sit inside a SQL string literal.
            strSQL = strSQL & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & " TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            ds = New DataSet
            nErrCode = FK01.gcnnMain.ExecuteAdapter(strSQL, ds, "")
            If nErrCode <> 0 Then
                If nErrCode = Com01Def.Com01Err.Inv Then
                    ReadPgHandle = 15
                Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            ReadPgHandle = 0

        Catch ex As Exception
            ' 例外発生時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' 後処理
            Try
                ' The dataset is disposed on every path, including after an early Exit Try.
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region

    ''' <summary>
    ''' When the From value is set and the To value is empty or smaller, To takes From's text; for
    ''' example, From 50 and To 30 leave To as 50. Values are compared, but the text is copied.
    ''' </summary>
    Private Sub txtSunpou1_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunpou1_Fr.Validated
        If txtSunpou1_Fr.Value Is Nothing = False Then
            If txtSunpou1_To.Value Is Nothing = False Then
                If txtSunpou1_To.Value < txtSunpou1_Fr.Value Then
                    txtSunpou1_To.Text = txtSunpou1_Fr.Text
                End If
            Else
                txtSunpou1_To.Text = txtSunpou1_Fr.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the first From/To pair: an empty To, or a To below From, is raised to From.
    ''' </summary>
    Private Sub txtSunpou2_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunpou2_Fr.Validated
        If txtSunpou2_Fr.Value Is Nothing = False Then
            If txtSunpou2_To.Value Is Nothing = False Then
                If txtSunpou2_To.Value < txtSunpou2_Fr.Value Then
                    txtSunpou2_To.Text = txtSunpou2_Fr.Text
                End If
            Else
                txtSunpou2_To.Text = txtSunpou2_Fr.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule: an empty or smaller To takes From's text, so the range never runs backwards after
    ''' From is edited.
    ''' </summary>
    Private Sub txtSunpou3_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunpou3_Fr.Validated
        If txtSunpou3_Fr.Value Is Nothing = False Then
            If txtSunpou3_To.Value Is Nothing = False Then
                If txtSunpou3_To.Value < txtSunpou3_Fr.Value Then
                    txtSunpou3_To.Text = txtSunpou3_Fr.Text
                End If
            Else
                txtSunpou3_To.Text = txtSunpou3_Fr.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the fourth pair; nothing happens when From is empty.
    ''' </summary>
    Private Sub txtSunpou4_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunpou4_Fr.Validated
        If txtSunpou4_Fr.Value Is Nothing = False Then
            If txtSunpou4_To.Value Is Nothing = False Then
                If txtSunpou4_To.Value < txtSunpou4_Fr.Value Then
                    txtSunpou4_To.Text = txtSunpou4_Fr.Text
                End If
            Else
                txtSunpou4_To.Text = txtSunpou4_Fr.Text
            End If
        End If
    End Sub
End Class
