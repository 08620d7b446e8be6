' Handles the production-slip search form's row selection, its launch of the production-detail
' program, the background search and launch workers, and the paired From/To size inputs. bgwKnsk
' runs m_sSql into m_ds off the UI thread, and its completion handler binds the grid, sets the
' selection and re-enables the form. SelectData copies the chosen rows into
' FK03PRD.m_SansyoInfo.SelLst and closes the form. DenpyoHyouji disables the form, checks for an
' open instance with CheckHyojiPG, registers the PGID and starts the executable. bgwKick then
' polls ReadPgHandle, and its completion handler re-enables the form. Both workers pass their
' error text to the completion handlers through the shared field m_sBgErrMsg.
#Region "Option / Imports"
Option Explicit On
Option Strict On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
#End Region

Partial Public Class FRM_FK03_PRD
    Inherits System.Windows.Forms.Form

#Region "Const・列挙"
    ''' <summary>
    ''' CheckHyojiPG, FK01_FncEntry_PGID, FK01_FncClear_PGID and ReadPgHandle all receive this ID,
    ''' so the check, the registration, the release and the polling refer to the same program.
    ''' </summary>
    Private Const C_PRDDSP_PGID As String = "D61S"                             '生産参照のPGID
    ''' <summary>
    ''' Com05_PathBuild combines this name with FK01.gstrExeDirNm into the path that Process.Start
    ''' runs.
    ''' </summary>
    Private Const C_PRDDSP_EXENAME As String = "FkHb_D61S.exe"                 '生産参照の実行ファイル名
    ''' <summary>Spread's index -1: Columns(-1) / Rows(-1) stand for all columns / all rows.</summary>
    Private Const SS_ALLCOLUMS As Integer = -1
    Private Const SS_ALLROWS As Integer = -1

    ''' <summary>
    ''' The member order sets the grid column positions, and ColCnt is the column count (14). Insert
    ''' new columns before ColCnt.
    ''' </summary>
    Private Enum colIdx As Integer
        ''' <summary>ログ有無 表示</summary>
        LOG_FL_Dsp
        ''' <summary>伝票番号</summary>
        DEN_NO
        ''' <summary>伝票年月日 表示</summary>
        DEN_YMD_Dsp
        ''' <summary>状態 表示</summary>
        PRD_STATE_Dsp
        ''' <summary>完成品コード</summary>
        KANSEIHIN_CD
        ''' <summary>完成品名</summary>
        KANSEIHIN_NM1
        ''' <summary>単価</summary>
        TAN_RM
        ''' <summary>充填数（個数）</summary>
        JYU_NO
        ''' <summary>充填数（充填量）</summary>
        INSU
        ''' <summary>充填数（充填量）単位</summary>
        JUR
        ''' <summary>金額</summary>
        KIN
        ''' <summary>行数</summary>
        LINE_CNT
        ''' <summary>入力者 表示</summary>
        INPMAN_RM
        ''' <summary>
        ''' 伝票区分: MyInitialize binds it and always hides it. The production search returns no
        ''' slip type, so the column stays empty.
        ''' </summary>
        DenKbnTV

        '列数
        ColCnt
    End Enum
#End Region

#Region " You added from Designer "
#End Region

