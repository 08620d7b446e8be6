' Saves one slip on a BackgroundWorker, then runs the follow-up on the UI thread: bgwKousin_DoWork
' writes its result into m_BgKousin, and RunWorkerCompleted leads to the AfterBgwKousin handler.
' That handler may start an external program on bgwKick, wait for it, and report through m_BgKick.
' SubAfterKousinBtn runs once per save, either right away or after the AfterBgwKick handler, and
' restores the mode, focus, messages and closing. UpdateBdList prepares the detail lines before a
' save by numbering MEI_SEQ and checking lots whose cost changed. GetHinCd and the title-menu
' methods fill the item-code suggestions and the menu.
Imports MiteRio.FK01
Imports System.ComponentModel
Imports FarPoint.Win.Spread
Imports System.Data.SqlClient
Imports System.Threading

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------
    ' 画面内で使う定数
    '---------------------------------------------------------------------------
    Private Const C_MAC_SIJISYO_EXENAME As String = "FkHb_DL65.exe"

    '---------------------------------------------------------------------------
    ' 画面内で使う変数
    '---------------------------------------------------------------------------

    Private Function UpdateBdList(ByRef PO_ErrMsg As String) As Integer
        '********************************************************************************
        '概要:   明細SEQの採番と、原価が変更されたロットのチェック
        '
        '
        'パラメータ説明
        '   PO_ErrMsg:エラーメッセージ格納用(戻)
        'メモ：
        '
        '
        '1.新しい明細データでループ
        '   1-1.削除チェック→削除されているデータの除外
        '   1-2.明細SEQ未設定の場合、明細SEQ採番
        '2.既存の明細と比べて原価が変更されたロットがあれば参照画面を表示
        '********************************************************************************
        UpdateBdList = -255
        Dim intBdIdx As Integer
        Dim intBdIdx_N As Integer
        Dim intBdLstCount As Integer
        Dim Bd As CLS_D65_Mac.gtypMacBd = New CLS_D65_Mac.gtypMacBd
        Dim intTaxLineNo As Integer = FK01.gunyTAX_LAST_LINE_NO

        ' The result stays -255 unless every step finishes. A nonzero return from the lot
        ' reference screen exits with -255 and an empty PO_ErrMsg; only the Catch fills the
        ' message.
        Try
            PO_ErrMsg = ""
            '**************************************************************
            '***** 明細SEQを採番し、ローカルリストに追加                  *****
            '***** ：既存に明細がある場合は最大SEQに連番                 *****
            '**************************************************************
            If m_Mode = MyMode.Add2 Then
                intBdLstCount = 0
            Else
                intBdLstCount = m_MacOld.Max_MEI_SEQ
            End If

            For intBdIdx_N = 0 To m_MacNew.DetailLines.Count - 1
                ' A line flagged DelChk keeps its MEI_SEQ and uses no number, so numbers already
                ' given to other lines do not shift.
                If m_MacNew.DetailLines(intBdIdx_N).DelChk = True Then
                    'データ削除フラグのデータは除外
                Else
                    ' The line is read into Bd, changed and assigned back to the list, so the new
                    ' MEI_SEQ is stored in m_MacNew.DetailLines.
                    Bd = m_MacNew.DetailLines(intBdIdx_N)

                    ' 明細SEQが設定されていなければ採番
                    If Bd.MEI_SEQ = 0 Then
                        ' Only zero counts as unassigned; lines already carrying a MEI_SEQ keep
                        ' it. The counter is shared across the loop, so new numbers are
                        ' consecutive.
                        intBdLstCount = intBdLstCount + 1
                        Bd.MEI_SEQ = intBdLstCount
                    End If
                    m_MacNew.DetailLines(intBdIdx_N) = Bd
                End If
            Next intBdIdx_N

            '更新時は、既存の明細と比べて原価が変更されたロットをチェック
            If m_MacOld.DetailLines.Count <> 0 Then
                Dim Bd_N As CLS_D65_Mac.gtypMacBd = New CLS_D65_Mac.gtypMacBd
                Dim Bd_O As CLS_D65_Mac.gtypMacBd = New CLS_D65_Mac.gtypMacBd
                Dim typChkLotInfo As New FK29LotCheck.gtypeCheckLotInfo
                '初期化
                typChkLotInfo.Initialize()
                ' The check info names the slip by DEN_BNR_CD "K", m_Target.DATA_NO and the
                ' trimmed slip number; lot serials are collected into CheckLotRenbanList below.
                typChkLotInfo.DEN_BNR_CD = "K"
                typChkLotInfo.DATA_NO = m_Target.DATA_NO
                typChkLotInfo.DEN_NO = Trim(txtDenNo.Text)
                For intBdIdx_N = 0 To m_MacNew.DetailLines.Count - 1
                    Bd_N = m_MacNew.DetailLines(intBdIdx_N)

                    For intBdIdx = 0 To m_MacOld.DetailLines.Count - 1
                        Bd_O = m_MacOld.DetailLines(intBdIdx)
                        ' Each new line is compared with every old line and matches only on equal
                        ' MEI_SEQ, LOT_RENBAN and HIN_CD, for lot-managed items with DENKU_CD K13.
                        If Bd_N.MEI_SEQ = Bd_O.MEI_SEQ AndAlso
                            Bd_N.Hin_LOT_FL = FKDef.genmLotFl.LOT AndAlso
                            Bd_N.DENKU_CD = "K13" AndAlso
                                Bd_N.LOT_RENBAN = Bd_O.LOT_RENBAN AndAlso
                                    Bd_N.HIN_CD = Bd_O.HIN_CD Then
                            ' Cost changes matter only in Jisseki mode when the five Lot*Cnt
                            ' fields sum to nonzero. With counts 0,0,0,0,0 a changed GENTANKA is
                            ' ignored.
                            If m_MacNew.KAKOU_FL = FKDef.genmMacFl.Jisseki AndAlso
                                (Bd_N.LotUriCnt + Bd_N.LotNskCnt + Bd_N.LotPrdCnt + Bd_N.LotCutCnt + Bd_N.LotMacCnt) <> 0 Then
                                ' G_TANKA_KBN "K" compares against the old JUR_GENTANKA, and any
                                ' other value against SUR_GENTANKA. A different cost adds the lot
                                ' serial to the list.
                                Select Case Bd_N.G_TANKA_KBN
                                    Case "K"
                                        If Bd_N.GENTANKA <> Bd_O.JUR_GENTANKA Then
                                            typChkLotInfo.CheckLotRenbanList.Add(Bd_N.LOT_RENBAN)
                                        End If
                                    Case Else
                                        If Bd_N.GENTANKA <> Bd_O.SUR_GENTANKA Then
                                            typChkLotInfo.CheckLotRenbanList.Add(Bd_N.LOT_RENBAN)
                                        End If
                                End Select
                            End If
                        End If
                    Next intBdIdx
                Next intBdIdx_N

                ' ShowSansyo is called only when at least one lot was collected.
                If typChkLotInfo.CheckLotRenbanList.Count <> 0 Then
                    '在庫チェックエラーの場合、参照画面を表示
                    If FK29LotCheck.ShowSansyo(Me, typChkLotInfo) <> 0 Then
                        Exit Function
                    End If
                End If
            End If
            UpdateBdList = 0
        Catch ex As Exception
            ' The error text is the exception message plus the type and name of the method in
            ' frame 0 of a new StackTrace, which is the method running now; the other Catch blocks
            ' build the same format.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name
        End Try
    End Function
