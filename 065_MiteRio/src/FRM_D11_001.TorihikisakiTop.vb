' Chains runs of a separate executable after the form's update step, one item per run. Each Douji
' method checks that the target screen is not open, registers an entry for its program id, and
' starts the executable on the bgwKick BackgroundWorker, which waits for the process to exit. On
' completion the AfterBgwKick handler either starts the next pending item or, when nothing more
' was started, calls SubAfterKousinBtn to set the screen mode, restore focus and show errors.
' m_BgKick carries the shared state between these calls: task type, per-list indices, done flags,
' the command line, the entry and kick flags, and accumulated error text. GetHinCd separately
' fills an autocomplete list with product codes.
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Starts the executable for the next entry of m_DoujiDeleteSirDataNo and returns True when a
    ''' worker was started. False means nothing was started: either the list is finished or a check
    ''' failed, and PO_ErrMsg then says why. Slot 0 of the array is never used, because the index
    ''' runs from 1 to Length-1. With Length 3, the first call moves the index 0→1 and kicks entry
    ''' 1, and the call made after that run moves 1→2 and kicks entry 2. The third call finds 2 &gt;
    ''' 1, runs no iteration and returns False.
    ''' </summary>
    Private Function DoujiDeleteSir(ByRef PO_ErrMsg As String) As Boolean
        Dim bRtn As Boolean

        Try
            Dim nRtn As Integer
            Dim strLockSysId As String
            Dim strLockPcNm As String
            bRtn = False
            strLockSysId = ""
            strLockPcNm = ""

            PO_ErrMsg = ""

            ' A non-positive index means a fresh chain. The kick state and the base command line
            ' (company, input person, terminal, terminal name, this window's handle, mode keyword)
            ' are built once here, and DoWork appends the data number for each item.
            If m_BgKick.DoujiDeleteSirIdx <= 0 Then
                With m_BgKick
                    .Initialize()
                    .TaskType = bgKickType.KickDeleteSir
                    .TargetPgId = C_SIRINP_PGID
                    .DoujiDeleteSirIdx = 0
                End With

                Com05_PathBuild(gstrExeDirNm, C_SIRINP_EXENAME, m_BgKick.ExeFullPath)
                m_BgKick.ExeCmdLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & CStr(CInt(Me.Handle)) & " " & "即時限定削除"
            End If

            ' The body runs at most once per call because every path ends in Exit Function or Exit
            ' Do. The condition only stops the chain once the last entry has been kicked.
            Do While m_BgKick.DoujiDeleteSirIdx <= m_DoujiDeleteSirDataNo.Length - 2
                m_BgKick.DoujiDeleteSirIdx += 1

                '================================================================================
                '== DoEvents
                Call FK01_FncToTopGamenEx(Me.Handle, "")
                ' Brings this form to the front so the prompt from CheckHyojiPG appears over it.
                Me.Show()
                '================================================================================

                nRtn = CheckHyojiPG(C_SIRINP_PGID, "仕入入力", "同時仕入削除処理", PO_ErrMsg)
                If nRtn <> 0 Then
                    ' 256 lies past the loop bound for any list shorter than 258 entries, so a
                    ' later call in this chain starts nothing and returns False.
                    m_BgKick.DoujiDeleteSirIdx = 256
                    Exit Function
                End If

                ' A positive result puts strLockPcNm into the message shown to the user. A
                ' negative result keeps whatever text the call itself wrote into PO_ErrMsg.
                nRtn = FK01_FncEntry_PGID(m_BgKick.TargetPgId, strLockSysId, strLockPcNm, PO_ErrMsg, False)
                If nRtn <> 0 Then
                    If nRtn > 0 Then
                        PO_ErrMsg = "他端末もしくは自端末で 『" & strLockPcNm & "』 が起動されているため、" & vbCrLf & _
                                    "この端末で 『仕入入力』 を起動することはできません。"
                    Else
                        'NOP
                    End If
                    ' In both cases the user is told to do the work later from the menu.
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & _
                                "同時仕入削除できませんので、後で[メニュー]→[仕入入力]で処理して下さい。"

                    m_BgKick.DoujiDeleteSirIdx = 256
                    Exit Function
                End If

                ' IsEntryOk tells AfterBgwKick that an entry was registered, so it can clear that
                ' entry if the worker never starts the process.
                m_BgKick.IsEntryOk = True
                ' This method returns right away; the chain continues in AfterBgwKick once the
                ' process exits.
                Me.bgwKick.RunWorkerAsync()

                bRtn = True
                Exit Do
            Loop

        Catch ex As Exception
            ' Frame 0 is the current method, so the message ends with this class and method name;
            ' the other catch blocks build their text the same way.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name

            m_BgKick.DoujiDeleteSirIdx = 256
        End Try

        Return bRtn

    End Function

    ''' <summary>
    ''' Runs the same one-item-per-call chain as DoujiDeleteSir, but over three lists chosen by
    ''' priority. The edit list comes first when edit permission exists and it is not done, then the
    ''' new list, then the relay list, both of which need add permission. A list is marked done when
    ''' its last item is kicked, so the next call, made from AfterBgwKick after that process exits,
    ''' falls through to the next list. Returns True only when a worker was started.
    ''' </summary>
    Private Function DoujiSir_AddEdtRelay(ByRef PO_ErrMsg As String) As Boolean
        Dim bRtn As Boolean

        Try

            Dim nRtn As Integer
            Dim strLockSysId As String
            Dim strLockPcNm As String
            bRtn = False
            strLockSysId = ""
            strLockPcNm = ""

            PO_ErrMsg = ""

            ' All three lists are done, so there is nothing to start; returning False lets
            ' AfterBgwKick end the chain.
            If m_BgKick.DoujiSir_Sumi = True _
            AndAlso m_BgKick.DoujiHtuSir_Sumi = True _
            AndAlso m_BgKick.DoujiEditSir_Sumi = True Then
                Exit Function

            ElseIf FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) = True _
               AndAlso m_BgKick.DoujiEditSir_Sumi = False Then

                If m_BgKick.DoujiEditSirIdx <= 0 Then
                    With m_BgKick
                        .Initialize()
                        .TaskType = bgKickType.KickSir_AddEdtRelay
                        .TargetPgId = C_SIRINP_PGID
                        .DoujiEditSirIdx = 0
                    End With

                    Com05_PathBuild(gstrExeDirNm, C_SIRINP_EXENAME, m_BgKick.ExeFullPath)
                    m_BgKick.ExeCmdLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & CStr(CInt(Me.Handle)) & " " & "即時限定修正"
                End If

                ' Edit indices run from 1 to Length-1, skipping slot 0 of m_DoujiSir_Edit.
                Do While m_BgKick.DoujiEditSirIdx <= m_DoujiSir_Edit.Length - 2
                    m_BgKick.DoujiEditSirIdx += 1

                    ' The flag is set before kicking so that the call made after this last run
                    ' moves on. With Length 3, index 1 is kicked with the flag still False; index
                    ' 2 equals Length-1, so the flag is set and then item 2 is kicked.
                    If m_BgKick.DoujiEditSirIdx = m_DoujiSir_Edit.Length - 1 Then
                        m_BgKick.DoujiEditSir_Sumi = True
                    End If

                    '================================================================================
                    '== DoEvents
                    Call FK01_FncToTopGamenEx(Me.Handle, "")
                    Me.Show()
                    '================================================================================

                    nRtn = CheckHyojiPG(C_SIRINP_PGID, "仕入入力", "同時仕入修正処理", PO_ErrMsg)

                    If nRtn <> 0 Then
                        m_BgKick.DoujiEditSirIdx = 256
                        Exit Function
                    End If

                    nRtn = FK01_FncEntry_PGID(m_BgKick.TargetPgId, strLockSysId, strLockPcNm, PO_ErrMsg, False)
                    If nRtn <> 0 Then
                        If nRtn > 0 Then
                            PO_ErrMsg = "他端末もしくは自端末で 『" & strLockPcNm & "』 が起動されているため、" & vbCrLf & _
                                        "この端末で 『仕入入力』 を起動することはできません。"
                        Else
                            'NOP
                        End If
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & _
                                    "同時仕入修正できませんので、後で[メニュー]→[仕入入力]で処理して下さい。"

                        m_BgKick.DoujiEditSirIdx = 256
                        Exit Function
                    End If

                    m_BgKick.IsEntryOk = True
                    Me.bgwKick.RunWorkerAsync()

                    bRtn = True
                    Exit Do
                Loop

            ElseIf FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) = True _
               AndAlso m_BgKick.DoujiSir_Sumi = False Then

                If m_BgKick.DoujiSirIdx <= 0 Then
                    With m_BgKick
                        .Initialize()
                        .TaskType = bgKickType.KickSir_AddEdtRelay
                        .TargetPgId = C_SIRINP_PGID
                        .DoujiSirIdx = 0
                    End With

                    Com05_PathBuild(gstrExeDirNm, C_SIRINP_EXENAME, m_BgKick.ExeFullPath)
                    ' New and relay runs also pass m_UriNew.DATA_NO, and DoWork then appends the
                    ' current item's SIRSK_CD.
                    m_BgKick.ExeCmdLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & CStr(CInt(Me.Handle)) & " " & "売上同時仕入" & " " & CStr(m_UriNew.DATA_NO)
                End If

                Do While m_BgKick.DoujiSirIdx <= m_DoujiSir_New.Length - 2
                    m_BgKick.DoujiSirIdx += 1

                    If m_BgKick.DoujiSirIdx = m_DoujiSir_New.Length - 1 Then
                        m_BgKick.DoujiSir_Sumi = True
                    End If

                    '================================================================================
                    '== DoEvents
                    Call FK01_FncToTopGamenEx(Me.Handle, "")
                    Me.Show()
                    '================================================================================

                    nRtn = CheckHyojiPG(C_SIRINP_PGID, "仕入入力", "同時仕入処理", PO_ErrMsg)

                    If nRtn <> 0 Then
                        m_BgKick.DoujiSirIdx = 256
                        Exit Function
                    End If

                    nRtn = FK01_FncEntry_PGID(m_BgKick.TargetPgId, strLockSysId, strLockPcNm, PO_ErrMsg, False)
                    If nRtn <> 0 Then
                        If nRtn > 0 Then
                            PO_ErrMsg = "他端末もしくは自端末で 『" & strLockPcNm & "』 が起動されているため、" & vbCrLf & _
                                        "この端末で 『仕入入力』 を起動することはできません。"
                        Else
                            'NOP
                        End If
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & _
                                    "同時仕入できませんので、後で[メニュー]→[仕入入力]で処理して下さい。"

                        m_BgKick.DoujiSirIdx = 256
                        Exit Function
                    End If

                    m_BgKick.IsEntryOk = True
                    Me.bgwKick.RunWorkerAsync()

                    bRtn = True
                    Exit Do
                Loop

            ElseIf FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) = True _
               AndAlso m_BgKick.DoujiHtuSir_Sumi = False Then

                ' Sirsk is indexed from 0, unlike the arrays, so this index starts at -1 and runs
                ' 0 to Count-1. A value of 0 already means item 0 was kicked, hence the test is <
                ' 0 rather than <= 0.
                If m_BgKick.DoujiHtuSirIdx < 0 Then
                    With m_BgKick
                        .Initialize()
                        .TaskType = bgKickType.KickSir_AddEdtRelay
                        .TargetPgId = C_SIRINP_PGID
                        .DoujiHtuSirIdx = -1
                    End With

                    Com05_PathBuild(gstrExeDirNm, C_SIRINP_EXENAME, m_BgKick.ExeFullPath)
                    m_BgKick.ExeCmdLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & CStr(CInt(Me.Handle)) & " " & "売上同時発注リレー仕入" & " " & CStr(m_UriNew.DATA_NO)
                End If

                ' With Count 2, the first call moves -1→0 and kicks Sirsk(0). The next call moves
                ' 0→1, which equals Count-1, so it sets DoujiHtuSir_Sumi and kicks Sirsk(1).
                Do While m_BgKick.DoujiHtuSirIdx <= m_DoujiSir_New_HtuRelay.Sirsk.Count - 2
                    m_BgKick.DoujiHtuSirIdx += 1

                    If m_BgKick.DoujiHtuSirIdx = m_DoujiSir_New_HtuRelay.Sirsk.Count - 1 Then
                        m_BgKick.DoujiHtuSir_Sumi = True
                    End If

                    '================================================================================
                    '== DoEvents
                    Call FK01_FncToTopGamenEx(Me.Handle, "")
                    Me.Show()
                    '================================================================================

                    nRtn = CheckHyojiPG(C_SIRINP_PGID, "仕入入力", "同時仕入処理", PO_ErrMsg)

                    If nRtn <> 0 Then
                        ' Count+1 lies past the loop bound of Count-2 for any list size, which
                        ' ends this list's chain.
                        m_BgKick.DoujiHtuSirIdx = m_DoujiSir_New_HtuRelay.Sirsk.Count + 1
                        Exit Function
                    End If

                    nRtn = FK01_FncEntry_PGID(m_BgKick.TargetPgId, strLockSysId, strLockPcNm, PO_ErrMsg, False)
                    If nRtn <> 0 Then
                        If nRtn > 0 Then
                            PO_ErrMsg = "他端末もしくは自端末で 『" & strLockPcNm & "』 が起動されているため、" & vbCrLf & _
                                        "この端末で 『仕入入力』 を起動することはできません。"
                        Else
                            'NOP
                        End If
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & _
                                    "同時仕入できませんので、後で[メニュー]→[仕入入力]で処理して下さい。"

                        m_BgKick.DoujiHtuSirIdx = m_DoujiSir_New_HtuRelay.Sirsk.Count + 1
                        Exit Function
                    End If

                    m_BgKick.IsEntryOk = True
                    Me.bgwKick.RunWorkerAsync()

                    bRtn = True
                    Exit Do
                Loop

            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name

            m_BgKick.DoujiSirIdx = 256
        End Try

        Return bRtn
    End Function

    ''' <summary>
    ''' Returns 0 when FK01_FncCheckHyojiPG reports 0, and -255 otherwise. A result of 15 means the
    ''' screen is open: its window is brought to the front and the user is asked to close it. OK
    ''' re-checks, and Cancel ends with -255. Any other code, or a failed bring-to-front, also ends
    ''' with -255 without asking.
    ''' </summary>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String _
                                , ByVal PI_TargetPgNm As String _
                                , ByVal PI_SyoriNm As String _
                                , ByRef PO_ErrMsg As String) As Integer
        Dim nReturn As Integer
        Dim ProcessHandle As IntPtr

        Dim nRtnErr As Integer
        nReturn = -255

        Try
            PO_ErrMsg = ""

            Do
                nRtnErr = FK01_FncCheckHyojiPG(PI_TargetPgId, ProcessHandle, PO_ErrMsg)
                If nRtnErr = 0 Then
                    nReturn = 0
                    Exit Do
                End If
                If nRtnErr = 15 Then
                    If FK01_FncToTopGamen(ProcessHandle, PO_ErrMsg) < 0 Then
                        Exit Do
                    End If

                Else
                    Exit Do
                End If
            Loop While MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & _
                                PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください" _
                            , C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) <> Windows.Forms.DialogResult.Cancel

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        End Try

        Return nReturn
    End Function

    ''' <summary>
    ''' Runs on the worker thread: it appends the per-item arguments to the base command line,
    ''' starts the executable and blocks until it exits. IsKickOk is True only while the process
    ''' runs, and a normal exit clears both flags. AfterBgwKick therefore clears the entry only when
    ''' the worker failed before IsKickOk was set.
    ''' </summary>
    Private Sub bgwKick_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork
        Dim strErrMsg As String = ""

        Try
            ' A local copy keeps the per-item arguments from accumulating in ExeCmdLine across
            ' runs.
            Dim cmdLine As String = m_BgKick.ExeCmdLine

            Select Case m_BgKick.TaskType
                Case bgKickType.KickNhn
                    'NOP

                Case bgKickType.KickDeleteSir
                    cmdLine = cmdLine & " " & m_DoujiDeleteSirDataNo(m_BgKick.DoujiDeleteSirIdx)

                Case bgKickType.KickSir_AddEdtRelay
                    ' -255 marks an index as not in use. Which list is current therefore depends
                    ' on the other lists' indices holding -255: relay is checked first, then new,
                    ' and edit is the fallback.
                    If m_BgKick.DoujiHtuSirIdx <> -255 Then
                        With m_DoujiSir_New_HtuRelay.Sirsk(m_BgKick.DoujiHtuSirIdx)
                            cmdLine = cmdLine & " " & .SIRSK_CD
                            ' Relay runs add SIRSK_CD and then every HDATA_NO of that item's
                            ' HtuLst, so an item with two HtuLst entries adds three arguments.
                            For idx As Integer = 0 To .HtuLst.Count - 1
                                cmdLine = cmdLine & " " & .HtuLst(idx).HDATA_NO
                            Next

                        End With
                    Else
                        If m_BgKick.DoujiSirIdx <> -255 Then
                            cmdLine = cmdLine & " " & m_DoujiSir_New(m_BgKick.DoujiSirIdx).SIRSK_CD
                        Else
                            cmdLine = cmdLine & " " & m_DoujiSir_Edit(m_BgKick.DoujiEditSirIdx).SIR_DATA_NO
                        End If
                    End If
            End Select

            Dim hProc As System.Diagnostics.Process = System.Diagnostics.Process.Start(m_BgKick.ExeFullPath, cmdLine)
            m_BgKick.IsKickOk = True
            ' The worker stays busy until the executable closes, so RunWorkerCompleted, and with
            ' it the next item, only follows after that.
            hProc.WaitForExit()
            hProc.Dispose()
            m_BgKick.IsKickOk = False
            m_BgKick.IsEntryOk = False
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        Finally
            ' Errors are appended to m_BgKick.ErrMsg with a blank line between them, so messages
            ' from several runs of the chain are shown together by SubAfterKousinBtn.
            If strErrMsg <> "" Then
                If m_BgKick.ErrMsg <> "" Then
                    m_BgKick.ErrMsg += vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg += strErrMsg
            End If
        End Try
    End Sub

    Private Sub bgwKick_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged

    End Sub

    ''' <summary>
    ''' RunWorkerCompleted is raised on the thread that called RunWorkerAsync, so the AfterBgwKick
    ''' handler can show dialogs and use controls.
    ''' </summary>
    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        RaiseEvent_AfterBgwKick()
    End Sub

    ''' <summary>
    ''' Decides what follows each completed run. If another item is kicked, bKickOk is True and the
    ''' sub leaves the form as it is; otherwise Finally calls SubAfterKousinBtn to finish the
    ''' update. Finally also adds any error text to m_BgKick.ErrMsg.
    ''' </summary>
    Private Sub FRM_D11_001_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick
        Dim strErrMsg As String = ""
        Dim bKickOk As Boolean = False

        Try
            ' An entry was registered but the process never started, so the entry is cleared. For
            ' the Douji tasks the chain stops here; Exit Sub still passes through Finally, which
            ' records the error and calls SubAfterKousinBtn.
            If m_BgKick.IsEntryOk = True AndAlso m_BgKick.IsKickOk = False Then
                m_BgKick.IsKickOk = False
                m_BgKick.IsEntryOk = False
                Call FK01_FncClear_PGID(m_BgKick.TargetPgId, strErrMsg)
                If m_BgKick.TaskType = bgKickType.KickSir_AddEdtRelay _
                OrElse m_BgKick.TaskType = bgKickType.KickDeleteSir Then
                    Exit Sub
                Else
                    ' For other task types the clear error is recorded now and then emptied, so
                    ' the prompts below still run.
                    If strErrMsg <> "" Then
                        If m_BgKick.ErrMsg <> "" Then
                            m_BgKick.ErrMsg += vbCrLf & vbCrLf
                        End If
                        m_BgKick.ErrMsg += strErrMsg
                        strErrMsg = ""
                    End If
                End If
            End If

            Select Case m_BgKick.TaskType
                Case bgKickType.KickNhn
                    ' Slot 0 is unused, so Length > 1 means at least one item, and the count shown
                    ' is Length-1.
                    If m_DoujiDeleteSirDataNo.Length > 1 Then
                        If MessageBox.Show("削除した売上伝票には" & CStr(m_DoujiDeleteSirDataNo.Length - 1) & "件の同時仕入伝票が存在します。" & vbCrLf & _
                                            "同時仕入伝票の削除も行いますか？" _
                                            , C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                            bKickOk = DoujiDeleteSir(strErrMsg)
                            If bKickOk = True Then
                                Exit Sub
                            End If
                        End If
                        ' When the user declines or no worker starts, control goes straight to the
                        ' end and SubAfterKousinBtn runs from Finally. The edit/new/relay prompt
                        ' is not offered in this case.
                        GoTo CHECK_END

                    Else
                        Dim strMesgEdit As String = ""
                        Dim strMesgNew As String = ""
                        Dim strMesgRelay As String = ""
                        Call Make_DoujiSirMeg(strMesgEdit, strMesgNew, strMesgRelay)

                        If strMesgEdit = "" AndAlso strMesgNew = "" AndAlso strMesgRelay = "" Then
                            GoTo CHECK_END
                        End If

                        Dim strMessage As String = ""
                        ' The prompt lists the relay, new and edit texts in that order, one per
                        ' line, although DoujiSir_AddEdtRelay processes edit first.
                        If strMesgRelay <> "" Then
                            strMessage = strMessage & strMesgRelay
                        End If

                        If strMesgNew <> "" Then
                            strMessage = strMessage & If(strMessage <> "", vbCrLf, "")
                            strMessage = strMessage & strMesgNew
                        End If

                        If strMesgEdit <> "" Then
                            strMessage = strMessage & If(strMessage <> "", vbCrLf, "")
                            strMessage = strMessage & strMesgEdit
                        End If
                        strMessage = strMessage & vbCrLf & "を行いますか？"

                        If MessageBox.Show(strMessage _
                                          , C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            bKickOk = DoujiSir_AddEdtRelay(strErrMsg)
                            If bKickOk = True Then
                                Exit Sub
                            End If
                        End If
                    End If

                ' A True result means the next delete item was started, so the screen reset waits
                ' for that run's completion.
                Case bgKickType.KickDeleteSir
                    bKickOk = DoujiDeleteSir(strErrMsg)
                    If bKickOk = True Then
                        Exit Sub
                    End If

                Case bgKickType.KickSir_AddEdtRelay
                    ' No Exit Sub is needed here, because Finally only calls SubAfterKousinBtn
                    ' when bKickOk is False.
                    bKickOk = DoujiSir_AddEdtRelay(strErrMsg)

            End Select

CHECK_END:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                If m_BgKick.ErrMsg <> "" Then
                    m_BgKick.ErrMsg += vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg += strErrMsg
            End If

            ' bKickOk False means no further process is running, so the screen can be restored
            ' now.
            If bKickOk = False Then
                Call SubAfterKousinBtn()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Finishes the update after any chained runs. It sets the next screen mode and focus target;
    ''' then Finally restores the form, moves focus and shows the update errors and the accumulated
    ''' kick errors. Only Ok and Cancel results reach the mode change, and other results go straight
    ''' to the Finally steps.
    ''' </summary>
    Private Sub SubAfterKousinBtn()
        Dim strErrMsg As String = ""

        Try
            Select Case m_BgKousin.Result
                Case bgKousinResult.Ok, bgKousinResult.Cancel
                    'NOP
                Case Else
                    GoTo CHECK_END
            End Select

            ' In copy-add mode, a successful insert offers to open the copy source in Delete_2
            ' mode. Choosing Yes skips the normal mode change below.
            If m_BgKousin.TaskType = bgKousinType.DataInsert _
            AndAlso m_bCopyAddExMode = True Then
                If m_BgKousin.Result = bgKousinResult.Ok Then
                    If MessageBox.Show("複写元の伝票を削除しますか？" & vbCrLf & vbCrLf & _
                                        "（｢はい｣を押した場合は、複写元の伝票を削除モードで自動表示" & vbCrLf & _
                                        "　しますので、そこで[更新]ボタンを押せば削除されます。）" _
                                       , C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

                        Call SubModeQuickEdit_2(g_CopySetting.Old_DATA_NO, MyMode.Delete_2)
                        GoTo CHECK_END
                    End If
                End If
            End If

            Select Case m_BgKousin.TaskType
                Case bgKousinType.DataInsert
                    Call SubChangeMode(MyMode.Add_1)

                    ' After a successful insert, the slip date is kept as the default for the next
                    ' entry and m_Target.DATA_NO is reset to 0.
                    If m_BgKousin.Result = bgKousinResult.Ok Then
                        m_KjnDate.DefaultDenYmd = m_UriNew.DEN_YMD
                        m_Target.DATA_NO = 0
                    End If

                    ' When SAIBANHOU is not Nyuryoku, txtDenNo is prefilled with the saved DEN_NO
                    ' plus one (saved 1005 shows 1006) and marked unmodified. Focus then goes to
                    ' txtJyuNo when gkinoURI_USE_JYUNO is set and txtJyuNo has TabStop, otherwise
                    ' to txtTokskCd. With Nyuryoku, focus goes to txtDenNo.
                    If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                        If m_BgKousin.Result = bgKousinResult.Ok Then
                            txtDenNo.Text = CStr(m_UriNew.DEN_NO + 1)
                            txtDenNo.Modified = False
                        End If
                        If gkinoURI_USE_JYUNO = True AndAlso txtJyuNo.TabStop = True Then
                            m_BgKousin.FocusCtl = txtJyuNo
                        Else
                            m_BgKousin.FocusCtl = txtTokskCd
                        End If
                    Else
                        m_BgKousin.FocusCtl = txtDenNo
                    End If

                ' Both update kinds return to Edit_1 and both delete kinds to Delete_1, with focus
                ' on txtDenNo.
                Case bgKousinType.DataUpdate
                    GoTo CHANGE_EDIT_1
                Case bgKousinType.DataUpdate_IkkatuZei
                    GoTo CHANGE_EDIT_1

                Case bgKousinType.DataDelete
                    GoTo CHANGE_DELETE_1
                Case bgKousinType.DataDelete_IkkatuZei
                    GoTo CHANGE_DELETE_1
                Case Else
                    GoTo CHECK_END
            End Select

            GoTo CHECK_END

CHANGE_EDIT_1:
            Call SubChangeMode(MyMode.Edit_1)
            m_BgKousin.FocusCtl = txtDenNo
            GoTo CHECK_END

CHANGE_DELETE_1:
            Call SubChangeMode(MyMode.Delete_1)
            m_BgKousin.FocusCtl = txtDenNo
            GoTo CHECK_END

CHECK_END:
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        Finally

            ' Runs on every path, including errors: the form is brought to the front and
            ' re-enabled before focus is restored.
            Call FK01_FncToTopGamenEx(Me.Handle, "")
            Me.Show()
            Me.Enabled = True

            Try
                ' FocusRow -1 means there is no grid cell to return to. Otherwise the editor is
                ' closed, the grid focused, and the editor reopened at the saved row and column.
                ' Focus errors are ignored so that the messages below still appear.
                If m_BgKousin.FocusRow <> -1 Then
                    Call HideEditor(False)
                    spd1.Focus()

                    Call ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)
                Else
                    If (m_BgKousin.FocusCtl Is Nothing) = False _
                    AndAlso m_BgKousin.FocusCtl.Enabled Then
                        m_BgKousin.FocusCtl.Focus()
                    End If
                End If
                ' Cleared so a later update does not reuse an old control.
                m_BgKousin.FocusCtl = Nothing
            Catch ex As Exception
                'NOP
            End Try

            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

            ' Kick errors come first, then this method's own error, with a blank line between
            ' them.
            If strErrMsg = "" Then
                strErrMsg = m_BgKick.ErrMsg
            ElseIf m_BgKick.ErrMsg <> "" Then
                strErrMsg = m_BgKick.ErrMsg & vbCrLf & vbCrLf & strErrMsg
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' With m_bAutoDenpyoBox set, an Ok result that left the screen in Edit_1 or Delete_1
            ' simulates an F4 press through txtDenNo_KeyDown.
            If m_bAutoDenpyoBox = True _
            AndAlso m_BgKousin.Result = bgKousinResult.Ok Then
                If m_Mode = MyMode.Edit_1 _
                OrElse m_Mode = MyMode.Delete_1 Then
                    Call txtDenNo_KeyDown(txtDenNo, New Windows.Forms.KeyEventArgs(Keys.F4))
                End If
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Loads every HIN_CD of M52_HIN with SIYO_KBN '1' for the current company into the
    ''' autocomplete list of txtEditorStr_Cd. Returns 0 on success, 15 when ExecuteAdapter returns
    ''' Inv, and -255 on any other result or on an exception. PO_ErrMsg is set in every failure case
    ''' except Inv.
    ''' </summary>
    Private Function GetHinCd(ByRef PO_ErrMsg As String) As Integer
        Dim clsErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim nReturn As Integer = -255
        Dim dstNyk As DataSet = Nothing


        Try
            PO_ErrMsg = ""

            strSQL = ""
            ' Each single quote in the company code is doubled, so a code holding one quote is
            ' sent with two and the value stays inside the SQL literal.
            strSQL = strSQL & "SELECT HIN_CD FROM M52_HIN WHERE SIYO_KBN ='1' AND KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'"


            dstNyk = New DataSet()
            clsErr = gcnnMain.ExecuteAdapter(strSQL, dstNyk, "")

            ' The list is cleared and refilled only on Ok; after Inv or a failed query the
            ' previous candidates remain.
            Select Case clsErr
                Case Com01Def.Com01Err.Ok


                    'まず候補の内容をすべてクリア
                    Me.txtEditorStr_Cd.AutoCompleteCustomSource.Clear()
                    For i As Integer = 0 To dstNyk.Tables(0).Rows.Count - 1

                        Me.txtEditorStr_Cd.AutoCompleteCustomSource.Add(CType(dstNyk.Tables(0).Rows(i)("HIN_CD"), String).ToString)

                    Next i


                ' Inv returns 15 with PO_ErrMsg left empty.
                Case Com01Def.Com01Err.Inv

                    nReturn = 15
                    ' The early Return still runs Finally, so the DataSet is disposed on every
                    ' path.
                    Return nReturn

                Case Else

                    PO_ErrMsg = "予測用商品ｺｰﾄﾞの取得に失敗しました。"
                    Return nReturn
            End Select

            nReturn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name

        Finally
            Try
                If (dstNyk Is Nothing) = False Then
                    dstNyk.Dispose()
                    dstNyk = Nothing
                End If
            Catch ex As Exception
                'NOP
            End Try
        End Try

        Return nReturn
    End Function

End Class
