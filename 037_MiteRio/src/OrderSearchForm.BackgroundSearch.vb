' Lets a user search orders, pick result rows and open a detail viewer for one of them. Two
' BackgroundWorker pairs share m_ds, m_sSql and m_sBgErrMsg with the UI thread. bgwKnsk fills m_ds
' from m_sSql, and its completion handler binds the grid and re-enables the form. DenpyoHyouji
' disables the form, registers and starts the external viewer, then runs bgwKick, which polls
' ReadPgHandle and re-enables the form when it finishes. SelectData copies the chosen rows into
' OrderLookup.m_SansyoInfo.SelLst and closes the form, and the Validated handlers keep each To
' size from falling below its From.
Partial Public Class OrderSearchForm
    Inherits System.Windows.Forms.Form

    '初期条件

    Private Enum colIdx As Integer

        ''' <summary>
        ''' Values count up from 0 in declaration order, so LOG_FL_Dsp is 0 and INPMAN_RM is 13.
        ''' </summary>
        LOG_FL_Dsp
        JDATA_NO
        JYU_NO
        DEN_YMD_Dsp
        KENMEI
        NOUKI_YMD_Dsp
        TOKSK_CD
        TOKSK_NM1
        NOUNYU_NM1
        TAN_RM
        TOKSK_TNO
        LINE_CNT
        DENPYO_KIN
        INPMAN_RM
        ''' <summary>
        ''' ColCnt follows the last column, so its value of 14 equals the number of members above
        ''' it.
        ''' </summary>
        ColCnt
    End Enum

#Region "選択"

    Private Sub SelectData()

        ' Copies the chosen rows into SelLst and closes the form once at least one row was taken.
        ' When nothing can be taken, it returns quietly, leaves the form open and does not touch
        ' IsSelected.
        Dim sErrMsg As String = ""
        Dim gtypData As New OrderLookup.OrderRecord

        Try
            ' Clearing first means an empty or failed selection leaves no earlier picks in the
            ' list.
            OrderLookup.m_SansyoInfo.SelLst.Clear()

            'DataSet と SpreadのActiveRowのひもづけ
            If m_InitialCond.CanMultiSelect Then

                ' Exit Try goes on to Finally with sErrMsg empty, so no message appears.
                If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse
                         m_ds.Tables(0).Rows.Count = 0 OrElse
                         spd1_Main.SelectionCount = 0 Then
                    Exit Try
                End If

                Dim oRange() As FarPoint.Win.Spread.Model.CellRange = spd1_Main.GetSelections
                Dim lstAddedRows As New System.Collections.Generic.List(Of Integer)
                For nRangeCount As Integer = 0 To oRange.Length - 1
                    With oRange(nRangeCount)
                        ' .Row + .RowCount - 1 is the last row of the block. Ranges (Row 2,
                        ' RowCount 3) and (Row 3, RowCount 3) visit 2,3,4 then 3,4,5, and the list
                        ' ends as 2,3,4,5.
                        For nRowIdx As Integer = .Row To .Row + .RowCount - 1
                            ' The grid row index is used directly as the DataTable row index, so
                            ' grid rows must stay in table order. A row inside several overlapping
                            ' ranges is added only once.
                            If lstAddedRows.Contains(nRowIdx) Then Continue For
                            lstAddedRows.Add(nRowIdx)
                            OrderLookup.SetToStruct(m_ds.Tables(0).Rows(nRowIdx), gtypData)
                            OrderLookup.m_SansyoInfo.SelLst.Add(gtypData)
                        Next
                    End With
                Next

            Else

                If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse
                         m_ds.Tables(0).Rows.Count = 0 OrElse
                         spd1_Main.ActiveRowIndex < 0 Then
                    Exit Try
                End If

                ' In single-select mode only the active row is taken, even if other rows are
                ' highlighted.
                OrderLookup.SetToStruct(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex), gtypData)
                OrderLookup.m_SansyoInfo.SelLst.Add(gtypData)

            End If

            If OrderLookup.m_SansyoInfo.SelLst.Count > 0 Then
                OrderLookup.m_SansyoInfo.IsSelected = True
                Me.Close()
            End If

        Catch ex As Exception

            ' Frame 0 is this method, so the message ends with this class and method name. Every
            ' Catch block here builds its message the same way.
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & _
                      st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                      st.GetFrame(0).GetMethod.Name
        Finally

            ' Showing the message in Finally covers both the Exit Try paths and exceptions.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

#End Region

#Region "伝票起動"
    '2007/09/21 START ---> Ver.2007
    Private Sub DenpyoHyouji()

        ' Opens the detail viewer for the active row's JDATA_NO. It confirms the viewer is not
        ' already open, brings this form forward, registers the program ID, starts the executable
        ' and hands the waiting to bgwKick. After a successful handoff the form stays disabled
        ' until bgwKick_RunWorkerCompleted; any earlier stop re-enables it in Finally.
        Dim sErrMsg As String = "" 'メッセージ内容
        Dim cr_mcAppActRet As Integer 'アプリケーションアクティブ関数返り値

        'データテーブル
        Dim sJDATA_NO As String = "" 'データNo

        '起動ファイル名
        Dim sPathFile As String = ""
        ' Six space-separated arguments in this order: company code, input user, terminal,
        ' terminal name, a literal 0 and the JDATA_NO.
        Dim sParam As String = ""

        'プロセス情報
        Dim sKaisyaCd As String = ""
        Dim sPgNm As String = ""

        ' These three flags record how far the launch got, so that Finally knows whether to
        ' re-enable the form and whether to clear the registration.
        Dim bFlg_FncEntry_PGID As Boolean = False
        Dim bFlg_StartNew As Boolean = False
        Dim bFlg_SetReloadPgInfo As Boolean = False

        Dim cr_lPgHwnd As IntPtr

        Try

            ' Disabling blocks a second launch while this one is in progress.
            Me.Enabled = False

            If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse
            m_ds.Tables(0).Rows.Count = 0 OrElse
            spd1_Main.ActiveRowIndex < 0 Then
                Exit Try
            End If

            ' CStr on a DBNull cell throws, and the Catch block turns that into a message.
            sJDATA_NO = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("JDATA_NO"))

            'パスの作成
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_JYUDSP_EXENAME, sPathFile)
            '引数の作成
            sParam = FK01.gstrKaiCd & " " & _
                     FK01.gstrInpMan & " " & _
                     FK01.gstrTanmatu & " " & _
                     FK01.gstrTanmatuName & " " & _
                     0 & " " & _
                     sJDATA_NO

            '起動PGIDの登録をする時、他のクライアントで既に登録されている場合
            ' →既に確認・起動されているので起動はしない

            If CheckHyojiPG(C_JYUDSP_PGID, "受注参照", "詳細表示", sErrMsg) <> Com01Def.Com01Err.Ok Then
                ' A non-Ok result means the user cancelled or the check failed. Nothing has been
                ' registered yet, so Finally only re-enables the form.
                Exit Try
            End If

            '先ずフォアグランドにする
            cr_lPgHwnd = Me.Handle
            ' A negative return means failure, and sErrMsg already holds its text.
            If FK01.FK01_FncToTopGamen(cr_lPgHwnd, sErrMsg) < 0 Then Exit Try

            cr_mcAppActRet = FK01.FK01_FncEntry_PGID(C_JYUDSP_PGID, sKaisyaCd, sPgNm, sErrMsg, False)
            If cr_mcAppActRet <> Com01Def.Com01Err.Ok Then
                ' A positive code means another terminal has registered the ID, and sPgNm then
                ' names that program in the message. For other failures, sErrMsg is kept as the
                ' call filled it.
                If cr_mcAppActRet > 0 Then
                    sErrMsg = "他の端末で 『" & sPgNm & "』 が起動されているため、" & _
                                             vbNewLine & "この端末で 『受注参照』 を起動することはできません。"
                End If
                Exit Try
            End If
            ' From this point, a failure must clear the registration again in Finally.
            bFlg_FncEntry_PGID = True

            If Process.Start(sPathFile, sParam) Is Nothing Then

                '起動に失敗した場合NOTHINGが返る
                sErrMsg = "『受注参照』の起動に失敗しました。"

                Exit Try
            End If
            bFlg_StartNew = True 'StartNew OK

            ' RunWorkerAsync returns at once. If it throws, the flag below stays False, so Finally
            ' re-enables the form; the registration is kept because the process has already
            ' started.
            bgwKick.RunWorkerAsync()
            bFlg_SetReloadPgInfo = True 'SetReloadPgInfo OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & _
                      st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                      st.GetFrame(0).GetMethod.Name
        Finally

            ' After a successful handoff, this whole block is skipped and
            ' bgwKick_RunWorkerCompleted does the re-enabling.
            If bFlg_SetReloadPgInfo = False Then

                cr_lPgHwnd = Me.Handle
                Call FK01.FK01_FncToTopGamen(cr_lPgHwnd, "")
                Me.Enabled = True

                If sErrMsg <> "" Then
                    MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                ' The registration is cleared only when it was made but no process started.
                If bFlg_FncEntry_PGID = True AndAlso bFlg_StartNew = False Then
                    cr_mcAppActRet = FK01.FK01_FncClear_PGID(C_JYUDSP_PGID, sErrMsg)
                    If cr_mcAppActRet <> Com01Def.Com01Err.Ok Then
                        MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and fills the shared m_ds from m_sSql. e.Result starts as Err, so
    ''' an exception or an unexpected return code reaches the completion handler as Err, with the
    ''' reason in m_sBgErrMsg.
    ''' </summary>
    Private Sub bgwKnsk_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork

        Try

            'バックグラウンド処理
            e.Result = Com01Def.Com01Err.Err
            m_sBgErrMsg = ""

            Select Case FK01.gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")

                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok

                ' Inv passes through with no message. The completion handler treats only Err as
                ' failure, so for Inv it still binds m_ds.
                Case Com01Def.Com01Err.Inv

                    e.Result = Com01Def.Com01Err.Inv

                Case Else

                    m_sBgErrMsg = "データの読み込みに失敗しました。"

            End Select

        Catch ex As Exception
            Dim st As New StackTrace(0)
            m_sBgErrMsg = ex.Message & vbNewLine & vbNewLine & _
                      st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                      st.GetFrame(0).GetMethod.Name
        End Try

    End Sub

    Private Sub bgwKnsk_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged
    End Sub

    '処理完了時処理
    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted

        ' Runs on the UI thread after bgwKnsk. It binds m_ds, places the cursor and then always
        ' re-enables and shows the form, reporting any error last.
        Dim sErrMsg As String = ""
        'Ver2003追加
        Dim bln_ShowFlg As Boolean = False

        Try

            ' DoWork catches everything, so e.Result is always one of the values it set.
            If CType(e.Result, Com01Def.Com01Err) = Com01Def.Com01Err.Err Then
                If m_sBgErrMsg <> "" Then
                    sErrMsg = m_sBgErrMsg
                Else
                    sErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Try
            End If

            spd1_Main.DataSource = m_ds

            With spd1_Main

                If .RowCount > 0 Then

                    If m_InitialCond.CanMultiSelect Then
                        ' In multi-select mode the cursor placement below is skipped, and
                        ' SelectRowsAllOrNone is called with True.
                        SelectRowsAllOrNone(True)
                    Else
                        ' A fresh search starts at the first row. A refresh keeps the previous row
                        ' unless none was recorded or it is past the last row.
                        If m_RefreshOnly_On_Knsk = False OrElse m_nSelectRowIdx < 0 OrElse m_nSelectRowIdx >= .RowCount Then
                            ' For example, a refresh with m_nSelectRowIdx at 7 and only 5 rows
                            ' falls back to 0, while a refresh at 3 with 5 rows stays on row 3.
                            m_nSelectRowIdx = 0
                        End If
                        .SetActiveCell(m_nSelectRowIdx, 0)
                        spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest) 'Ver2003で追加
                        .SetActiveCell(m_nSelectRowIdx, 0)
                    End If

                End If

            End With


            ' Select is offered only when the search returned rows.
            btnSelect.Enabled = (spd1_Main.RowCount > 0)

            bln_ShowFlg = True

        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & _
                      st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                      st.GetFrame(0).GetMethod.Name
        Finally

            Try
                ' After a failure, clearing the grid, m_ds and m_sSql makes SelectData and
                ' DenpyoHyouji stop at their guards instead of reading stale data.
                If bln_ShowFlg = False Then
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If

            Catch ex As Exception
            End Try

            ' The form is enabled and shown whether or not the load succeeded.
            Me.Enabled = True

            MyBase.Show()

            Try
                ' With rows, focus goes to the grid; otherwise it goes to the next focusable
                ' control after pnlJoken1 in tab order. Focus errors are swallowed so that the
                ' message below still appears.
                If spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    Me.SelectNextControl(pnlJoken1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If

            Catch ex As Exception
            End Try

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Polls every 100 ms until ReadPgHandle returns Ok. It also stops after more than 500 Inv
    ''' results and still reports Ok in that case. Any other result leaves e.Result as Err, with
    ''' ReadPgHandle's text in m_sBgErrMsg.
    ''' </summary>
    Private Sub bgwKick_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork

        Try

            e.Result = CInt(Com01Def.Com01Err.Err)
            m_sBgErrMsg = ""

            '起動ＰＧの監視
            Dim nPgCnt As Integer
            nPgCnt = 0
            Do
                Call Sleep(100)
                ' PO_ErrMsg is ByRef, so ReadPgHandle writes straight into the shared m_sBgErrMsg
                ' that the completion handler reads.
                Select Case ReadPgHandle(C_JYUDSP_PGID, m_sBgErrMsg)
                    Case Com01Def.Com01Err.Ok
                        '終了した場合　この状態になる
                        Exit Do
                    Case Com01Def.Com01Err.Inv
                        nPgCnt = nPgCnt + 1
                        ' The limit is hit on the 501st Inv. With a 100 ms sleep before each poll,
                        ' that is at least about 50 seconds of waiting.
                        If nPgCnt > 500 Then 'アクティブPG上限
                            Exit Do
                        End If
                    Case Else
                        ' Exit Sub skips the Ok assignment below, so the completion handler sees
                        ' Err.
                        Exit Sub
                End Select
            Loop

            e.Result = CInt(Com01Def.Com01Err.Ok)

        Catch ex As Exception
            'ロールバック不要
            Dim st As New StackTrace(0)
            m_sBgErrMsg = ex.Message & vbNewLine & vbNewLine & _
                                st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                                st.GetFrame(0).GetMethod.Name
        End Try
    End Sub

    Private Sub bgwKick_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged

    End Sub

    '処理完了時処理
    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted

        ' Ends the disabled state that DenpyoHyouji began by always re-enabling the form, and
        ' shows a message for any non-Ok result.
        Dim sErrMsg As String = ""

        Try

            If CType(e.Result, Com01Def.Com01Err) <> Com01Def.Com01Err.Ok Then
                If m_sBgErrMsg <> "" Then
                    sErrMsg = m_sBgErrMsg
                Else
                    sErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If

        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & _
                      st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                      st.GetFrame(0).GetMethod.Name
        Finally

            Me.Enabled = True
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    'PGチェック
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer

        Dim lPgHwnd As IntPtr
        ' Every Exit Function below therefore returns Err, and only leaving the loop normally
        ' gives Ok.
        CheckHyojiPG = Com01Def.Com01Err.Err

        Try
            PO_ErrMsg = ""

            ' Loops until the target program is no longer reported as open. Each Inv result brings
            ' its window forward and asks the user to close it, then checks again after OK.
            Do
                '画面起動済みの場合、フォアグランド表示
                Select Case FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, lPgHwnd, PO_ErrMsg)

                    Case Com01Def.Com01Err.Ok
                        Exit Do

                    Case Com01Def.Com01Err.Inv
                        '先ずフォアグランドにする

                        If FK01.FK01_FncToTopGamen(lPgHwnd, PO_ErrMsg) < 0 Then 'エラー
                            ' On a negative return, PO_ErrMsg keeps the text that
                            ' FK01_FncToTopGamen wrote.
                            Exit Function
                        End If
                        If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & _
                                                                vbNewLine & PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", _
                                                                C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then 'ユーザーキャンセル
                            ' On Cancel, Err is returned and the caller shows whatever PO_ErrMsg
                            ' holds.
                            Exit Function
                        End If
                    Case Else
                        Exit Function
                End Select
            Loop

            CheckHyojiPG = Com01Def.Com01Err.Ok

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                               st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                               st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    'DBからデータを取り出す
    Private Function ReadPgHandle(ByVal PI_PgId As String, _
                                  ByRef PO_ErrMsg As String) As Integer

        Dim sSql As String
        Dim dsList As DataSet = Nothing
        Dim retc As Com01Def.Com01Err
        ' The function defaults to Err, so the empty-ID check and any exception both return Err.
        ReadPgHandle = Com01Def.Com01Err.Err

        Try
            PO_ErrMsg = ""
            ' The ID is trimmed first, so an ID of only spaces counts as missing.
            PI_PgId = Trim(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If
            sSql = ""
            ' The query selects rows with a nonzero HWND for this program ID, terminal and
            ' company. Doubling single quotes keeps each value inside its SQL literal.
            sSql = sSql & "SELECT HWND "
            sSql = sSql & "FROM C14_ACTIVE_PG "
            sSql = sSql & "WHERE "
            sSql = sSql & " HWND <> 0 AND "
            sSql = sSql & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            sSql = sSql & " TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            sSql = sSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            dsList = New DataSet
            ' The rows are never read; only the return code decides the result. Ok maps to Ok, Inv
            ' to Inv with no message, and anything else to Err with a message.
            retc = FK01.gcnnMain.ExecuteAdapter(sSql, dsList, "")

            'データ読込
            If retc <> Com01Def.Com01Err.Ok Then
                If retc = Com01Def.Com01Err.Inv Then
                    ReadPgHandle = Com01Def.Com01Err.Inv
                Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            ReadPgHandle = Com01Def.Com01Err.Ok

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                               st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                               st.GetFrame(0).GetMethod.Name
        Finally
            Try
                ' dsList is disposed whatever the outcome, and errors during disposal are ignored.
                If dsList IsNot Nothing Then
                    dsList.Dispose()
                    dsList = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function
#End Region

    '2007/09/21 END ---> Ver.2007

    Private Sub txtSunpou1_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunpou1_Fr.Validated

        ' When From is left with a value, To is raised to it if To is empty or lower. With From
        ' 30, a To of 20 becomes 30 and a To of 40 stays. The Text is copied, not the Value.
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
    ''' Same rule for the second size pair.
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
    ''' Same rule for the third size pair.
    ''' </summary>
    Private Sub txtSunpou3_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunpou3_Fr.Validated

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

    ''' <summary>
    ''' Same rule for the fourth size pair.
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
