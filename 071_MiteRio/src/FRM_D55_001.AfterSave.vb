' Finishes the form's background work and launches other programs from it. After a background
' save, AfterBgwKousin shows any warning or slip-number message, then SubAfterKousinBtn restores
' the mode, focus and enabled state and reports errors gathered in m_BgKousin and m_BgKick.
' KickMstExe_NoWait registers a program ID, starts the executable and leaves the form disabled
' while bgwKick_NoWait polls C14_ACTIVE_PG through ReadPgHandle; its completion handler re-enables
' the form. bgwKick instead starts a program and blocks its worker until that process exits, after
' which AfterBgwKick may clear the registration. The title menu code adds settings and font items
' and stores chosen settings through FK01_WriteUnyoInfo.
Option Explicit On

Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports System.Threading
Imports FarPoint.Win.Spread.CellType
Imports System.ComponentModel

Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "フィールド定義"

    '=============================================================================
    'バックグラウンド処理
    '=============================================================================

#End Region

#Region " AfterBgwKousin (バックグラウンド更新処理終了後のイベント)"

    ''' <summary>
    ''' バックグラウンド更新処理終了イベントをトラップ
    ''' </summary>
    Private Sub FRM_D55_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin

        Dim strEMsg As String = ""
        ' bWrnFlg is never set True in this method, so the Finally block calls SubAfterKousinBtn
        ' on every path, including the early Exit Sub calls.
        Dim bWrnFlg As Boolean = False

        Try

            ' 警告メッセージ表示
            If Not m_BgKousin.SaiWrnMsg = "" Then
                ' The warning is shown before the result check, so a save that produced both a
                ' warning and an error still displays the warning first.
                MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If Not m_BgKousin.Result = bgKousinResult.OK Then
                If m_BgKousin.ErrMsg = "" Then
                    ' A default message is filled in so that SubAfterKousinBtn, which runs from
                    ' the Finally block after this Exit Sub, always has text to show for a failed
                    ' save.
                    m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            End If

            ' エラーなし

            ' 伝票番号メッセージ表示
            If Not m_BgKousin.DenNoMsg = "" Then
                ' The slip-number message is shown only when Result is OK; failed saves return
                ' above before reaching this line.
                MessageBox.Show(m_BgKousin.DenNoMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Exit Sub

        Catch ex As Exception
            ' GetFrame(0) is the frame of the current method, so the message ends with this class
            ' and method name. The same pattern is used in each Catch block below.
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            strEMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            ' 例外発生時
            If strEMsg <> "" Then
                If Not m_BgKick.ErrMsg = "" Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                ' The exception text is appended to m_BgKick.ErrMsg, separated by a blank line
                ' from any earlier text, and SubAfterKousinBtn later shows it together with its
                ' own errors.
                m_BgKick.ErrMsg &= strEMsg
            End If

            If bWrnFlg = False Then
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

#End Region

    '表示されている起動PGの有無チェック
#Region "CheckHyojiPG"
    ''' <summary>
    ''' 表示されている起動PGの有無チェック
    ''' </summary>
    ''' <returns>
    ''' Integer (正常 = 0 エラー・処理中止 = -255)
    ''' </returns>
    ''' <remarks></remarks>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim lngPgHandle As IntPtr = Nothing
        Dim intFncStatus As Integer
        ' Starts at -255 so that every exit from the loop other than status 0 returns the
        ' error/cancel value.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Loops until no copy of the target program is shown. Example: status 15, the user
            ' closes the other window and presses OK, the next pass returns 0 and the function
            ' returns 0; pressing Cancel instead leaves intRtn at -255.
            Do
                intFncStatus = FK01_FncCheckHyojiPG(PI_TargetPgId, lngPgHandle, PO_ErrMsg)

                Select Case intFncStatus
                    Case 0      '表示中の起動PGなし
                        intRtn = 0
                        Exit Do

                    Case 15     '表示中の起動PGあり

                        ' Brings the already-running program to the front before asking, so the
                        ' user can see which window must be closed.
                        If FK01_FncToTopGamen(lngPgHandle, PO_ErrMsg) < 0 Then
                            ' エラー
                            Exit Do
                        End If

                        If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", _
                                           C_GAMEN_NAME, _
                                           MessageBoxButtons.OKCancel, _
                                           MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then

                            ' 処理中止
                            Exit Do
                        End If

                    ' Any other status from FK01_FncCheckHyojiPG ends the loop with -255;
                    ' PO_ErrMsg keeps whatever that call wrote.
                    Case Else
                        ' エラー
                        Exit Do
                End Select
            Loop

        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        End Try
        Return intRtn
    End Function
