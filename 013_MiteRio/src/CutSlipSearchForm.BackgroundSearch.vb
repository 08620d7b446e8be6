' Runs the search on a background worker and binds the result to the main spread, and opens the
' selected slip in a separate viewer executable. DenpyoHyouji disables the form, waits until no
' other copy of the viewer is shown, registers it in the active-program table, starts the process,
' then starts bgwKick. bgwKick polls every 100 ms until the launched program's window handle is
' recorded, and its completion handler re-enables the form. bgwKnsk expects m_sSql and m_ds to be
' set before it runs; its DoWork fills m_ds and m_sBgErrMsg, which its completion handler reads on
' the UI thread. Both workers write m_sBgErrMsg, so a run of one overwrites the other's message.
Option Explicit On

Imports System.ComponentModel
Imports Microsoft.Win32
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class CutSlipSearchForm
    Inherits System.Windows.Forms.Form

    '初期検索＆サーチ選択用のフォームです

#Region "定数／列挙体"
    '画面名

    '明細行列インデックス
    Private Enum colIdx As Integer
        ''' <summary>
        ''' Members count up from 0 in this order, so ColCnt ends up as 11, the number of detail
        ''' columns.
        ''' </summary>
        LOG_FL_Dsp = 0
        DEN_NO
        DEN_YMD_Dsp
        TAN_RM
        HIN_CD
        HIN_NM1
        JYU_NO
        JYU_YMD_Dsp
        TOKSK_CD
        TOKSK_NM1
        INPMAN_RM
        ColCnt
    End Enum

    '参照側PG名称
    Private Const C_URIDSP_EXENAME As String = "FkHb_D63S.exe"    '実行ファイル名
#End Region
#Region "変数"
    '起動時に渡された条件

#End Region

#Region "コントロール"
#End Region

