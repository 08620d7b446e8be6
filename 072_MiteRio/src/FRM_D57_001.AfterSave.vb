' Finishes background saves and program launches for this form, and builds its title menu. After a
' save, FRM_D57_001_AfterBgwKousin shows warning text and hands off to SubAfterKousinBtn, which
' switches the form mode, brings the form to the front, re-enables it, restores focus and reports
' the collected errors. The waiting launch ends in the same routine through
' FRM_D57_001_AfterBgwKick. The no-wait launch checks for a copy already on screen, registers the
' program ID, starts the process and then polls the active-program table on bgwKick_NoWait. Error
' text builds up in the m_BgKousin, m_BgKick_WithWait and m_BgKick_NoWait structures, which are
' written on worker threads and read on the UI thread.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic

Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

#Region "定数定義( Friend Const )"

#End Region

#Region "変数定義"

    ''' <summary>
    ''' State of the no-wait launch. KickMstExe_NoWait fills it on the UI thread,
    ''' bgwKick_NoWait_DoWork writes ErrMsg from the worker thread, and
    ''' bgwKick_NoWait_RunWorkerCompleted reads TaskType and ErrMsg back to re-enable the form and
    ''' report errors.
    ''' </summary>
    Private m_BgKick_NoWait As typBgKickInfo

#End Region

#Region "Control( Friend )"

#End Region

#Region "BackgroundWorker用 更新関連メソッド/関数定義( Friend )"