#Region "フィールド"
#End Region

    '▲================= フォームの処理 ====================

    '---------------------------------------------------------------------
    ' <処理>      選択処理
    ' 
    ' <説明>      
    '
    ' <戻り値>    
    '---------------------------------------------------------------------
    Private Sub SelectData()
        ' The Catch block fills this, and Finally shows it only when it is non-empty.
        Dim sErrMsg As String = ""
        ' SetToStruct fills this for each data row before the row is added to SelLst.
        Dim CurrentData As FK03PRD.gtypFK03PRD = Nothing
        Dim Row As DataRow
        Dim Rows As CellRange() = Nothing
        Try
            '念のため
            FK03PRD.m_SansyoInfo.SelLst.Clear()

            ' In multi-select mode every selected cell range contributes all of its rows.
            ' Otherwise only the active row is used. With no data or no selection, the method
            ' exits and the form stays open.
            If m_InitialCond.CanMultiSelect Then
                If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.SelectionCount = 0 Then
                    Exit Sub
                Else
                    Rows = spd1_Main.GetSelections
                    For Each Row2 As CellRange In Rows
                        ' The grid row index is used directly as the index into m_ds.Tables(0),
                        ' which bgwKnsk_RunWorkerCompleted binds to the grid. For example, a range
                        ' with Row=3 and RowCount=2 reads data rows 3 and 4.
                        For i As Integer = Row2.Row To Row2.Row + Row2.RowCount - 1
                            Row = m_ds.Tables(0).Rows(i)
                            FK03PRD.SetToStruct(Row, CurrentData)
                            FK03PRD.m_SansyoInfo.SelLst.Add(CurrentData)
                        Next
                    Next
                End If
            Else
                If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.ActiveRowIndex < 0 Then
                    Exit Sub
                Else
                    Row = m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)
                    FK03PRD.SetToStruct(Row, CurrentData)
                    FK03PRD.m_SansyoInfo.SelLst.Add(CurrentData)
                End If
            End If

            ' IsSelected is set and the form closes only when at least one row was collected.
            If FK03PRD.m_SansyoInfo.SelLst.Count > 0 Then
                FK03PRD.m_SansyoInfo.IsSelected = True
                Me.Close()
            End If

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the dialog names the class and
            ' method where the exception was caught. The other Catch blocks in this form build
            ' their messages the same way.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '---------------------------------------------------------------------
    ' <処理>      伝票表示処理
    ' 
    ' <説明>      
    '
    ' <戻り値>    
    '---------------------------------------------------------------------
    Private Sub DenpyoHyouji()
        Dim sErrMsg As String = ""
        Dim nRet As Integer
        Dim sDenNo As String = ""
        Dim sCmdLine As String = ""
        Dim sPgName As String = ""
        Dim sInpMan As String = ""
        Dim sInpTer As String = ""
        Dim bEntried As Boolean = False
        Dim bStarted As Boolean = False
        Dim bGamenToped As Boolean = False
        Dim hwnd As IntPtr

        Try
            '起動要求処理
            Me.Enabled = False

            '●データ取得チェック
            If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.ActiveRowIndex < 0 Then
                Exit Sub
            End If
            ' The DATA_NO of the active row becomes the slip-number argument. An exception here,
            ' for example a null value, is caught below and reported.
            sDenNo = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("DATA_NO"))
            '●コマンドライン作成
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_PRDDSP_EXENAME, sPgName)                                    '生産参照PG名
            ' The arguments are space-separated, in this order: company code, input user,
            ' terminal, terminal name, a literal 0 and the slip number.
            sCmdLine = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " " & CStr(0) & " " & sDenNo '生産参照起動時パラメータ

            '●多重起動チェック
            nRet = CheckHyojiPG(C_PRDDSP_PGID, "生産参照", "詳細表示", sErrMsg)
            ' A non-zero result means the user cancelled or the check failed. Finally then
            ' re-enables the form and shows any text returned in sErrMsg.
            If nRet <> 0 Then
                Exit Sub
            End If

            'AccessLib,最前面に上げる
            hwnd = Me.Handle
            ' A negative return aborts the launch before anything is registered.
            If FK01.FK01_FncToTopGamen(hwnd, sErrMsg) < 0 Then
                Exit Sub
            End If

            '起動PG登録
            nRet = FK01.FK01_FncEntry_PGID(C_PRDDSP_PGID, sInpMan, sInpTer, sErrMsg, False)
            ' A positive return means the registration is held elsewhere, and sInpTer, filled by
            ' the entry call, names the other terminal in the message. A negative return keeps the
            ' message from the entry call.
            If nRet <> 0 Then
                If nRet > 0 Then '排他発生時
                    sErrMsg = "他の端末で 『" & sInpTer & "』 が起動されているため、" & vbNewLine _
                                & "この端末で 『生産参照』 を起動することはできません。"
                End If
                Exit Sub
            End If
            ' Marks the registration so that Finally releases it if the process never starts.
            bEntried = True


            '生産参照起動
            If Process.Start(sPgName, sCmdLine) Is Nothing Then
                ' Process.Start returns Nothing when it starts no new process, and that case is
                ' treated as a failed launch.
                sErrMsg = "『生産参照』の起動に失敗しました。"
                Exit Sub
            End If
            bStarted = True

            '★生産参照起動チェック
            bgwKick.RunWorkerAsync()
            ' Once the worker is started, Finally skips the re-enable, and
            ' bgwKick_RunWorkerCompleted re-enables the form instead. If RunWorkerAsync throws,
            ' this flag stays False and Finally restores the form.
            bGamenToped = True
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Runs on every path that did not hand off to bgwKick. It brings the form to the
            ' front, re-enables it, reports any error and undoes a registration that was never
            ' used.
            If bGamenToped = False Then
                'AccessLib,最前面に上げる
                hwnd = Me.Handle
                Call FK01.FK01_FncToTopGamen(hwnd, "")

                Me.Enabled = True

                If sErrMsg <> "" Then
                    MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                '▲起動失敗の場合起動PG解除
                If bEntried AndAlso Not bStarted Then
                    ' The registration is cleared only when it was made but the process did not
                    ' start. A started program's registration is left in place.
                    nRet = FK01.FK01_FncClear_PGID(C_PRDDSP_PGID, sErrMsg)
                    '解除エラー
                    If nRet <> 0 Then
                        ' A failed release is shown in its own dialog, after any earlier message.
                        MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        End Try
    End Sub