#End Region

    '相手先をキックする処理
#Region "相手先をキックする処理"
    ''' <summary>
    ''' Runs on the worker thread. It starts ExeFullPath with ExeCmdLine and blocks until that
    ''' process exits, so bgwKick only completes once the launched program has closed.
    ''' </summary>
    Private Sub bgwKick_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork

        Dim strEMsg As String = ""

        Try

            Dim strCmdLine As String
            Dim prblProc As Process

            strCmdLine = m_BgKick.ExeCmdLine

            ' マスターを起動
            prblProc = Process.Start(m_BgKick.ExeFullPath, strCmdLine)
            ' IsKickOk turns True only after Process.Start returns, so an exception from the start
            ' leaves it at its earlier value.
            m_BgKick.IsKickOk = True

            ' マスターの処理が終わるのを待つ
            prblProc.WaitForExit()
            ' The process has already exited here; Dispose only releases the handle held by this
            ' Process object.
            prblProc.Dispose()

            ' 後処理
            m_BgKick.IsKickOk = False
            ' Both flags are reset after a normal exit, so AfterBgwKick sees IsEntryOk False and
            ' skips its clear step.
            m_BgKick.IsEntryOk = False

            Exit Sub

        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            strEMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            ' 例外発生時
            If strEMsg <> "" Then
                If Not m_BgKick.ErrMsg = "" Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= strEMsg
            End If
        End Try

    End Sub

    Private Sub bgwKick_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged

    End Sub

    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        ' RunWorkerCompleted is raised on the thread that started the worker, so the follow-up
        ' handled in FRM_D55_001_AfterBgwKick can touch the form directly.
        RaiseEvent_AfterBgwKick()
    End Sub

    Private Sub FRM_D55_001_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick

        Dim strEMsg As String = ""
        Dim bWrnFlg As Boolean = False              ' True:エラー警告あり

        Try
            ' The clear step runs only while the program ID is still marked as registered but not
            ' marked as started, for example when Process.Start threw before IsKickOk was set True
            ' while it was False.
            If m_BgKick.IsEntryOk AndAlso _
                    m_BgKick.IsKickOk = False Then

                ' 後処理
                m_BgKick.IsKickOk = False
                m_BgKick.IsEntryOk = False

                'プログラムの起動クリア処理
                FK01_FncClear_PGID(m_BgKick.TargetPgId, strEMsg)

                ' エラーあり
                If Not strEMsg = "" Then
                    If Not m_BgKick.ErrMsg = "" Then
                        m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                    End If
                    m_BgKick.ErrMsg &= strEMsg
                    ' strEMsg is cleared after being moved into m_BgKick.ErrMsg so the Finally
                    ' block does not append the same text a second time.
                    strEMsg = ""                ' 上書きするのでクリア
                End If
            End If

            Select Case m_BgKick.TaskType
                Case bgKickType.MstExe
                Case bgKickType.MstExe_NoWait
                Case bgKickType.Mst_NoWait
            End Select

            Exit Sub

        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            strEMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            ' 例外発生時
            If strEMsg <> "" Then
                If Not m_BgKick.ErrMsg = "" Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= strEMsg
            End If

            If bWrnFlg = False Then
                ' As in AfterBgwKousin, bWrnFlg stays False, so SubAfterKousinBtn runs after every
                ' kick completion as well.
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

#End Region