#Region "AfterBgwKousin"

    ''' <summary>
    ''' Runs after the save worker. It first shows numbering warnings, then, for a failed insert,
    ''' update or delete, fills a default error text and leaves early. Exit Sub inside Try still
    ''' runs Finally, and ErrFlg stays False, so SubAfterKousinBtn runs on every path; that is where
    ''' ErrMsg is actually displayed.
    ''' </summary>
    Private Sub FRM_D57_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin
        Dim strMsg As String = ""
        Dim ErrFlg As Boolean = False
        Try
        Dim strMsgWrn As String = ""
        ' AndAlso binds tighter than OrElse. The box appears when Result is Ok with a SaiWrnMsg,
        ' or when ResultSyukka is Ok with a SaiWrnMsgUri, and once it appears both texts are
        ' included. Example: Result Ok with SaiWrnMsg "A", plus a failed ResultSyukka with
        ' SaiWrnMsgUri "B", shows "A", a blank line, then "B".
        If m_BgKousin.Result = bgKousinResult.Ok AndAlso m_BgKousin.SaiWrnMsg <> "" _
            OrElse m_BgKousin.ResultSyukka = bgKousinResult.Ok AndAlso m_BgKousin.SaiWrnMsgUri <> "" Then
            strMsgWrn = ""
            If m_BgKousin.SaiWrnMsg <> "" Then
                strMsgWrn = m_BgKousin.SaiWrnMsg
            End If
            If m_BgKousin.SaiWrnMsgUri <> "" Then
                ' The blank-line separator is added only when the first message is already
                ' present.
                If strMsgWrn <> "" Then strMsgWrn &= vbCrLf & vbCrLf
                strMsgWrn &= m_BgKousin.SaiWrnMsgUri
            End If
            MessageBox.Show(strMsgWrn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            strMsgWrn = ""
        End If
        Select Case m_BgKousin.TaskType
            Case bgKousinType.DataInsert, bgKousinType.DataUpdate, bgKousinType.DataDelete
                If m_BgKousin.Result <> bgKousinResult.Ok Then
                    '更新中断ﾒｯｾｰｼﾞ
                    If m_BgKousin.ErrMsg = "" Then
                        ' Default text so that SubAfterKousinBtn always has something to show for
                        ' a failed save when the worker left no message.
                        m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                    End If

                    Exit Sub
                End If
        End Select

        '伝票番号Msg
        If m_BgKousin.DenNoMsg <> "" Then
            ' Reached only when the task is not one of the three data tasks or when that task's
            ' Result is Ok.
            MessageBox.Show(m_BgKousin.DenNoMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Catch ex As Exception
            ' In each Catch of this file, GetFrame(0) of a new StackTrace is the current method.
            ' The message is therefore the exception text, a blank line, the declaring type and
            ' then the method name.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                ' Exceptions are appended to the launch error buffer, separated by a blank line.
                ' SubAfterKousinBtn shows that buffer after the save's own ErrMsg.
                If m_BgKick_WithWait.ErrMsg <> "" Then m_BgKick_WithWait.ErrMsg &= vbCrLf & vbCrLf
                m_BgKick_WithWait.ErrMsg &= strMsg
            End If
            If ErrFlg = False Then
                SubAfterKousinBtn()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Shared finishing step for the save worker and the waiting launch. It moves the form to the
    ''' next mode from m_BgKousin. Its Finally then brings the form back, re-enables it, restores
    ''' focus and shows errors, so the form is usable again even when the mode change throws.
    ''' </summary>
    Private Sub SubAfterKousinBtn()

        Dim strMsg As String = ""
        Try
            'モード遷移
            Select Case m_BgKousin.Result
                ' Warikomi gets the same mode change as Ok. The Ok-only steps below (default date,
                ' cleared keys, next number) are skipped for it.
                Case bgKousinResult.Ok, bgKousinResult.Warikomi

                    Select Case m_BgKousin.TaskType

                        Case bgKousinType.DataInsert
                            SubChangeMode(MyMode.Add_1)

                            ' Only a clean Ok copies the saved slip date as the new default and
                            ' clears the inspection number and both target data numbers before the
                            ' next entry.
                            If m_BgKousin.Result = bgKousinResult.Ok Then
                                '初期伝票日付設定
                                m_KjnDate.DefaultDenYmd = m_SeibiUriNew.URI_YMD

                                '検収№　設定
                                txtKensyuNo.Text = ""

                                m_Target.SEIBIURI_DATA_NO = 0
                                m_Target.KENSYU_DATA_NO = 0
                            End If

                            ' Unless the numbering method is manual input, focus goes to the
                            ' inspection number box, and after an Ok insert the number box is
                            ' prefilled. Under manual input, focus returns to the number box for
                            ' the user to type.
                            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                                '自動採番で登録出来たら次の採番№を設定する
                                If m_BgKousin.Result = bgKousinResult.Ok Then
                                    ' Example: a saved SEIBIURI_NO of 1234 puts "1235" in the box.
                                    ' Modified is then reset, so the prefilled value reads as
                                    ' unedited.
                                    Me.txtSeibiUriNo.Text = CStr(m_SeibiUriNew.SEIBIURI_NO + 1)
                                    txtSeibiUriNo.Modified = False
                                End If
                                m_BgKousin.FocusCtl = txtKensyuNo
                            Else
                                m_BgKousin.FocusCtl = txtSeibiUriNo
                            End If

                        ' Update and delete both return to their first-stage mode with focus on
                        ' the number box.
                        Case bgKousinType.DataUpdate
                            SubChangeMode(MyMode.Edit_1)
                            m_BgKousin.FocusCtl = txtSeibiUriNo

                        Case bgKousinType.DataDelete
                            SubChangeMode(MyMode.Delete_1)
                            m_BgKousin.FocusCtl = txtSeibiUriNo

                    End Select

            End Select

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            '最前面解除
            FK01_FncToTopGamenEx(Me.Handle, "")

            ' Show and Enabled are restored in Finally, so the form leaves its disabled state even
            ' after an exception above.
            Me.Show()
            Me.Enabled = True

            ' Errors while restoring focus are swallowed so they cannot stop the messages and the
            ' auto reopen below.
            Try
                ' A FocusRow other than -1 means a grid cell was being edited. The editor is
                ' closed, the grid is focused and the editor is reopened at the saved row and
                ' column. Otherwise the saved control gets focus only while it is enabled.
                If m_BgKousin.FocusRow <> -1 Then           '明細編集中->確定押下の場合
                    HideEditor(False)                       'SPDフォーカスONの時に必要
                    spd1.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)
                ElseIf Not m_BgKousin.FocusCtl Is Nothing AndAlso m_BgKousin.FocusCtl.Enabled Then
                    m_BgKousin.FocusCtl.Focus()
                End If
                ' Cleared after use, so the next completion has no focus target unless one is set
                ' again.
                m_BgKousin.FocusCtl = Nothing
            Catch ex As Exception

            End Try

            ' The save error, including the default text set in FRM_D57_001_AfterBgwKousin, is
            ' shown first in its own box.
            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Launch errors come first, then this method's own exception text, joined by a blank
            ' line. Example: launch "X" and local "Y" give "X", a blank line, then "Y".
            If strMsg = "" Then
                strMsg = m_BgKick_WithWait.ErrMsg
            ElseIf m_BgKick_WithWait.ErrMsg <> "" Then
                strMsg = m_BgKick_WithWait.ErrMsg & vbCrLf & vbCrLf & strMsg
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' With the auto slip option on, a successful save that leaves the form in Edit_1 or
            ' Delete_1 is followed by a simulated F4 passed straight to the number box's KeyDown
            ' handler. An insert leaves Add_1 and is skipped.
            If m_bAutoDenpyoBox = True Then
                If m_BgKousin.Result = bgKousinResult.Ok Then
                    If m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1 Then
                        txtSeibiUriNo_KeyDown(txtSeibiUriNo, New KeyEventArgs(Keys.F4))
                    End If
                End If
            End If

        End Try

    End Sub

#End Region

#Region "AfterBgwKick"

    '下で処理

#End Region

#Region "マスタKick"

    '前面表示PG カウントチェック　待機時間付き
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String, _
 ByRef PO_ErrMsg As String) As Integer

        ' FK01_FncCheckHyojiPG fills this with the window of a copy already on screen, and it is
        ' used to bring that copy forward.
        Dim lngHandle As IntPtr
        ' Starts as RET_DB_ERR, so every exit except the success case returns that code.
        Dim iRet As Integer = FKCom.RET_DB_ERR

        Try
            PO_ErrMsg = ""

            ' Loops until the target program is no longer reported as showing. A warning brings
            ' its window forward and asks the user to close it: OK re-checks, while Cancel or a
            ' failure to bring the window forward returns RET_DB_ERR. Any other check result also
            ' ends with RET_DB_ERR.
            Do
                Select Case FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, lngHandle, PO_ErrMsg)
                    Case FKCom.RET_SUCCESS
                        iRet = FKCom.RET_SUCCESS
                        Exit Do

                    Case FKCom.RET_WARNING
                        '警告終了
                        '前面化でメッセージを出すので、このClassではメッセージを出さない

                        If FK01.FK01_FncToTopGamen(lngHandle, PO_ErrMsg) < 0 Then
                            ' Exit Try leaves both the loop and the Try at once. The function
                            ' returns RET_DB_ERR with whatever message FK01_FncToTopGamen left in
                            ' PO_ErrMsg.
                            Exit Try
                        Else
                            '戻り値があったら次の処理へ
                        End If

                        ' The prompt is built from PI_TargetPgNm and PI_SyoriNm. KickMstExe_NoWait
                        ' passes an empty PI_SyoriNm.
                        If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf _
                            & PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = MsgBoxResult.Cancel Then
                            Exit Try
                        End If

                    Case Else
                        Exit Do

                End Select
            Loop

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        End Try

        Return iRet
    End Function

    '起動PGテーブルを読み込み　ウィンドハンドルを返す
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String
        ' Stays RET_DB_ERR unless the query runs. bgwKick_NoWait_DoWork treats that code as a hard
        ' stop.
        Dim IRet As Integer = FKCom.RET_DB_ERR
        Dim dsData As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' A blank or whitespace-only ID is rejected before any query is built.
            PI_PgId = Trim(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            '***********************************
            'Sql作成 起動PG情報取得
            '***********************************
            strSQL = ""

            ' Only rows with a non-zero HWND for this program, terminal and company count. Single
            ' quotes in each value are doubled so they stay inside the SQL string literals.
            strSQL &= "SELECT HWND "
            strSQL &= "FROM C14_ACTIVE_PG "
            strSQL &= "WHERE "
            strSQL &= " HWND <> 0 AND "
            strSQL &= " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL &= " TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL &= " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dsData = New DataSet
            ' Only the outcome is passed back: Com01Err.Inv becomes RET_SUCCESS_BUT_CYUDAN, which
            ' the poller retries, and Ok becomes RET_SUCCESS. The fetched rows are discarded in
            ' Finally.
            Select Case gcnnMain.ExecuteAdapter(strSQL, dsData, "")
                Case Com01Def.Com01Err.Inv
                    IRet = FKCom.RET_SUCCESS_BUT_CYUDAN
                Case Com01Def.Com01Err.Ok
                    IRet = FKCom.RET_SUCCESS
                Case Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
            End Select

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            Try
                ' Disposed in Finally so the DataSet is released on every path, errors included.
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
        Return IRet

    End Function

    ''' <summary>
    ''' Runs on a worker thread. It starts the executable with the stored command line, sets
    ''' IsKickOk once the process exists, and blocks until that process exits. Both flags are then
    ''' reset, so FRM_D57_001_AfterBgwKick skips the table cleanup after a normal exit.
    ''' </summary>
    Private Sub bgwKick_WithWait_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_WithWait.DoWork
        Dim strMsg As String = ""

        Try
            Dim strCmd As String

            strCmd = m_BgKick_WithWait.ExeCmdLine

            Dim p As Process = Process.Start(m_BgKick_WithWait.ExeFullPath, strCmd)
            ' Set only after Process.Start returns. If Start throws, this line is skipped and the
            ' cleanup check after completion can apply.
            m_BgKick_WithWait.IsKickOk = True

            '子画面終了待ち
            p.WaitForExit()
            p.Dispose()

            m_BgKick_WithWait.IsKickOk = False
            m_BgKick_WithWait.IsEntryOk = False

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            ' The exception is appended to the shared ErrMsg for the UI thread to report.
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                If m_BgKick_WithWait.ErrMsg <> "" Then m_BgKick_WithWait.ErrMsg &= vbCrLf & vbCrLf
                m_BgKick_WithWait.ErrMsg &= strMsg
            End If

        End Try
    End Sub

    Private Sub bgwKick_WithWait_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_WithWait.ProgressChanged
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends and hands completion to RaiseEvent_AfterBgwKick. The
    ''' form's AfterBgwKick handler below finishes the launch.
    ''' </summary>
    Private Sub bgwKick_WithWait_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_WithWait.RunWorkerCompleted

        RaiseEvent_AfterBgwKick()

    End Sub

    ''' <summary>
    ''' IsEntryOk True with IsKickOk False is treated as a failed start, so the active-program table
    ''' entry is cleared and any failure to clear it is added to the launch error text. In every
    ''' case the method then ends through SubAfterKousinBtn.
    ''' </summary>
    Private Sub FRM_D57_001_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick

        Dim strMsg As String = ""
        Dim ErrFlg As Boolean = False

        Try
            If m_BgKick_WithWait.IsEntryOk = True AndAlso m_BgKick_WithWait.IsKickOk = False Then
                '起動失敗時、起動PGテーブルクリア
                m_BgKick_WithWait.IsKickOk = False
                m_BgKick_WithWait.IsEntryOk = False
                FK01.FK01_FncClear_PGID(m_BgKick_WithWait.TargetPgId, strMsg)

                If strMsg <> "" Then
                    If m_BgKick_WithWait.ErrMsg <> "" Then m_BgKick_WithWait.ErrMsg &= vbCrLf & vbCrLf
                    m_BgKick_WithWait.ErrMsg &= strMsg
                    ' Cleared after being moved into ErrMsg, so Finally does not append it a
                    ' second time.
                    strMsg = ""
                End If
            End If

        Catch ex As Exception

            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name

        Finally
            If strMsg <> "" Then
                If m_BgKick_WithWait.ErrMsg <> "" Then m_BgKick_WithWait.ErrMsg &= vbCrLf & vbCrLf
                m_BgKick_WithWait.ErrMsg &= strMsg
            End If

            If ErrFlg = False Then
                SubAfterKousinBtn()
            End If

        End Try
    End Sub

#End Region

#Region "マスタKick NoWait"

    '-------------------------------------------------------------------------------
    ' マスタを呼び出す NoWait 売上処理に連続してマスタ起動する時
    '-------------------------------------------------------------------------------
    Private Sub KickMstExe_NoWait(ByVal PI_MstPgName As String, ByVal PI_MstPgId As String, ByVal PI_MstExeName As String, _
 ByVal PI_Cd As String)

        Dim strMsg As String = ""
        Dim IRet As Integer

        Dim strCMD As String = ""
        Dim strParam As String = ""

        Dim strHandle As String = ""
        Dim strTanmatuName As String = ""

        ' These flags record how far the launch got, so Finally knows what to undo. Without a
        ' started polling task it restores the form. With a table entry but no started process it
        ' also clears that entry.
        Dim PG_ENTRY_FLG As Boolean = False                     '起動PGテーブル登録済
        Dim PG_START_FLG As Boolean = False                     '画面起動済
        Dim TASKCHK_START_FLG As Boolean = False                'タスク起動済

        Dim lngHd As IntPtr

        Try
            With m_BgKick_NoWait
                ' Resets the shared state before the worker reads TargetPgId.
                .Initialize()

                .TaskType = bgKickType.Mst_NoWait           'Taskタイプ マスターKick NoWait
                .TargetPgId = PI_MstPgId                    '対象PG
            End With

            ' The form stays disabled for the whole launch. It is re-enabled either in Finally,
            ' when polling never starts, or in bgwKick_NoWait_RunWorkerCompleted once polling
            ' ends.
            Me.Enabled = False

            Call Com05_PathBuild(gstrExeDirNm, PI_MstExeName, strCMD)                                          '実行ファイルフルパス
            ' Arguments are separated by spaces: company code, input person, terminal, terminal
            ' name, a literal 0, then the trimmed code. Example: a PI_Cd of " A1 " ends the line
            ' with "A1".
            strParam = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & CStr(0) & " " & PI_Cd.Trim           'パラメータセット

            ''前面表示中の場合、閉じさせる　表示2回の時　複数起動されちゃう
            If CheckHyojiPG(PI_MstPgId, PI_MstPgName, "", strMsg) Then
                Exit Sub
            End If

            '最前面表示
            lngHd = Me.Handle
            ' Brings this form to the front; a negative result aborts the launch.
            If FK01_FncToTopGamen(lngHd, strMsg) < 0 Then
                Exit Sub
            End If

            '起動PGテーブル排他
            IRet = FK01_FncEntry_PGID(PI_MstPgId, strHandle, strTanmatuName, strMsg, False)
            ' Zero means the entry was made. A positive result means another terminal holds the
            ' program (named in strTanmatuName) and builds its own message. A negative result
            ' keeps the message from FK01_FncEntry_PGID.
            If IRet <> 0 Then

                If IRet > 0 Then
                    strMsg = "他の端末で 『" & strTanmatuName & "』 が起動されているため、" & vbCrLf & _
                        "この端末で 『" & PI_MstPgName & "』 を起動することはできません。"

                End If

                Exit Sub
            End If

            ' Set right after the entry succeeds, so any later failure releases it again in
            ' Finally.
            PG_ENTRY_FLG = True

            '画面起動
            If Process.Start(strCMD, strParam) Is Nothing Then
                ' Process.Start can return Nothing when no new process is started. That is treated
                ' as a failure, and Finally releases the table entry.
                strMsg = "『" & PI_MstPgName & "』の起動に失敗しました。"
                Exit Sub
            End If

            PG_START_FLG = True

            '起動PGテーブリングタスク起動
            bgwKick_NoWait.RunWorkerAsync()
            ' From here on, the polling task owns re-enabling the form and reporting errors, so
            ' Finally does nothing more.
            TASKCHK_START_FLG = True

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name

        Finally
            If TASKCHK_START_FLG = False Then 'EndTaskChk起動されていなければ

                '最前面表示
                lngHd = Me.Handle
                ' An empty message argument is passed here, so this call adds no text to strMsg.
                FK01_FncToTopGamen(lngHd, "")

                Me.Enabled = True

                If strMsg <> "" Then
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                'PGエントリー済
                If PG_ENTRY_FLG = True Then
                    'まだCHK起動していないので起動PG解除
                    If PG_START_FLG = False Then
                        ' Runs only when the entry was made but the program did not start. Once
                        ' the process is running, the entry is left in place.
                        IRet = FK01_FncClear_PGID(PI_MstPgId, strMsg)
                        If IRet <> 0 Then
                            MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Polls the active-program table every 100 ms until a row with a window handle appears for the
    ''' target program. The result stays RET_DB_ERR if the query fails or throws. Finding the row
    ''' and reaching the retry limit both give RET_SUCCESS.
    ''' </summary>
    Private Sub bgwKick_NoWait_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_NoWait.DoWork

        Try
            e.Result = FKCom.RET_DB_ERR
            m_BgKick_NoWait.ErrMsg = ""

            Dim i As Integer = 0
            Do
                '100ms ウェイト
                Sleep(100)

                Select Case ReadPgHandle(m_BgKick_NoWait.TargetPgId, m_BgKick_NoWait.ErrMsg)
                    Case FKCom.RET_SUCCESS
                        Exit Do

                    Case FKCom.RET_SUCCESS_BUT_CYUDAN
                        i += 1
                        ' Gives up after 501 not-found polls, about 50 seconds of 100 ms waits
                        ' plus query time, and still reports success.
                        If i > 500 Then 'ループ回数制限
                            Exit Do
                        End If

                    Case Else
                        ' Exit Sub skips the assignment below, so e.Result remains RET_DB_ERR and
                        ' the ErrMsg left by ReadPgHandle gets reported.
                        Exit Sub

                End Select
            Loop
            e.Result = FKCom.RET_SUCCESS

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            m_BgKick_NoWait.ErrMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        End Try
    End Sub

    Private Sub bgwKick_NoWait_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_NoWait.ProgressChanged
    End Sub

    ''' <summary>
    ''' Back on the UI thread, a non-success result shows the worker's ErrMsg, or a default text
    ''' when that is empty. Exit Sub still runs Finally, which re-enables the form for the
    ''' Mst_NoWait task and shows the message.
    ''' </summary>
    Private Sub bgwKick_NoWait_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_NoWait.RunWorkerCompleted

        Dim strMsg As String = ""
        Try

            'エラーチェック
            If CInt(e.Result) <> FKCom.RET_SUCCESS Then
                If m_BgKick_NoWait.ErrMsg <> "" Then
                    strMsg = m_BgKick_NoWait.ErrMsg
                Else
                    strMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            End If

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            Select Case m_BgKick_NoWait.TaskType
                Case bgKickType.Mst_NoWait
                    Me.Enabled = True
            End Select

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

#End Region

#End Region

#Region "Titleメニュー設定「伝票設定」「フォントサイズ大、小」「その他メニュー」( Private )"

    ''' <summary>
    ''' FK01_SetTitleMenu fills the shared items first, then an "その他" entry holding the slip
    ''' settings and the two font size items is appended. Click handlers are wired only to top-level
    ''' items and their direct drop-down children, and every call adds them again, so repeated calls
    ''' would wire duplicate handlers.
    ''' </summary>
    Private Sub SetMyTitleMenu()
        Dim strMsg As String = ""

        Try

            FK01.FK01_SetTitleMenu(titleMenu)

            Dim mnu As ToolStripMenuItem
            Dim sub_mnu As ToolStripMenuItem
            Dim cnt_mnu As ToolStripMenuItem

            mnu = New ToolStripMenuItem()
            ' These texts, &-accelerators included, must match the Case labels in
            ' TitleMenuItem_Click exactly, because untagged items are dispatched by Text.
            mnu.Text = "その他(&O)"
            Me.titleMenu.Items.Add(mnu)

            '伝票設定メニュー（移動）
            sub_mnu = New ToolStripMenuItem()
            sub_mnu.Text = "伝票設定(&D)"
            mnu.DropDownItems.Add(sub_mnu)

            'フォントサイズ大メニュー
            cnt_mnu = New ToolStripMenuItem()
            cnt_mnu.Text = "フォントサイズ大(&B)"
            mnu.DropDownItems.Add(cnt_mnu)

            'フォントサイズ小メニュー
            cnt_mnu = New ToolStripMenuItem()
            cnt_mnu.Text = "フォントサイズ小(&S)"
            mnu.DropDownItems.Add(cnt_mnu)


            '配下のメニューにClickイベントハンドラを追加
            For i As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf titleMenu.Items(i) Is ToolStripMenuItem Then
                    AddHandler CType(titleMenu.Items(i), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click
                    With CType(titleMenu.Items(i), ToolStripMenuItem)
                        For j As Integer = 0 To .DropDownItems.Count - 1
                            AddHandler .DropDownItems(j).Click, AddressOf TitleMenuItem_Click
                        Next
                    End With
                End If
            Next

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Items with a Tag pass that Tag as a string to FK01_OpenPg, and untagged items are dispatched
    ''' by Text. The "その他" parent also receives this handler but matches no case, so clicking it
    ''' does nothing.
    ''' </summary>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strMsg As String = ""
        Try

            Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

            '各機能メニュー
            If menu.Tag IsNot Nothing Then
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                FK01.FK01_OpenPg(CType(menu.Tag, String))
                ' The wait cursor stays for a fixed 1000 ms after the open call, which blocks the
                ' UI thread for that time.
                System.Threading.Thread.Sleep(1000)
                Me.Cursor = System.Windows.Forms.Cursors.Default
            Else
                'その他メニュー等
                Select Case menu.Text

                    Case "伝票設定(&D)"
                        '「その他」メニュー「伝票設定」

                        '伝票設定画面を表示
                        HideEditor(True)
                        ' Closes the grid editor and parks the active cell on the current row's
                        ' first field column before the dialog opens.
                        Me.spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(0).Retu)

                        Dim cFrmDenpyoSettei As New FRM_D57_005
                        ' The dialog is disposed right after ShowDialog returns. Settings are
                        ' applied only on OK; any other result leaves through Exit Try.
                        Dim dlgResult As Windows.Forms.DialogResult = cFrmDenpyoSettei.ShowDialog()
                        cFrmDenpyoSettei.Dispose()
                        If dlgResult <> Windows.Forms.DialogResult.OK Then Exit Try

                        ' Display settings are applied first. In the second-stage modes, with the
                        ' header visible, the header panel is shrunk again, and the function
                        ' settings are saved last.
                        ChangeFromSettei_Hyoji()
                        If Me.grpHd.Visible = True Then
                            If m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.Delete_2 OrElse m_Mode = MyMode.Edit_2 Then
                                ShrinkHeaderPanel(strMsg)
                            End If
                        End If

                        ChangeFromSettei_Kinou()

                    Case "フォントサイズ大(&B)"
                        ' Each click changes Font.Size by one unit, for example from 9 to 10, or
                        ' to 8 with the smaller item.
                        ChangeFromSettei_FontSize(Me.Font.Size + 1)
                    Case "フォントサイズ小(&S)"
                        ChangeFromSettei_FontSize(Me.Font.Size - 1)

                End Select

            End If

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '伝票設定　の更新内容を 表示系 に反映　→ 表示/非表示はフォーム非表示中にする事！
    Private Sub ChangeFromSettei_Hyoji()
        Dim strMsg As String = ""

        Try

            Dim ctl As Control
            With g_Settei
                ' Each display item is applied and saved by its index, and only index 0 (memo)
                ' drives controls here. Switching the memo on also makes the button's parent
                ' visible, since a visible control inside a hidden container would still not
                ' appear.
                For i = 0 To .Hyoji_ItemName.Count - 1
                    Dim b As Boolean = .Hyoji_ItemValue(i)

                    ctl = Nothing
                    Select Case i
                        Case 0                                          'メモ
                            Me.btnMemo.Visible = b
                            Me.lblMemo.Visible = b
                            ctl = btnMemo
                    End Select
                    If Not ctl Is Nothing Then
                        If b = True Then ctl.Parent.Visible = True
                    End If

                    Dim strItemName As String = .Hyoji_ItemName(i)

                    ' Values are saved as "1" or "0" under screen "D57": per input person when
                    ' gunyHYOJI_SETTEI_TANTO is Ari, otherwise under "9999".
                    If gunyHYOJI_SETTEI_TANTO = FKDef.genmKyokaKbn.Ari Then
                        FK01.FK01_WriteUnyoInfo("D57", gstrInpMan, strItemName, _
                                                     If(b = True, "1", "0"), "", True, True, "", "", "")
                    Else
                        FK01.FK01_WriteUnyoInfo("D57", "9999", strItemName, _
                                                     If(b = True, "1", "0"), "", True, True, "", "", "")
                    End If

                Next
            End With

            ' Refreshes cell states stepping DanSuu rows at a time. Example: RowCount 6 with
            ' DanSuu 2 visits rows 0, 2 and 4.
            For I As Integer = 0 To spd1_Main.RowCount - 1 Step m_SpdInfo.DanSuu
                SpdSetCellState_OneLine(I)
            Next

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '伝票設定の内容を共通 機能 に反映
    Private Sub ChangeFromSettei_Kinou()
        Dim strMsg As String = ""
        Try

            With g_Settei
                For i = 0 To .Kinou_ItemName.Count - 1
                    Dim b As Boolean = .Kinou_ItemValue(i)

                    Dim strItemName As String = .Kinou_ItemName(i)

                    ' Function settings are always saved under the current input person, while
                    ' display settings above can go under "9999" instead.
                    FK01.FK01_WriteUnyoInfo("D57", gstrInpMan, strItemName, _
                                                 If(b = True, "1", "0"), "", True, True, "", "", "")

                Next
            End With

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

End Class