#Region "バックグラウンド処理"

    '***** 検索 ********************************************************************************
    Private Sub bgwKnsk_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork
        Dim nErrState As Com01Def.Com01Err     '処理中のエラー情報
        Try
            ' Err is the default, so an exception or any state other than Ok or Inv leaves Err.
            ' Inv passes through, and the completion handler treats it as a successful search.
            e.Result = Com01Def.Com01Err.Err
            m_sBgErrMsg = ""
            ' Runs on the worker thread and writes m_ds and m_sBgErrMsg, which the completion
            ' handler reads on the UI thread afterwards.
            nErrState = FK01.gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
            Select Case nErrState
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    e.Result = Com01Def.Com01Err.Inv
                Case Else
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            m_sBgErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Sub
    Private Sub bgwKnsk_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged

    End Sub
    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        ' The error text is shown in Finally, after the grid has been cleared and the form
        ' restored.
        Dim sErrMsg As String = ""
        Dim bDone As Boolean = False
        Try
            'ＤＢ操作エラーの場合
            If CInt(e.Result) = Com01Def.Com01Err.Err Then
                '固有のエラーメッセージが存在する場合、クラスモジュールから取得
                If m_sBgErrMsg <> "" Then
                    sErrMsg = m_sBgErrMsg
                Else
                    sErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            End If

            '検索の場合
            '検索結果をグリッドに表示
            spd1_Main.DataSource = m_ds
            ' In multi-select mode all rows are selected. In single-select mode the previous row
            ' index is kept only for a refresh-only search whose result still contains that index;
            ' otherwise row 0 is used. For example, with a saved index of 7 and a refresh
            ' returning 5 rows, row 0 becomes active.
            With spd1_Main
                If .RowCount > 0 Then
                    If m_InitialCond.CanMultiSelect Then
                        '複数選択可
                        Call SelectRowsAllOrNone(True)
                    Else
                        '復数選択不可
                        If Not m_RefreshOnly_On_Knsk OrElse m_nSelectRowIdx < 0 OrElse m_nSelectRowIdx >= .RowCount Then
                            m_nSelectRowIdx = 0 'デフォルトで先頭行を選択
                        End If
                        .SetActiveCell(m_nSelectRowIdx, 0)
                        ' ShowActiveCell scrolls spd1 so that the chosen row is visible. The
                        ' active cell is set both before and after the scroll.
                        spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                        .SetActiveCell(m_nSelectRowIdx, 0)
                    End If
                End If
            End With
            ' Select is enabled only when the search returned rows.
            btnSelect.Enabled = spd1_Main.RowCount > 0

            bDone = True

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally


            Try
                ' On any failure the grid, data set and SQL are cleared and Select is disabled.
                ' SelectData then exits at its m_ds Is Nothing check instead of reading old rows.
                If bDone = False Then
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If
            Catch ex As Exception

            End Try
            ' The form is re-enabled and shown on success and failure alike.
            Me.Enabled = True
            Me.Show()

            '★成功時も失敗時もとりあえずフォーカスをセットする
            Try
                '念のためこのタイミングで再設定
                If Me.spd1_Main.RowCount > 0 Then
                    ' Focus goes to the grid when it has rows. Otherwise it moves to the control
                    ' that follows pnlJoken1 in tab order, searching forward through tab stops,
                    ' including nested controls and wrapping around.
                    spd1.Focus()
                Else
                    Call Me.SelectNextControl(Me.pnlJoken1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If

            Catch ex As Exception

            End Try
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    Private Sub bgwKick_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork
        Try
            ' -255 stays the result unless the polling loop ends normally.
            e.Result = -255 'Err
            m_sBgErrMsg = ""
            Dim i As Integer = 0
            ' Calls Sleep(100) before each check. A result of 0 means a row with a non-zero HWND
            ' exists, so the launch is confirmed. A result of 15 counts as not yet started. After
            ' 501 such reads the loop also ends and the worker reports success. Any other result
            ' returns -255 with the message from ReadPgHandle.
            While True
                '待機APIで待機
                '起動PGリストのPGID存在チェック
                Call Sleep(100)
                Select Case ReadPgHandle(C_PRDDSP_PGID, m_sBgErrMsg)
                    Case 0
                        'ログオンPGテーブルのPGIDあり
                        '生産参照確認 起動完了とする
                        Exit While
                    Case 15
                        i += 1
                        'ぬけタイムアウト処理
                        If i > 500 Then
                            Exit While
                        End If
                    Case Else
                        Exit Sub
                End Select
            End While
            e.Result = 0 'Succeed
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            m_sBgErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Sub
    Private Sub bgwKick_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged

    End Sub
    ''' <summary>
    ''' A non-zero result shows the worker's message or a generic one. In every case the form is
    ''' re-enabled, which ends the disable begun in DenpyoHyouji.
    ''' </summary>
    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        Dim sErrMsg As String = ""
        Try
            'ＤＢ操作エラーの場合
            If CInt(e.Result) <> 0 Then
                '固有のエラーメッセージが存在する場合、クラスモジュールから取得
                If m_sBgErrMsg <> "" Then
                    sErrMsg = m_sBgErrMsg
                Else
                    sErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If

                Exit Sub
            End If

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            'ボタンの制御

            Me.Enabled = True

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '--------------------------------------------------------------------------------------------
    ' 機能      :指定したプログラムが表示中でないか確認する
    ' 返り値    :0=成功,-255=Err・キャンセル
    ' 機能説明  :
    ' 備考      :
    '--------------------------------------------------------------------------------------------
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String _
                                  , ByVal PI_TargetPgNm As String _
                                  , ByVal PI_SyoriNm As String _
                                  , ByRef PO_ErrMsg As String) As Integer
        Dim nRetCode As Integer     '関数戻り値
        Dim hWnd As IntPtr          'ウィンドウハンドル
        Dim sMsg As String

        ' -255 is returned unless the loop ends through the 0 case.
        CheckHyojiPG = -255 'Err

        Try
            PO_ErrMsg = ""

            Do
                ' Also fills hWnd with the window of the displayed instance, which the 15 case
                ' then brings to the front.
                nRetCode = FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, hWnd, PO_ErrMsg)
                Select Case nRetCode
                    Case 0 '表示されていない
                        Exit Do
                    Case 15 '表示されている
                        'AccessLib,最前面に上げる
                        If FK01.FK01_FncToTopGamen(hWnd, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                        sMsg = PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf _
                             & PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください"
                        ' OK loops back and checks again, so the prompt repeats until the target
                        ' is closed. Cancel returns -255 without adding a message of its own, so
                        ' the caller shows no further dialog for it.
                        If MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                            Exit Function
                        End If
                    Case Else     'Err
                        Exit Function
                End Select
            Loop
            '正常終了
            CheckHyojiPG = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function


    '--------------------------------------------------------------------------------------------
    ' 機能      :指定したプログラムの起動を確認する
    ' 返り値    :0     ･･･ データあり
    ' 　       ：15    ･･･ データなし
    ' 　       ：－255 ･･･ エラー
    ' 機能説明  :
    ' 備考      :
    '--------------------------------------------------------------------------------------------
    Private Function ReadPgHandle(ByVal PI_PgId As String _
                                  , ByRef PO_ErrMsg As String) As Integer
        Dim State As Com01Def.Com01Err         'ﾃﾞｰﾀｾｯﾄ読み込み情報
        Dim sSql As String                          'SQL文
        Dim dsRead As DataSet = Nothing             '読み込みデータセット

        ' -255 stays the result for a blank ID, a read error or an exception.
        ReadPgHandle = -255 'Err
        Try
            PO_ErrMsg = ""

            'パラメータチェック-----------------------------------------------------------------------------------
            '
            PI_PgId = Trim(PI_PgId)
            ' The ID is trimmed first, so a value of only spaces is rejected.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            'SQLを作成する----------------------------------------------------------------------------------------
            '
            sSql = ""
            ' Selects rows for this PGID with a non-zero HWND on the current terminal and company,
            ' with single quotes doubled in each value. Only whether the read succeeds matters;
            ' the HWND values are not read.
            sSql = sSql & "SELECT HWND "
            sSql = sSql & "FROM C14_ACTIVE_PG "
            sSql = sSql & "WHERE "
            sSql = sSql & " HWND <> 0 AND "
            sSql = sSql & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            sSql = sSql & " TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            sSql = sSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            'SELECT実行------------------------------------------------------------------------------------------
            '
            dsRead = New DataSet
            State = FK01.gcnnMain.ExecuteAdapter(sSql, dsRead, "")
            ' Inv is reported as 15 with an empty message, which bgwKick_DoWork keeps polling on.
            ' Any other non-Ok state is an error with a message.
            If State <> Com01Def.Com01Err.Ok Then
                If State = Com01Def.Com01Err.Inv Then
                    ReadPgHandle = 15       '起動確認 未起動
                Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            '取得できた場合----------------------------------------------------------------------------------------
            '
            ReadPgHandle = 0
            Exit Function

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            Exit Function
        Finally
            ' The data set is disposed on every return path, including after an exception.
            Try
                If dsRead IsNot Nothing Then
                    dsRead.Dispose()
                    dsRead = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function


#End Region

    ''' <summary>
    ''' When From has a value, To is raised to it if To is lower or empty. For example, From 30 and
    ''' To 20 gives To 30, and From 30 with To empty also gives 30. An empty From leaves To
    ''' unchanged. The value is copied through Text.
    ''' </summary>
    Private Sub txtSunpou1_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou1_Fr.Validated
        If Me.txtSunpou1_Fr.Value.HasValue Then
            If Me.txtSunpou1_To.Value.HasValue Then
                If Me.txtSunpou1_To.Value.Value < Me.txtSunpou1_Fr.Value.Value Then
                    Me.txtSunpou1_To.Text = Me.txtSunpou1_Fr.Text
                End If
            Else
                Me.txtSunpou1_To.Text = Me.txtSunpou1_Fr.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' The same rule applied to the second From/To size pair.
    ''' </summary>
    Private Sub txtSunpou2_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou2_Fr.Validated
        If Me.txtSunpou2_Fr.Value.HasValue Then
            If Me.txtSunpou2_To.Value.HasValue Then
                If Me.txtSunpou2_To.Value.Value < Me.txtSunpou2_Fr.Value.Value Then
                    Me.txtSunpou2_To.Text = Me.txtSunpou2_Fr.Text
                End If
            Else
                Me.txtSunpou2_To.Text = Me.txtSunpou2_Fr.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' The same rule applied to the third From/To size pair.
    ''' </summary>
    Private Sub txtSunpou3_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou3_Fr.Validated
        If Me.txtSunpou3_Fr.Value.HasValue Then
            If Me.txtSunpou3_To.Value.HasValue Then
                If Me.txtSunpou3_To.Value.Value < Me.txtSunpou3_Fr.Value.Value Then
                    Me.txtSunpou3_To.Text = Me.txtSunpou3_Fr.Text
                End If
            Else
                Me.txtSunpou3_To.Text = Me.txtSunpou3_Fr.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' The same rule applied to the fourth From/To size pair.
    ''' </summary>
    Private Sub txtSunpou4_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou4_Fr.Validated
        If Me.txtSunpou4_Fr.Value.HasValue Then
            If Me.txtSunpou4_To.Value.HasValue Then
                If Me.txtSunpou4_To.Value.Value < Me.txtSunpou4_Fr.Value.Value Then
                    Me.txtSunpou4_To.Text = Me.txtSunpou4_Fr.Text
                End If
            Else
                Me.txtSunpou4_To.Text = Me.txtSunpou4_Fr.Text
            End If
        End If
    End Sub
End Class