#Region "バックグラウンドで実行し、入力項目を更新する処理"
    ''' <summary>
    ''' Runs on the worker thread and touches no controls. It calls the m_clsMac method chosen by
    ''' m_BgKousin.TaskType and maps the return code: -150 or -100 to Warikomi, 0 to Ok, anything
    ''' else to Err.
    ''' </summary>
    Private Sub bgwKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork
        Dim ret As Integer
        Select Case m_BgKousin.TaskType
            Case bgKousinType.DataInsert
                ' SaiWrnMsg is passed along so that the AfterBgwKousin handler can show any
                ' warning text it holds, even when the result is Ok.
                ret = m_clsMac.InsertOneDenpyo(m_MacNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, m_BgKousin.SaiWrnMsg)
                If ret = -150 OrElse ret = -100 Then
                    '引継ぎ
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf ret = 0 Then
                    '正常終了
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    'エラー終了
                    m_BgKousin.Result = bgKousinResult.Err
                End If
            Case bgKousinType.DataUpdate
                ' Update works on m_MacNew, the edited slip. Delete, further down, works on
                ' m_MacOld, the slip as it was loaded.
                ret = m_clsMac.UpdateOneDenpyo(m_MacNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)
                If ret = -150 OrElse ret = -100 Then
                    '引継ぎ
                    m_BgKousin.Result = bgKousinResult.Warikomi
                    ' In QuickEditWithAutoUnload mode, both Warikomi and Ok set m_bAutoUnload,
                    ' which makes SubAfterKousinBtn close the form at its end.
                    If m_Mode = MyMode.QuickEditWithAutoUnload Then
                        m_bAutoUnload = True
                        Exit Sub
                    End If
                ElseIf ret = 0 Then
                    '正常終了
                    m_BgKousin.Result = bgKousinResult.Ok
                    If m_Mode = MyMode.QuickEditWithAutoUnload Then
                        m_bAutoUnload = True
                        Exit Sub
                    End If
                Else
                    'エラー終了
                    m_BgKousin.Result = bgKousinResult.Err
                    Exit Sub
                End If
            Case bgKousinType.DataDelete
                ret = m_clsMac.DeleteOneDenpyo(m_MacOld, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg)
                If ret = -150 OrElse ret = -100 Then
                    '引継ぎ
                    m_BgKousin.Result = bgKousinResult.Warikomi
                    ' Works like the quick-edit case: m_bAutoUnload is set on Warikomi or Ok in
                    ' QuickDeleteWithAutoUnload mode.
                    If m_Mode = MyMode.QuickDeleteWithAutoUnload Then
                        m_bAutoUnload = True
                        Exit Sub
                    End If
                ElseIf ret = 0 Then
                    '正常終了
                    m_BgKousin.Result = bgKousinResult.Ok
                    If m_Mode = MyMode.QuickDeleteWithAutoUnload Then
                        m_bAutoUnload = True
                        Exit Sub
                    End If
                Else
                    'エラー終了
                    m_BgKousin.Result = bgKousinResult.Err
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Left empty; neither DoWork method reports progress.
    ''' </summary>
    Private Sub bgwKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs back on the UI thread. It calls RaiseEvent_AfterBgwKousin, and the AfterBgwKousin
    ''' handler below does the follow-up.
    ''' </summary>
    Private Sub bgwKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        RaiseEvent_AfterBgwKousin()
    End Sub

    ''' <summary>
    ''' Shows any SaiWrnMsg first, whatever the result. On a non-Ok result it only ensures an error
    ''' text exists and returns; the Finally still calls SubAfterKousinBtn, which shows that text.
    ''' On Ok with m_bLetSokudenSijisyo set, Sokuden_Sijisyo may start bgwKick. When it returns
    ''' True, SubAfterKousinBtn is skipped here and runs from the AfterBgwKick handler instead.
    ''' </summary>
    Private Sub FRM_D65_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin
        Dim strErrMsg As String = ""
        Dim WaitKick As Boolean = False

        Try
            If m_BgKousin.SaiWrnMsg <> "" Then
                MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If m_BgKousin.Result <> bgKousinResult.Ok Then
                ' The default text makes sure a Warikomi or Err result that came without a message
                ' still produces a message box in SubAfterKousinBtn.
                If m_BgKousin.ErrMsg = "" Then
                    m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            Else
                If m_bLetSokudenSijisyo Then
                    '即時発行
                    WaitKick = Sokuden_Sijisyo(strErrMsg)
                End If
            End If
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name

        Finally
            ' Errors from this handler and from Sokuden_Sijisyo are appended to m_BgKick.ErrMsg
            ' with a blank line between them, because SubAfterKousinBtn shows the kick messages
            ' from there.
            If strErrMsg <> "" Then
                If m_BgKick.ErrMsg <> "" Then
                    m_BgKick.ErrMsg += vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg += strErrMsg
            End If

            '後処理
            If WaitKick = False Then
                ' WaitKick is True only when bgwKick was started; in that case the follow-up waits
                ' for the AfterBgwKick handler.
                SubAfterKousinBtn()
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Returns True only after bgwKick.RunWorkerAsync has been called. Every early exit or
    ''' exception returns False with the reason in PO_ErrMsg, which can stay empty on a user cancel.
    ''' The caller then runs SubAfterKousinBtn itself.
    ''' </summary>
    Private Function Sokuden_Sijisyo(ByRef PO_ErrMsg As String) As Boolean
        Sokuden_Sijisyo = False
        Dim ret As Integer
        Try
            PO_ErrMsg = ""

            '変数を操作する前に必ず初期化する。
            'ただしキック先PID、キック元PID、キック先常駐フラグは再度設定する。
            m_BgKick.Initialize()

            ' TaskType and TargetPgId are set after Initialize so that it does not wipe them.
            ' AfterBgwKick passes TargetPgId to FK01_FncClear_PGID.
            m_BgKick.TaskType = bgKickType.KickSijisyo
            m_BgKick.TargetPgId = C_MAC_SIJISYO_PGID

            ' Brings this form to the front and shows it before the message boxes of the checks
            ' below can appear.
            FK01_FncToTopGamenEx(Me.Handle, "")
            Me.Show()

            '起動コマンドライン生成
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_MAC_SIJISYO_EXENAME,
                               m_BgKick.ExeFullPath)
            ' The arguments are joined by spaces: company code, input user, terminal, terminal
            ' name, this form's window handle as an integer, the fixed text 加工即伝 and
            ' m_MacNew.DATA_NO.
            m_BgKick.ExeCmdLine = gstrKaiCd & " " _
                                & gstrInpMan & " " _
                                & gstrTanmatu & " " _
                                & gstrTanmatuName & " " _
                                & CStr(CInt(Me.Handle)) & " " _
                                & "加工即伝" & " " _
                                & CStr(m_MacNew.DATA_NO)

            ' If the check fails, or the user cancels while the target program is shown, nothing
            ' is launched.
            ret = CheckHyojiPG(C_MAC_SIJISYO_PGID, "加工指示書", "加工指示書の即時発行", PO_ErrMsg)
            If ret <> 0 Then
                '起動をキャンセル
                Exit Function
            End If
            '起動処理
            Dim iRtn As Integer
            Dim strPgId As String = ""
            Dim strPgNm As String = ""
            ' A positive return replaces PO_ErrMsg with a fixed text naming the running program
            ' from strPgNm. A negative return keeps whatever PO_ErrMsg holds. Both cases get the
            ' advice to run it later from the menu.
            iRtn = FK01.FK01_FncEntry_PGID(m_BgKick.TargetPgId, strPgId, strPgNm, PO_ErrMsg, False)

            If iRtn <> 0 Then
                If iRtn > 0 Then
                    PO_ErrMsg = "他端末もしくは自端末で 『" & strPgNm & "』 が起動されているため、" & vbCrLf & _
                             "この端末で 『加工指示書』 を起動することはできません。"
                End If
                PO_ErrMsg += vbCrLf & vbCrLf & "即時発行できませんので、後で[メニュー]→[加工指示書]で処理して下さい。"

                Exit Function
            End If

            ' Records that the entry step succeeded. The AfterBgwKick handler uses this flag
            ' together with IsKickOk to decide whether FK01_FncClear_PGID must run.
            m_BgKick.IsEntryOk = True

            ' The process is started and awaited on the worker, so the UI thread stays free while
            ' the external program runs.
            bgwKick.RunWorkerAsync()

            Sokuden_Sijisyo = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Loops until FK01_FncCheckHyojiPG returns 0, then returns 0. Code 15 brings the target window
    ''' to the front and asks the user to close it. Cancel, any other code, or a negative result
    ''' from FK01_FncToTopGamen returns -255, with PO_ErrMsg as those calls left it.
    ''' </summary>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String,
                                  ByVal PI_TargetPgNm As String,
                                  ByVal PI_SyoriNm As String,
                                  ByRef PO_ErrMsg As String) As Integer
        '********************************************************************************
        '処理概要:  キックする（引数で渡された）PGが表示中かをチェックする
        '
        '
        '返り値: 0     :終了
        '        0以外 :エラー、またはキャンセル
        '
        '備考:1.キック先が表示中かをチェック
        '     2.表示中ならその画面を最前面に表示し、閉じるかキャンセルするかを確認
        '     
        '引数：PI_TargetPgId  :キックする先のPG-ID
        '　　　PI_TargetPgNm  :キックする先のPG名
        '      PI_SyoriNm        :処理名（確認メッセージ内で表示する）
        '********************************************************************************
        CheckHyojiPG = -255

        Dim wTargetPgWinHwnd As IntPtr
        Dim ret As DialogResult
        Try
            PO_ErrMsg = ""

            Do
                'キック先PGが表示中かをチェックする
                Select Case FK01_FncCheckHyojiPG(PI_TargetPgId, wTargetPgWinHwnd, PO_ErrMsg)
                    Case 0
                        '正常終了
                        Exit Do
                    Case 15
                        'キック先PGが表示中の場合、その画面を最前面に表示
                        If FK01_FncToTopGamen(wTargetPgWinHwnd, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                    Case Else
                        'その他のエラー
                        Exit Function
                End Select

                '表示中PGがある場合、どうするかを聞く
                ret = MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" _
                                      & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf _
                                      & PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", _
                                      C_GAMEN_NAME, MessageBoxButtons.OKCancel, _
                                      System.Windows.Forms.MessageBoxIcon.Warning)
                ' OK falls through to Loop and checks again, so the user can close the other
                ' screen and retry as many times as needed.
                If ret = System.Windows.Forms.DialogResult.Cancel Then
                    '起動をキャンセル
                    Exit Function
                End If
            Loop
            CheckHyojiPG = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Starts ExeFullPath with ExeCmdLine and blocks this worker thread until the process exits.
    ''' After a normal exit, IsKickOk and IsEntryOk are both False. If Process.Start throws,
    ''' IsKickOk stays False while IsEntryOk stays True. Errors are appended to m_BgKick.ErrMsg.
    ''' </summary>
    Private Sub bgwKick_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork
        Dim strErrMsg As String = ""
        Try
            '指示書PGを起動
            Dim exeCmdLine As String '"実行ファイル" に与えるコマンドラインの文字列
            exeCmdLine = m_BgKick.ExeCmdLine
            '起動
            Dim myProcess As Process = _
                System.Diagnostics.Process.Start(m_BgKick.ExeFullPath, exeCmdLine)
            ' This is set before waiting, so an exception during the wait leaves both IsKickOk and
            ' IsEntryOk True, and the AfterBgwKick handler then skips the clear step.
            m_BgKick.IsKickOk = True
            '終了するのを待つ
            myProcess.WaitForExit()
            myProcess.Dispose()
            m_BgKick.IsKickOk = False
            m_BgKick.IsEntryOk = False
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                If m_BgKick.ErrMsg <> "" Then
                    m_BgKick.ErrMsg += vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg += strErrMsg
            End If

        End Try
    End Sub
    Private Sub bgwKick_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged

    End Sub

    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        ' Back on the UI thread, this forwards to the AfterBgwKick handler through
        ' RaiseEvent_AfterBgwKick.
        RaiseEvent_AfterBgwKick()
    End Sub
    ''' <summary>
    ''' Calls FK01_FncClear_PGID only when the entry succeeded but the launch did not (IsEntryOk
    ''' True, IsKickOk False). After a normal process exit both flags are False, so nothing is
    ''' cleared. It always ends with SubAfterKousinBtn, completing the follow-up that AfterBgwKousin
    ''' put off.
    ''' </summary>
    Private Sub FRM_D65_001_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick
        Dim strErrMsg As String = ""
        Dim WaitKick As Boolean = False
        Dim taskType As bgKickType

        Try
            If m_BgKick.IsEntryOk AndAlso m_BgKick.IsKickOk = False Then
                '起動に失敗してない、かつ、キックに失敗したとき↓
                m_BgKick.IsKickOk = False
                m_BgKick.IsEntryOk = False
                FK01.FK01_FncClear_PGID(m_BgKick.TargetPgId, strErrMsg)

                If strErrMsg <> "" Then
                    If m_BgKick.ErrMsg <> "" Then
                        m_BgKick.ErrMsg += vbCrLf & vbCrLf
                    End If
                    m_BgKick.ErrMsg += strErrMsg
                    ' Cleared after being moved into m_BgKick.ErrMsg, so the Finally block does
                    ' not append the same text a second time.
                    strErrMsg = ""
                End If
            End If

            taskType = m_BgKick.TaskType

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                If m_BgKick.ErrMsg <> "" Then
                    m_BgKick.ErrMsg += vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg += strErrMsg
            End If

            '後処理
            If WaitKick = False Then
                SubAfterKousinBtn()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Final UI step after a save on either path. For Ok or Warikomi it resets the screen mode and
    ''' picks a focus target for the task type. The Finally re-enables the form, sets focus, shows
    ''' the messages, may reopen the slip selection and closes the form when m_bAutoUnload is set.
    ''' The Finally also runs after the early Exit Sub, so quick modes still reach Me.Close.
    ''' </summary>
    Private Sub SubAfterKousinBtn()
        'バックグラウンドプロセスによる更新の後処理
        Dim strErrMsg As String = ""
        Try

            Select Case m_BgKousin.Result
                Case bgKousinResult.Ok, bgKousinResult.Warikomi
                    Select Case m_BgKousin.TaskType
                        Case bgKousinType.DataInsert
                            '空のカレント行に単頭部の初期値を設定(モードの設定には無関係)
                            SubChangeMode(MyMode.Add_1)     '動作モードの設定

                            ' Only a fully Ok insert keeps DEN_YMD as the next default date and
                            ' clears m_Target.DATA_NO; on Warikomi both stay as they were.
                            If m_BgKousin.Result = bgKousinResult.Ok Then
                                '直前の伝票日付初期値
                                m_KjnDate.DefaultDenYmd = m_MacNew.DEN_YMD
                                m_Target.DATA_NO = 0
                            End If
                            ' When slip numbers are typed by hand (Nyuryoku), focus goes to the
                            ' number box. Otherwise an Ok save proposes the next number: saved
                            ' 1024 shows 1025. Modified is reset, so the proposal does not count
                            ' as a user edit.
                            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                                'フォーカスを伝票Ｎｏに移す
                                m_BgKousin.FocusCtl = txtDenNo
                            Else
                                If m_BgKousin.Result = bgKousinResult.Ok Then
                                    txtDenNo.Text = CStr(m_MacNew.DEN_NO + 1)
                                    txtDenNo.Modified = False
                                End If
                                'フォーカスを単頭日付に移す
                                m_BgKousin.FocusCtl = m_InitFocus

                            End If

                        Case bgKousinType.DataUpdate
                            ' Returns with no mode change or focus target, leaving the Finally to
                            ' close the form through m_bAutoUnload.
                            If m_Mode = MyMode.QuickEditWithAutoUnload Then
                                Exit Sub        '終了
                            Else
                                '空のカレント行に単頭部の初期値を設定(モードの設定には無関係)
                                SubChangeMode(MyMode.Edit_1)     '動作モードの設定
                                'フォーカスを伝票Ｎｏに移す
                                m_BgKousin.FocusCtl = txtDenNo
                            End If


                        Case bgKousinType.DataDelete
                            ' In QuickDeleteWithAutoUnload mode no mode or focus is set, and the
                            ' Finally closes the form.
                            If m_Mode <> MyMode.QuickDeleteWithAutoUnload Then
                                '空のカレント行に単頭部の初期値を設定(モードの設定には無関係)
                                SubChangeMode(MyMode.Delete_1)     '動作モードの設定
                                'フォーカスを伝票Ｎｏに移す
                                m_BgKousin.FocusCtl = txtDenNo
                            End If
                    End Select
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name

        Finally
            ' The form is shown and enabled before focus is set, because controls on a disabled
            ' form cannot take focus.
            FK01_FncToTopGamenEx(Me.Handle, "")
            Me.Show()
            'ボタンを使用可能とする
            Me.Enabled = True

            Try
                ' A grid cell (FocusRow not -1) takes precedence over a control. FocusCtl is reset
                ' so a later save does not reuse it. Focus errors are swallowed so they cannot
                ' stop the messages and closing below.
                If m_BgKousin.FocusRow <> -1 Then
                    Call HideEditor(False)      '入力コントロール非表示
                    DetailSpread.Focus()
                    Call ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)
                ElseIf m_BgKousin.FocusCtl IsNot Nothing Then
                    If m_BgKousin.FocusCtl.Enabled = True Then
                        m_BgKousin.FocusCtl.Focus()
                    End If
                End If
                m_BgKousin.FocusCtl = Nothing
            Catch ex As Exception

            End Try
            ' The save error is shown in its own box before any launch or cleanup errors.
            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

            ' Kick errors come first, then this method's own error after a blank line, in one
            ' message box.
            If strErrMsg = "" Then
                strErrMsg = m_BgKick.ErrMsg
            Else
                If m_BgKick.ErrMsg <> "" Then
                    strErrMsg = m_BgKick.ErrMsg & vbCrLf & vbCrLf & strErrMsg

                End If
            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

            ' Only a fully Ok result in Edit_1 or Delete_1 mode, as set by SubChangeMode above,
            ' goes on to the slip selection; Warikomi or Err leaves the user on the screen.
            If m_bAutoDenpyoBox Then
                If m_BgKousin.Result = bgKousinResult.Ok Then
                    '成功だた場合

                    '画面初期時に対象伝票選択を表示する場合は
                    '続けて対象伝票選択を表示する
                    If m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1 Then
                        'F4キーを押してヘルプを起動する
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(System.Windows.Forms.Keys.F4))
                    End If
                End If
            End If

            ' Closing comes last, so every message box has been shown first.
            If m_bAutoUnload Then
                Me.Close()
            End If

        End Try

    End Sub
#End Region
    ''' <summary>
    ''' Replaces txtEditorStr_Cd's auto-complete list with the HIN_CD values of the current company
    ''' whose SIYO_KBN is '1'. Returns 0 on success and 15 on Inv, leaving the old list untouched.
    ''' Any other result, or an exception, returns -255 with a message.
    ''' </summary>
    Private Function GetHinCd(ByRef PO_ErrMsg As String) As Integer
        GetHinCd = -255
        Dim ctlCls As Com01Def.Com01Err
        Dim strSqlStr As String
        Dim ds As DataSet = Nothing
        Try
            PO_ErrMsg = ""

            strSqlStr = ""
            ' Single quotes in the company code are doubled so that the value stays inside the SQL
            ' string literal.
            strSqlStr += "SELECT HIN_CD FROM M52_HIN WHERE SIYO_KBN ='1' AND KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "'"
            ds = New DataSet()
            ctlCls = FK01.gcnnMain.ExecuteAdapter(strSqlStr, ds, "")

            Select Case ctlCls
                Case Com01Def.Com01Err.Ok
                    '予測用商品コードの取得
                    txtEditorStr_Cd.AutoCompleteCustomSource.Clear()
                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        ' Each HIN_CD is added as text; a database null in a row would throw in
                        ' CStr and land in the Catch.
                        txtEditorStr_Cd.AutoCompleteCustomSource.Add(CStr(ds.Tables(0).Rows(i).Item("HIN_CD")).ToString)
                    Next

                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "予測用商品ｺｰﾄﾞの取得に失敗しました。"
                    Exit Function

            End Select
            GetHinCd = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name
        Finally
            ' The DataSet is disposed on every path, including the early returns for Inv and
            ' errors.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

    ''' <summary>
    ''' Adds four top-level items after FK01_SetTitleMenu, with three more under その他. Each top-level
    ''' ToolStripMenuItem and its direct drop-down items are wired to TitleMenuItem_Click. Calling
    ''' this twice would attach the handler twice.
    ''' </summary>
    Private Sub SetMyTitleMenu()
        Dim strErrMsg As String = ""
        Try
            FK01.FK01_SetTitleMenu(Me.titleMenu)

            Dim itmMaeDenpyo As New System.Windows.Forms.ToolStripMenuItem          '前伝票
            ' TitleMenuItem_Click matches on these exact Text values, including the accelerator
            ' suffix, so a changed label needs the matching Case changed too.
            itmMaeDenpyo.Text = "前伝票(&J)"
            titleMenu.Items.Add(itmMaeDenpyo)

            Dim itmUsiroDenpyo As New System.Windows.Forms.ToolStripMenuItem        '後伝票
            itmUsiroDenpyo.Text = "後伝票(&K)"
            titleMenu.Items.Add(itmUsiroDenpyo)

            Dim itmSonota As New System.Windows.Forms.ToolStripMenuItem             'その他
            itmSonota.Text = "その他(&O)"
            titleMenu.Items.Add(itmSonota)

            Dim itmFontSize_D As New System.Windows.Forms.ToolStripMenuItem           'フォントサイズ大
            itmFontSize_D.Text = "フォントサイズ大(&B)"
            itmSonota.DropDownItems.Add(itmFontSize_D)

            Dim itmFontSize_S As New System.Windows.Forms.ToolStripMenuItem           'フォントサイズ小
            itmFontSize_S.Text = "フォントサイズ小(&S)"
            itmSonota.DropDownItems.Add(itmFontSize_S)

            Dim itmHabaClr As New System.Windows.Forms.ToolStripMenuItem           '列幅クリア
            itmHabaClr.Text = "明細列幅クリア(&W)"
            itmSonota.DropDownItems.Add(itmHabaClr)

            Dim itmDispCopy As New System.Windows.Forms.ToolStripMenuItem           '表示内容コピー
            itmDispCopy.Text = "画面コピー(&C)"
            titleMenu.Items.Add(itmDispCopy)

            For i As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf titleMenu.Items(i) Is ToolStripMenuItem Then
                    'メニュー項目のクリックイベントを設定
                    AddHandler CType(titleMenu.Items(i), ToolStripMenuItem).Click, _
                              New EventHandler(AddressOf TitleMenuItem_Click)
                    Dim TIMenuItem As ToolStripMenuItem = CType(titleMenu.Items(i), ToolStripMenuItem)
                    For j As Integer = 0 To TIMenuItem.DropDownItems.Count - 1
                        AddHandler TIMenuItem.DropDownItems(j).Click, _
                              New EventHandler(AddressOf TitleMenuItem_Click)
                    Next j
                End If
            Next i

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Items with a Tag open the program named by the Tag through FK01_OpenPg, with a wait cursor
    ''' held through a fixed one-second pause. Items without a Tag are matched by Text; その他 itself
    ''' has no Case and does nothing.
    ''' </summary>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strErrMsg As String = ""
        Try
            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If item.Tag IsNot Nothing Then
                Me.Cursor = Cursors.WaitCursor
                FK01.FK01_OpenPg(CStr(item.Tag))
                Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else
                Select Case item.Text
                    Case "フォントサイズ大(&B)"
                        ' The font size changes by one point per click from the current
                        ' Me.Font.Size: 9 becomes 10 or 8.
                        ChangeFromSettei_FontSize(Me.Font.Size + 1)
                    Case "フォントサイズ小(&S)"
                        ChangeFromSettei_FontSize(Me.Font.Size - 1)
                    Case "明細列幅クリア(&W)"
                        SetspdWidthClear()
                    Case "前伝票(&J)"
                        ' MoveDenpyo gets 0 for the 前伝票 item and 1 for the 後伝票 item.
                        MoveDenpyo(0)
                    Case "後伝票(&K)"
                        MoveDenpyo(1)
                    Case "画面コピー(&C)"
                        DispCopy()
                End Select
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    Private Sub DispCopy()
        '＜説明＞ 画面コピー
        Dim strErrMsg As String = ""
        Try
            ' The whole form is passed to Com12.SaveFormToExcel; an error text it returns, or an
            ' exception, is shown in one message box.
            Com12.SaveFormToExcel(Me, strErrMsg)
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString _
                                 & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