#Region " SubAfterKousinBtn (更新系ボタン押下処理 終了後の処理)"



    ''' <summary>
    ''' 更新系ボタン押下処理後の処理
    ''' </summary>
    Private Sub SubAfterKousinBtn()

        Dim strEMsg As String = ""

        Try

            ' Only OK and Warning results restore the mode; any other result leaves the screen
            ' mode unchanged and only reaches the Finally block.
            Select Case m_BgKousin.Result
                Case bgKousinResult.OK, bgKousinResult.Warning
                    Select Case m_BgKousin.TaskType
                        Case bgKousinType.DataInsert
                            'モードを元に戻す
                            SubChangeMode(MyMode.Add_1)
                            If m_BgKousin.Result = bgKousinResult.OK Then
                                ' On a successful insert the saved date becomes the default slip
                                ' date, and SEIBI_DATA_NO is reset to 0 for the next new entry.
                                m_KjnDate.DefaultDenYmd = m_SebNew.SEIBI_YMD
                                m_Target.SEIBI_DATA_NO = 0
                            End If
                            ' When numbering is not by manual entry, the next slip number is shown
                            ' automatically. Example: SEIBI_NO 1200 gives txtDenNo.Text "1201",
                            ' marked unmodified, and focus goes to txtSoukoCd; with manual entry
                            ' focus returns to txtDenNo instead.
                            If Not m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                                '伝票番号の再取得をする
                                If m_BgKousin.Result = bgKousinResult.OK Then
                                    txtDenNo.Text = m_SebNew.SEIBI_NO + 1
                                    txtDenNo.Modified = False
                                End If
                                m_BgKousin.FocusCtl = txtSoukoCd
                            Else
                                m_BgKousin.FocusCtl = txtDenNo
                            End If

                        Case bgKousinType.DataUpdate
                            'モードを元に戻す
                            SubChangeMode(MyMode.Edit_1)
                            m_BgKousin.FocusCtl = txtDenNo
                        Case bgKousinType.DataDelete
                            'モードを元に戻す
                            SubChangeMode(MyMode.Delete_1)
                            m_BgKousin.FocusCtl = txtDenNo
                    End Select
            End Select
            Exit Sub

        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            strEMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            ' 処理・コントロールの復元
            FK01_FncToTopGamen(Me.Handle, "")
            Me.Show()
            '保存によって入力ができるようにする
            Me.Enabled = True

            ' フォーカスセット処理
            Try
                ' FocusRow -1 means no spread cell was requested, so focus goes to FocusCtl if it
                ' is set and enabled.
                If m_BgKousin.FocusRow <> -1 Then
                    HideEditor(False)
                    spd1.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True)
                Else
                    If Not m_BgKousin.FocusCtl Is Nothing Then
                        If m_BgKousin.FocusCtl.Enabled Then
                            m_BgKousin.FocusCtl.Focus()
                        End If
                    End If
                End If
                ' FocusCtl is cleared after use so the next operation does not reuse this focus
                ' target; focus errors are swallowed by the inner Catch so the error messages
                ' below are still shown.
                m_BgKousin.FocusCtl = Nothing
            Catch ex As Exception

            End Try

            ' エラーを出すのは最後
            If Not m_BgKousin.ErrMsg = "" Then
                ' Save errors from m_BgKousin are shown first, then kick errors combined with this
                ' method's own exception text.
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If strEMsg = "" Then
                strEMsg = m_BgKick.ErrMsg
            Else
                If Not m_BgKick.ErrMsg = "" Then
                    ' When both exist, the kick errors come first and this method's exception text
                    ' follows after a blank line.
                    strEMsg = m_BgKick.ErrMsg & vbCrLf & vbCrLf & strEMsg
                End If
            End If

            If strEMsg <> "" Then
                MessageBox.Show(strEMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' After a successful save in Edit_1 or Delete_1 mode with m_bAutoDenpyoBox set, an F4
            ' key press is passed to txtDenNo_KeyDown as if typed in txtDenNo.
            If m_bAutoDenpyoBox = True AndAlso m_BgKousin.Result = bgKousinResult.OK Then
                If m_Mode = MyMode.Edit_1 Or m_Mode = MyMode.Delete_1 Then
                    txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                End If
            End If

        End Try
    End Sub
#End Region

#Region " マスタ画面起動処理 "

    ''' <summary>
    ''' Sequence: register the program ID, start the executable, then let bgwKick_NoWait wait in the
    ''' background. bEntryOk, bProcess and bKick record how far it got, so the Finally block knows
    ''' whether to re-enable the form and whether to release the registration.
    ''' </summary>
    Private Sub KickMstExe_NoWait(ByVal PI_MstPgName As String,
                                    ByVal PI_MstPgId As String,
                                    ByVal PI_MstExeName As String,
                                    ByVal PI_Cd As String)

        Dim strEMsg As String = ""
        Dim intRtn As Integer
        Dim strFilePath As String = ""
        Dim strProgArg As String = ""
        Dim strEntryPgId As String = ""
        Dim strEntryPgNm As String = ""
        Dim bEntryOk As Boolean = False             'PGID起動フラグ
        Dim bProcess As Boolean = False             'プロセス起動フラグ
        Dim bKick As Boolean = False                'バックグラウンド起動フラグ
        Dim lngPgHandle As IntPtr

        Try
            ' 起動PG情報設定
            With m_BgKick_NoWait
                ' m_BgKick_NoWait is shared with bgwKick_NoWait_DoWork and its completion handler,
                ' which read TargetPgId and TaskType from it.
                .Initialize()
                .TaskType = bgKickType.Mst_NoWait
                .TargetPgId = PI_MstPgId
            End With

            '入力画面をDisabled
            Me.Enabled = False

            '起動PGのパス作成
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, PI_MstExeName, strFilePath)

            '起動PGの引数作成
            strProgArg = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & 0 & " " & PI_Cd.Trim

            '表示されている起動PGの有無チェック
            If CheckHyojiPG(PI_MstPgId, PI_MstPgName, "", strEMsg) <> 0 Then
                ' A cancel or an error here exits with bKick False, so the Finally block
                ' re-enables the form; after a cancel strEMsg is empty and no message appears.
                Exit Sub
            End If

            ' 自画面をトップに出す
            lngPgHandle = Me.Handle
            If FK01_FncToTopGamen(lngPgHandle, strEMsg) < 0 Then
                Exit Sub
            End If

            'PGID起動
            intRtn = FK01_FncEntry_PGID(PI_MstPgId, strEntryPgId, strEntryPgNm, strEMsg, False)

            ' 0 means this terminal registered the program ID; a positive value means another
            ' terminal holds it, and strEntryPgNm names the program in use there; a negative value
            ' is an error already described in strEMsg.
            Select Case intRtn
                Case 0
                    bEntryOk = True                             'PGID起動フラグ = True
                Case Is > 0
                    strEMsg = "他の端末で 『" & strEntryPgNm & "』 " & "が起動されているため、" & vbCrLf &
                            "この端末で 『" & PI_MstPgName & "』 " & "を起動することはできません。"
                    Exit Sub
                Case Else
                    Exit Sub
            End Select

            'プロセス起動
            Dim prcMst As Process = System.Diagnostics.Process.Start(strFilePath, strProgArg)
            ' A Nothing result counts as a start failure; bProcess stays False, so the Finally
            ' block releases the registration made above.
            If prcMst Is Nothing Then
                strEMsg = "『" & PI_MstPgName & "』の起動に失敗しました。"
                Exit Sub
            End If
            ' Only the local handle is released; the started program keeps running and is tracked
            ' through C14_ACTIVE_PG instead.
            prcMst.Dispose()

            bProcess = True 'プロセス起動フラグ = True
            '返却待ち
            Call bgwKick_NoWait.RunWorkerAsync()
            ' Once bKick is True the Finally block does nothing, and the form stays disabled until
            ' bgwKick_NoWait_RunWorkerCompleted re-enables it.
            bKick = True 'バックグラウンド起動フラグ = True

            Exit Sub

        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            strEMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally

            If bKick = False Then       'バックグラウンド起動フラグがFalseの場合
                lngPgHandle = Me.Handle
                FK01_FncToTopGamen(lngPgHandle, "")
                '入力画面をEnabled
                Me.Enabled = True

                If Not strEMsg = "" Then
                    MessageBox.Show(strEMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' The registration is released only when it was made but no process was started,
                ' so a running program keeps its entry.
                If bEntryOk = True AndAlso bProcess = False Then
                    'プログラムの起動クリア処理
                    intRtn = FK01_FncClear_PGID(PI_MstPgId, strEMsg)

                    If Not intRtn = 0 Then
                        MessageBox.Show(strEMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It polls ReadPgHandle until the started program has an entry with
    ''' a window handle or the retry count runs out; e.Result stays -255 only when ReadPgHandle
    ''' reports an error or an exception occurs.
    ''' </summary>
    Private Sub bgwKick_NoWait_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_NoWait.DoWork

        Dim intWaitCnt As Integer

        Try

            'Flag 初期化
            e.Result = -255

            '*--------------------------------------------------------------------------------------*
            '*  起動PGの返却待ち
            '*--------------------------------------------------------------------------------------*

            'エラーメッセージ 初期化
            m_BgKick_NoWait.ErrMsg = ""

            intWaitCnt = 0

RetryWaitPgHandle:

            ' Each pass pauses with Sleep(100) before querying, including the first, giving the
            ' started program time to write its entry.
            Sleep(100)  'スリープ

            Select Case ReadPgHandle(m_BgKick_NoWait.TargetPgId, m_BgKick_NoWait.ErrMsg)
                Case 0      '起動PG起動中
                Case 15     '起動PG起動なし
                    intWaitCnt += 1

                    ' Up to 501 misses are allowed; the 501st leaves the Select without retrying,
                    ' and the code below then sets e.Result to 0 just as when the entry is found.
                    If intWaitCnt > 500 Then
                        Exit Select
                    End If

                    GoTo RetryWaitPgHandle
                Case Else
                    ' Exit Sub leaves e.Result at -255, and ErrMsg holds the read error text for
                    ' the completion handler.
                    Exit Sub
            End Select

            'Flag 設定
            e.Result = 0

        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            m_BgKick_NoWait.ErrMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        End Try

    End Sub

    Private Sub bgwKick_NoWait_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_NoWait.ProgressChanged

    End Sub

    Private Sub bgwKick_NoWait_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_NoWait.RunWorkerCompleted

        Dim strEMsg As String = ""

        Try

            ' DoWork catches its own exceptions, so e.Result is always set and CInt gives 0 or
            ' -255 here.
            If Not CInt(e.Result) = 0 Then
                If Not m_BgKick_NoWait.ErrMsg = "" Then
                    strEMsg = m_BgKick_NoWait.ErrMsg
                Else
                    strEMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If
            Exit Sub

        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            strEMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            ' TaskType Mst_NoWait is set only in KickMstExe_NoWait, which disabled the form before
            ' starting the worker.
            If m_BgKick_NoWait.TaskType = bgKickType.Mst_NoWait Then
                'マスタ起動 場合
                'Enableをもとに戻す
                Me.Enabled = True
            End If

            If Not strEMsg = "" Then
                MessageBox.Show(strEMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region " ReadPgHandle(PGハンドル読み込み) "

    ''' <summary>
    ''' PGハンドル読込処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        ' Return codes: 0 when a matching row exists, 15 when none exists, -255 for an empty ID or
        ' a read failure, with PO_ErrMsg set on failure.
        Dim intRtn As Integer = -255
        Dim objRet As Com01Def.Com01Err             '復帰値
        Dim strSQL As String
        Dim dstC14 As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            ' The ID is trimmed first, so an ID of only spaces counts as missing.
            PI_PgId = Trim(PI_PgId)
            ' 入力チェック
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Return intRtn
            End If

            'SQL文の設定
            strSQL = ""
            strSQL &= "SELECT HWND "
            strSQL &= "FROM C14_ACTIVE_PG "
            strSQL &= "WHERE "
            ' Only rows with a non-zero HWND for this terminal and company count, so an entry
            ' written without a window handle reads as "not found" and keeps the poll waiting.
            strSQL &= " HWND <> 0 AND "
            ' Single quotes are doubled inside the literals; for example an ID "AB'C" becomes
            ' 'AB''C' in the SQL.
            strSQL &= " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL &= " TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL &= " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dstC14 = New DataSet

            ' データ取得
            objRet = gcnnMain.ExecuteAdapter(strSQL, dstC14, "")

            ' Only the status of ExecuteAdapter is used; the rows loaded into dstC14 are not read.
            Select Case objRet
                Case Com01Def.Com01Err.OK
                    intRtn = 0              ' 正常

                Case Com01Def.Com01Err.Inv
                    intRtn = 15             ' 該当レコードなし

                Case Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"

            End Select

        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            Try
                ' The DataSet is disposed even after an exception, and a failure while disposing
                ' is ignored so the return code is kept.
                If Not dstC14 Is Nothing Then
                    ' データセットの解放
                    dstC14.Dispose()
                    dstC14 = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

#End Region

#Region "タイトルメニューの設定"
    ''' <summary>
    ''' タイトルメニューの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetMyTitleMenu()
        Dim ErrMsg As String = ""
        Try
            ' FK01_SetTitleMenu fills the common items first; the "その他" menu is appended after
            ' them.
            FK01_SetTitleMenu(titleMenu)

            Dim tmSonota As New ToolStripMenuItem
            tmSonota.Text = "その他(&O)"
            titleMenu.Items.Add(tmSonota)          '自分の子メニュを入れる

            Dim tmText1 As New ToolStripMenuItem
            tmText1.Text = "伝票設定(&D)"
            tmSonota.DropDownItems.Add(tmText1)

            Dim tmText2 As New ToolStripMenuItem
            tmText2.Text = "フォントサイズ大(&B)"
            tmSonota.DropDownItems.Add(tmText2)

            Dim tmText3 As New ToolStripMenuItem
            tmText3.Text = "フォントサイズ小(&S)"
            tmSonota.DropDownItems.Add(tmText3)

            ' The click handler is attached to every top-level ToolStripMenuItem and its direct
            ' drop-down items, including those added by FK01_SetTitleMenu; deeper levels get no
            ' handler.
            For i As Integer = 0 To Me.titleMenu.Items.Count - 1
                If TypeOf Me.titleMenu.Items(i) Is System.Windows.Forms.ToolStripMenuItem Then
                    AddHandler DirectCast(Me.titleMenu.Items(i), System.Windows.Forms.ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click
                    Dim tm As ToolStripMenuItem
                    tm = DirectCast(Me.titleMenu.Items(i), System.Windows.Forms.ToolStripMenuItem)
                    For intCount As Integer = 0 To tm.DropDownItems.Count - 1
                        AddHandler tm.DropDownItems(intCount).Click, AddressOf TitleMenuItem_Click
                    Next
                End If
            Next
        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            If Not ErrMsg = "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub TitleMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ErrMsg As String = ""
        Try
            Dim tm As System.Windows.Forms.ToolStripMenuItem = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem)
            ' Items with a Tag open another program named by that Tag; Exit Try skips the text
            ' match below.
            If Not tm.Tag Is Nothing Then
                Me.Cursor = Windows.Forms.Cursors.WaitCursor
                FK01_OpenPg(CStr(tm.Tag))
                ' Thread.Sleep blocks the UI thread for 1000 milliseconds while the wait cursor is
                ' shown.
                Thread.Sleep(1000)  '2010/06/11本番
                Me.Cursor = Windows.Forms.Cursors.Default
                Exit Try
            End If
            ' Matching is by exact Text, accelerator marker included, so these strings must stay
            ' equal to those set in SetMyTitleMenu; the "その他" parent itself matches no case and
            ' does nothing.
            Select Case tm.Text
                Case "伝票設定(&D)"
                    Call HideEditor(True)
                    ' The active cell is moved to the current row and the column of the first
                    ' field before the settings dialog opens.
                    spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(0).Retu)
                    Dim Settei As New FRM_D55_005
                    If Settei.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                        'DoNothing
                    Else
                        '画面項目の表示・非表示を設定する時設定
                        ChangeFromSettei_Hyoji()
                        ' The header panel is shrunk only when it is visible and the form is in
                        ' one of the *_2 modes.
                        If grpHd.Visible = True Then
                            If m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.Delete_2 OrElse m_Mode = MyMode.Edit_2 Then
                                ShrinkHeaderPanel(ErrMsg)
                            End If
                        End If
                        ChangeFromSettei_Kinou()
                    End If
                Case "フォントサイズ大(&B)"
                    ' The font size changes by one step per click; these calls pass the current
                    ' size plus or minus 1.
                    Call ChangeFromSettei_FontSize(Me.Font.Size + 1)
                Case "フォントサイズ小(&S)"
                    Call ChangeFromSettei_FontSize(Me.Font.Size - 1)
            End Select
        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            If Not ErrMsg = "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' タイトルメニュー・設定１を反映
    ''' </summary>
    Private Sub ChangeFromSettei_Hyoji()
        Dim ErrMsg As String = ""
        Try
            With g_Settei
                Dim ctl As Windows.Forms.Control
                For i As Integer = 0 To .Hyoji_ItemName.Count - 1
                    ' Hyoji_ItemValue is read by the same index as Hyoji_ItemName, so both lists
                    ' must have the same order and at least as many values as names.
                    Dim bVal As Boolean = .Hyoji_ItemValue(i)
                    ctl = Nothing
                    ' Only index 0 changes controls here: lblTekiyou_Title, txtTekiCd and
                    ' txtTekiNm share its visibility, and the label's parent is made visible when
                    ' the value is True.
                    If i = 0 Then
                        lblTekiyou_Title.Visible = bVal : txtTekiCd.Visible = bVal : txtTekiNm.Visible = bVal
                        ctl = lblTekiyou_Title
                    End If
                    If Not ctl Is Nothing Then
                        If bVal Then
                            ctl.Parent.Visible = True
                        End If
                    End If
                    Dim strItemName As String = .Hyoji_ItemName(i)
                    ' When gunyHYOJI_SETTEI_TANTO is Ari the setting is stored under the input
                    ' user gstrInpMan; otherwise it is stored under "9999". True is written as "1"
                    ' and False as "0".
                    If gunyHYOJI_SETTEI_TANTO = FKDef.genmKyokaKbn.Ari Then
                        FK01_WriteUnyoInfo("D55", gstrInpMan, strItemName, If(bVal, "1", "0"), "", True, True, "", "", "")
                    Else
                        FK01_WriteUnyoInfo("D55", "9999", strItemName, If(bVal, "1", "0"), "", True, True, "", "", "")
                    End If
                Next
                '------画面再表示------------------------
                For intDanCnt As Integer = 0 To spd1_Main.RowCount - 1 Step m_SpdInfo.DanSuu
                    SpdSetCellState_OneLine(intDanCnt)
                Next
            End With
        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            If Not ErrMsg = "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' タイトルメニュー・設定２を反映
    ''' </summary>
    Private Sub ChangeFromSettei_Kinou()
        Dim ErrMsg As String = ""
        Try
            With g_Settei
                For i As Integer = 0 To .Kinou_ItemName.Count - 1
                    Dim bVal As Boolean = .Kinou_ItemValue(i)
                    Dim strItemName As String = .Kinou_ItemName(i)
                    ' Unlike the display settings, these values are always stored under
                    ' gstrInpMan, with "1" for True and "0" for False.
                    FK01_WriteUnyoInfo("D55", gstrInpMan, strItemName, If(bVal, "1", "0"), "", True, True, "", "", "")
                Next
            End With
        Catch ex As Exception
            Dim objStkTrace As New StackTrace : Dim objStkFrame As StackFrame = objStkTrace.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStkFrame.GetMethod.Name
        Finally
            If Not ErrMsg = "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