#Region "イベント(フォームロード等)：ここで検索を行う(検索の開始(検索結果の表示までの一連の流れを起動する処理)は、この画面になった瞬間だけ)"

    '詳細表示
    Private Sub DenpyoHyouji()
        Dim sErrMsg As String = ""
        Dim nFncRtn As Integer
        Dim strTgtDataNo As String = ""
        Dim strExePathFile As String = ""
        Dim strExeParam As String = ""
        Dim tehai_ri_kb As String = ""
        Dim tehai_ri_nm As String = ""

        ' The flags record how far the launch got: bStartSuc after registration in the
        ' active-program table, bFinish after the process started, and bEnableTrue after bgwKick
        ' started. Finally uses them to decide whether to re-enable the form and whether to remove
        ' the registration.
        Dim bStartSuc As Boolean = False
        Dim bFinish As Boolean = False
        Dim bEnableTrue As Boolean = False

        Try

            ' The form stays disabled for the whole launch. Finally re-enables it on any failure;
            ' on success bgwKick_RunWorkerCompleted does so.
            Me.Enabled = False

            'データ部存在チェック
            If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.ActiveRowIndex < 0 Then
                ' Exit Sub still runs Finally, which re-enables the form; sErrMsg is empty here,
                ' so no message is shown.
                Exit Sub
            End If

            'スプレッドのクリックされた場所のデータNO取得
            strTgtDataNo = m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)("DATA_NO")

            'フル・パス・ファイル名の設定
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_URIDSP_EXENAME, strExePathFile)
            ' The command line holds six space-separated arguments: company code, input user,
            ' terminal ID, terminal name, a literal 0 and the data number. For example, a DATA_NO
            ' of 123 makes 123 the last argument.
            strExeParam = FK01.gstrKaiCd & " " &
                        FK01.gstrInpMan & " " &
                        FK01.gstrTanmatu & " " &
                        FK01.gstrTanmatuName & " " &
                        CStr(0) & " " &
                        strTgtDataNo

            'PGの二重起動を回避する
            If CheckHyojiPG(C_URIDSP_PGID, "切断参照", "詳細表示", sErrMsg) <> 0 Then
                'エラーメッセージセットずみ
                Exit Sub
            End If

            '現在表示中の可能性のある画面をすべて前面に出す(特に自画面を前面に出す)
            nFncRtn = FK01.FK01_FncToTopGamen(Me.Handle, sErrMsg)
            ' A negative result is an error; the message is already in sErrMsg.
            If nFncRtn < 0 Then
                'エラーメッセージセットずみ
                Exit Sub
            End If

            '起動PGﾃｰﾌﾞﾙへの書込み(開いたPG(表示PG)を記録する)
            nFncRtn = FK01.FK01_FncEntry_PGID(C_URIDSP_PGID, tehai_ri_kb, tehai_ri_nm, sErrMsg, False)
            ' Any nonzero result aborts. A positive result means another terminal holds the
            ' program, so the message is replaced and names tehai_ri_nm. A negative result keeps
            ' the message the call left.
            If nFncRtn <> 0 Then
                If nFncRtn > 0 Then
                    sErrMsg = "他の端末で 『" & tehai_ri_nm & "』 が起動されているため、" & vbCrLf &
                                  "この端末で 『切断参照』 を起動することはできません。"
                End If
                Exit Sub
            End If
            ' From here on a failure would leave an entry in the active-program table, so Finally
            ' clears it unless the process started.
            bStartSuc = True

            '起動パラメータを設定し起動
            If Process.Start(strExePathFile, strExeParam) Is Nothing Then
                'エラーメッセージセット
                sErrMsg = "『切断参照』の起動に失敗しました。"
                ' bStartSuc is true and bFinish false here, so Finally removes the registration
                ' made above.
                Exit Sub
            End If
            ' Once the process is running, its registration stays even if a later step fails.
            bFinish = True

            'バックグラウンドプロセスを起動
            bgwKick.RunWorkerAsync()
            ' On this path Finally does nothing, and the form stays disabled until bgwKick
            ' completes.
            bEnableTrue = True

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the current method, so the message names this
            ' class and method after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message &
                      vbNewLine & vbNewLine &
                      st.GetMethod.ReflectedType.ToString() & vbNewLine &
                      st.GetMethod.Name
        Finally
            ' Skipped entirely when bgwKick was started.
            If Not bEnableTrue Then
                'エラーの時は画面を有効にする
                nFncRtn = FK01.FK01_FncToTopGamen(Me.Handle, "")
                Me.Enabled = True

                'エラーメッセージがあれば表示する
                If sErrMsg <> "" Then
                    MessageBox.Show(sErrMsg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                End If
                '起動PGテーブルからのデータ削除
                If bStartSuc AndAlso Not bFinish Then
                    ' Any error text from the clear overwrites sErrMsg and is shown in a second
                    ' message box.
                    nFncRtn = FK01.FK01_FncClear_PGID(C_URIDSP_PGID, sErrMsg)
                    If nFncRtn <> 0 Then
                        MessageBox.Show(sErrMsg,
                                    C_GAMEN_NAME,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End Try
    End Sub

#End Region


#Region "起動条件のセット → メインロジック(検索，結果表示，ソート，トータル行表示)"

#Region "データベースの読み込み処理"
    '参考：
    '   http://japan.zdnet.com/extra/jyavaetc/15053668/1.htm


    '非同期データ取得(データベースアクセス、中断判定)(ここを実行する前に必要な全ての変数をセット項とする)
    '共有変数(クラスレベル変数)にm_dsをセット
    Private Sub bgwKnsk_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork
        Try
            Dim nResult As Com01Def.Com01Err

            ' Preset to Err, so an exception or an unexpected adapter result leaves Err for the
            ' completion handler.
            e.Result = Com01Def.Com01Err.Err

            'バックグラウンドスレッドの先頭で初期化
            m_sBgErrMsg = ""

            ' Runs on the worker thread. It uses the query in m_sSql and fills m_ds, both of which
            ' the caller sets before RunWorkerAsync.
            nResult = FK01.gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")

            Select Case nResult
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    ' Inv is passed through; the completion handler treats it like Ok and binds
                    ' m_ds.
                    e.Result = Com01Def.Com01Err.Inv
                Case Else
                    ' e.Result stays Err, and this message is what the completion handler shows.
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            m_sBgErrMsg = ex.Message &
                          vbNewLine & vbNewLine &
                          st.GetMethod.ReflectedType.ToString() & vbNewLine &
                          st.GetMethod.Name
        End Try
    End Sub

    '非同期データ取得中の処理
    Private Sub bgwKnsk_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged
        '今のところ何もなし
    End Sub

    '非同期データ取得終了後の処理(DB読み込み終わった直後：非UI系データを使って描画する処理)
    'DoWorkからコピーされた共有変数m_dsを使って描画
    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        'ここでは、データベース読み込み結果を使って、
        'UIを構成する各種オブジェクトに値をセットする

        Dim sErrMsg As String = ""
        ' If bSuc is still false when Finally runs, the spread, m_ds and m_sSql are cleared and
        ' the Select button is disabled.
        Dim bSuc As Boolean = False

        Try
            'バックグラウンドプロセス内で例外が発生し、キャッチされている場合
            If CInt(e.Result) = Com01Def.Com01Err.Err Then

                If m_sBgErrMsg <> "" Then
                    sErrMsg = m_sBgErrMsg
                Else
                    sErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                ' Exit Sub still runs Finally, which clears the results and shows sErrMsg.
                Exit Sub
            End If

            'DBから抽出結果を、スプレッドにセットする
            spd1_Main.DataSource = m_ds

            '各テーブルの最も上の行の最も左のセルをアクティブにする：
            '  →最初からフォーカスが入るように
            '  →フォーカスが入らないと、スプレッドイベントはイミディエイトウィンドウで確認できない
            '  →列ヘッダーをクリックしても降順ソートが動かない
            'すべてのビューにこれをやる(今はメインのみ)
            With spd1_Main
                If .RowCount > 0 Then
                    ' In multi-select mode every row is selected. Otherwise a single row is made
                    ' active.
                    If m_InitialCond.CanMultiSelect Then
                        '全件選択(選択する行が全行でない場合は、行を選択するすべてのケースで、この処理は不要)
                        SelectRowsAllOrNone(True)
                    Else
                        '  →呼び出し元に戻った時に、戻ってきた行を選択するため、行インデックスを保持
                        '単一選択可なら、１件目
                        If Not m_RefreshOnly_On_Knsk OrElse m_nSelectRowIdx < 0 OrElse m_nSelectRowIdx >= .RowCount Then
                            ' Reached unless m_RefreshOnly_On_Knsk is set and the saved index lies
                            ' in 0 to RowCount-1. For example, with 5 rows a saved index of 7
                            ' falls back to row 0.
                            m_nSelectRowIdx = 0
                        End If
                        .SetActiveCell(m_nSelectRowIdx, 0)
                        ' Scrolls spd1 so the active cell is visible; the active cell is then set
                        ' again on spd1_Main.
                        spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                        .SetActiveCell(m_nSelectRowIdx, 0)
                    End If
                End If
            End With

            ' The Select button is usable only when the search returned rows.
            btnSelect.Enabled = spd1_Main.RowCount > 0

            bSuc = True

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message &
                      vbNewLine & vbNewLine &
                      st.GetMethod.ReflectedType.ToString() & vbNewLine &
                      st.GetMethod.Name
        Finally

            ' Errors while clearing are swallowed, so the rest of Finally (enable, show, focus,
            ' message) still runs.
            Try
                If Not bSuc Then

                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If
            Catch ex As Exception

            End Try

            ' The form is re-enabled and shown whether or not the search succeeded.
            Me.Enabled = True
            MyBase.Show()
            Try
                ' Focus goes to the spread when there are rows. Otherwise it goes to the next tab
                ' stop after pnlJoken1, searching forward into nested controls and wrapping
                ' around.
                If spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    Me.SelectNextControl(pnlJoken1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
            Catch ex As Exception

            End Try

            ' The message is shown after the form is visible and focused.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg,
                       C_GAMEN_NAME,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

#Region "起動したPGの起動待ち"

    ''' <summary>
    ''' Runs after the viewer process has started. It waits for that program to record a nonzero
    ''' handle in the active-program table for this terminal and company.
    ''' </summary>
    Private Sub bgwKick_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwKick.DoWork

        Try
            'Return値
            e.Result = -255

            'バックグラウンドスレッドの先頭で初期化
            m_sBgErrMsg = ""

            ' The loop sleeps 100 ms before each check. A result of 15 is retried until the 501st,
            ' so it waits about 50 seconds at most. A timeout also leaves the loop and reaches
            ' e.Result = 0, just as success does.
            Dim nRetryCnt As Integer = 0
            Do
                Call Sleep(100)

                '起動したPGのhandleが起動PGテーブル(C14_ACTIVE_PG)に記録されたかを確認します
                Select Case ReadPgHandle(C_URIDSP_PGID, m_sBgErrMsg)
                    Case 0
                        '起動した
                        Exit Do
                    Case 15
                        'まだ起動しない
                        nRetryCnt += 1
                        If nRetryCnt > 500 Then
                            'タイムアウト
                            Exit Do
                        Else
                            Continue Do
                        End If
                    ' Leaves -255 in e.Result, with ReadPgHandle's message in m_sBgErrMsg.
                    Case Else
                        'エラー
                        Exit Sub
                End Select
            Loop

            e.Result = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            m_sBgErrMsg = ex.Message &
                          vbNewLine & vbNewLine &
                          st.GetMethod.ReflectedType.ToString() & vbNewLine &
                          st.GetMethod.Name
        End Try

    End Sub

    Private Sub bgwKick_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwKick.ProgressChanged

    End Sub

    ''' <summary>
    ''' Re-enables the form that DenpyoHyouji left disabled, whatever the result. Any nonzero result
    ''' shows the worker's message.
    ''' </summary>
    Private Sub bgwKick_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted

        Dim sErrMsg As String = ""

        Try

            'DB読み込み結果
            'という訳ではなく、バックグランドプロセスで例外が発生し、キャッチされている場合
            If CInt(e.Result) <> 0 Then
                If m_sBgErrMsg <> "" Then
                    sErrMsg = m_sBgErrMsg
                Else
                    sErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            End If


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message &
                      vbNewLine & vbNewLine &
                      st.GetMethod.ReflectedType.ToString() & vbNewLine &
                      st.GetMethod.Name
        Finally
            Me.Enabled = True

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)

            End If
        End Try

    End Sub

    'PGの二重起動を回避する
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String,
                                  ByVal PI_TargetPgNm As String,
                                  ByVal PI_SyoriNm As String,
                                  ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 only when the check reports 0. It returns -255 on an error, on a failure to
        ' bring the shown window forward, on Cancel, or on an exception.
        Dim nRtn As Integer = -255
        Dim nFncRtn As Integer
        Dim nhWnd As IntPtr

        Try
            PO_ErrMsg = ""

            Do
                nFncRtn = FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, nhWnd, PO_ErrMsg)
                Select Case nFncRtn
                    Case 0
                        Exit Do

                    ' 15 means the target is shown with handle nhWnd. The window is brought
                    ' forward and the user is asked to close it. After OK the loop checks again,
                    ' so it repeats until the window is gone or the user cancels.
                    Case 15
                        '表示中の画面を前面に出す
                        nFncRtn = FK01.FK01_FncToTopGamen(nhWnd, PO_ErrMsg)
                        If nFncRtn < 0 Then
                            'エラー
                            Return nRtn
                        End If

                        ' On Cancel, PO_ErrMsg holds whatever the last check left, possibly empty,
                        ' so the caller may abort without showing a message.
                        If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" &
                                           PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf &
                                           PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください",
                                           C_GAMEN_NAME,
                                           MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Cancel Then
                            '処理を中断
                            Return nRtn
                        End If
                    Case Else
                        'エラー
                        Return nRtn
                End Select
            Loop

            nRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message &
                        vbNewLine & vbNewLine &
                        st.GetMethod.ReflectedType.ToString() & vbNewLine &
                        st.GetMethod.Name

        End Try

        Return nRtn

    End Function

    '起動PGテーブルからHandle番号を確認する
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when the adapter reads rows with a nonzero HWND for this program, terminal and
        ' company, and 15 when it reports Inv. It returns -255 with a message on a blank ID, a
        ' read failure or an exception.
        Dim nRtn As Integer = -255
        Dim nFncRtn As Com01Def.Com01Err       '関数応答値
        Dim sSql As String
        Dim dsPG As DataSet = Nothing                        'レコードセット

        Try
            PO_ErrMsg = ""

            ' The ID is trimmed, so an ID of only spaces is rejected before any SQL is built.
            PI_PgId = Trim(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Return nRtn
            End If

            '起動PGｻｰﾁ
            sSql = ""
            sSql = sSql & "SELECT HWND "
            sSql = sSql & "FROM C14_ACTIVE_PG "
            sSql = sSql & "WHERE "
            sSql = sSql & " HWND <> 0 AND "
            ' Single quotes are doubled so each value stays inside its SQL string literal.
            sSql = sSql & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            sSql = sSql & " TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            sSql = sSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            dsPG = New DataSet()
            nFncRtn = FK01.gcnnMain.ExecuteAdapter(sSql, dsPG, "")
            Select Case nFncRtn
                Case Com01Def.Com01Err.Ok
                '取得成功

                Case Com01Def.Com01Err.Inv
                    '該当なし
                    nRtn = 15
                    Return nRtn

                Case Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                    Return nRtn

            End Select

            nRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message &
                        vbNewLine & vbNewLine &
                        st.GetMethod.ReflectedType.ToString() & vbNewLine &
                        st.GetMethod.Name
        Finally
            Try
                ' Runs on every path, including the early Returns above, so dsPG is always
                ' released.
                If dsPG IsNot Nothing Then
                    dsPG.Dispose()
                    dsPG = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return nRtn

    End Function
#End Region

#End Region

#End Region

    'txtSunpou1_Fr変更時イベント(FROM設定値より前の値はTOで設定できないように)
    Private Sub txtSunpou1_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou1_Fr.Validated
        ' When From has a value, To is raised to From if To is empty or smaller. For example, From
        ' 30 and To 20 make To 30. An empty From changes nothing. The text is copied, not the
        ' numeric value.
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

    'txtSunpou2_Fr変更時イベント(FROM設定値より前の値はTOで設定できないように)
    Private Sub txtSunpou2_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou2_Fr.Validated
        ' The same rule applies to the second size range.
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

    'txtSunpou3_Fr変更時イベント(FROM設定値より前の値はTOで設定できないように)
    Private Sub txtSunpou3_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou3_Fr.Validated
        ' The same rule applies to the third size range.
        If txtSunpou3_Fr.Value.HasValue Then
            If txtSunpou3_To.Value.HasValue Then
                If txtSunpou3_To.Value.Value < txtSunpou3_Fr.Value.Value Then
                    txtSunpou3_To.Text = txtSunpou3_Fr.Text
                End If
            Else
                txtSunpou3_To.Text = txtSunpou3_Fr.Text
            End If
        End If
    End Sub

    'txtSunpou4_Fr変更時イベント(FROM設定値より前の値はTOで設定できないように)
    Private Sub txtSunpou4_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou4_Fr.Validated
        ' The same rule applies to the fourth size range.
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
