' Saves a purchase slip on a background worker, then on the UI thread reports the outcome, can
' launch the receiving-label program as a separate process, and puts the form back into a usable
' mode. bgwKousin_DoWork chooses the insert, update or delete call from m_BgKousin.TaskType,
' records the outcome in m_BgKousin.Result, and may upload or invalidate the web document. Its
' completion raises AfterBgwKousin. That handler either calls SubAfterKousinBtn directly or,
' through Sokuden_NyukaLabel, starts bgwKick, whose own completion handler then calls
' SubAfterKousinBtn. State passes between these steps only through m_BgKousin, m_BgKick and
' m_bAutoUnload. GetHinCd separately fills the product-code autocomplete list.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Math
Imports FarPoint.Win.Spread

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    'この画面の画面名称、入荷ラベルを起動するのに必要なPGID、実行ファイル名を定義する定数

    '上記以外で使う変数

    '表示対象（初期表示時の対象）

    '各ボタン押下なし終了指定フラグ

    '業務クラス

    '業務用伝票情報

    '採番データ

    '単独時即時ラベル発行フラグ

    'BGW更新用情報
    'BGW起動用情報

    'ファイル名(Web伝票)


#Region "BGW更新処理"
    ''' <summary>
    ''' Each branch makes one database call and maps its return code onto m_BgKousin.Result. The
    ''' result -100 and NoMyRec both become Warikomi. For insert and update, any other non-Ok code
    ''' becomes Err. ErrMsg and SaiWrnMsg are passed by reference so the messages survive until the
    ''' UI-thread handler shows them.
    ''' </summary>
    Private Sub bgwKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork

        Dim RET As Integer

        With m_BgKousin

            Select Case .TaskType

                Case bgKousinType.DataInsert

                    ' Only the insert call also fills SaiWrnMsg. AfterBgwKousin shows that warning
                    ' even when the save succeeded.
                    RET = m_clsSir.InsertOneDenpyo(m_SirNew, .MntYmd, True, .ErrMsg, .SaiWrnMsg, True)

                    If RET = -100 OrElse RET = Com01Def.Com01Err.NoMyRec Then
                        .Result = bgKousinResult.Warikomi
                    ElseIf RET <> Com01Def.Com01Err.Ok Then
                        .Result = bgKousinResult.Err
                    Else
                        .Result = bgKousinResult.Ok
                    End If

                ' The call is the same as a plain insert. This case also sets m_bAutoUnload on Ok
                ' and on Warikomi, so the form closes once post-processing finishes. On Warikomi
                ' it appends guidance telling the user to enter the purchase by supplier code from
                ' the menu later.
                Case bgKousinType.DataInsert_DoujiSir

                    RET = m_clsSir.InsertOneDenpyo(m_SirNew, .MntYmd, True, .ErrMsg, .SaiWrnMsg, True)

                    If RET = -100 OrElse RET = Com01Def.Com01Err.NoMyRec Then
                        .Result = bgKousinResult.Warikomi
                        'コピー新規モードを抜ける
                        m_bAutoUnload = True
                        .ErrMsg &= vbCrLf & vbCrLf & "この仕入先に対する仕入入力を行うには、" & vbCrLf _
                                 & "売上入力画面の終了後に、メニューから仕入入力を開き、" & vbCrLf _
                                 & "仕入入力の新規登録で、仕入先コードを入力して下さい。"
                    ElseIf RET <> Com01Def.Com01Err.Ok Then
                        .Result = bgKousinResult.Err
                    Else
                        .Result = bgKousinResult.Ok
                        'コピー新規モードを抜ける
                        m_bAutoUnload = True
                    End If

                ' Mirrors the DoujiSir case, but the appended guidance refers to the order number
                ' instead of the supplier code. On Ok or Warikomi the form is also set to close.
                Case bgKousinType.DataInsert_DoujiHtuSir

                    RET = m_clsSir.InsertOneDenpyo(m_SirNew, .MntYmd, True, .ErrMsg, .SaiWrnMsg, True)

                    If RET = -100 OrElse RET = Com01Def.Com01Err.NoMyRec Then
                        .Result = bgKousinResult.Warikomi
                        'コピー新規モードを抜ける
                        m_bAutoUnload = True
                        .ErrMsg &= vbCrLf & vbCrLf & "この発注Noに対する仕入入力を行うには、" & vbCrLf _
                                    & "売上入力画面の終了後に、メニューから仕入入力を開き、" & vbCrLf _
                                    & "仕入入力の新規登録で、発注Noを入力して下さい。"
                    ElseIf RET <> Com01Def.Com01Err.Ok Then
                        .Result = bgKousinResult.Err
                    Else
                        .Result = bgKousinResult.Ok
                        'コピー新規モードを抜ける
                        m_bAutoUnload = True
                    End If

                ' In QuickEditWithAutoUnload mode, both Ok and Warikomi schedule the form to
                ' close. Err leaves it open so the user still sees the slip.
                Case bgKousinType.DataUpdate

                    RET = m_clsSir.UpdateOneDenpyo(m_SirNew, .MntYmd, True, .ErrMsg, True)

                    If RET = -100 OrElse RET = Com01Def.Com01Err.NoMyRec Then
                        .Result = bgKousinResult.Warikomi
                        If m_Mode = MyMode.QuickEditWithAutoUnload Then
                            '簡単修正モードだった場合、コレで終了（画面が閉じる）
                            m_bAutoUnload = True
                        End If

                    ElseIf RET <> Com01Def.Com01Err.Ok Then
                        .Result = bgKousinResult.Err
                    Else
                        .Result = bgKousinResult.Ok
                        If m_Mode = MyMode.QuickEditWithAutoUnload Then
                            '簡単修正モードだった場合、コレで終了（画面が閉じる）
                            m_bAutoUnload = True
                        End If
                    End If

                ' Same result mapping as DataUpdate, but it goes through the lump-sum-tax update
                ' call.
                Case bgKousinType.DataUpdate_IkkatuZei
                    RET = m_clsSir.UpdateOneDenpyo_IkkatuZei(m_SirNew, .MntYmd, True, .ErrMsg, True)

                    If RET = -100 OrElse RET = Com01Def.Com01Err.NoMyRec Then
                        .Result = bgKousinResult.Warikomi
                        If m_Mode = MyMode.QuickEditWithAutoUnload Then
                            '簡単修正モードだった場合、コレで終了（画面が閉じる）
                            m_bAutoUnload = True
                        End If

                    ElseIf RET <> Com01Def.Com01Err.Ok Then
                        .Result = bgKousinResult.Err
                    Else
                        .Result = bgKousinResult.Ok
                        If m_Mode = MyMode.QuickEditWithAutoUnload Then
                            '簡単修正モードだった場合、コレで終了（画面が閉じる）
                            m_bAutoUnload = True
                        End If
                    End If

                ' Delete works from m_SirOld, the slip as loaded, not from the edited copy. Only a
                ' negative code counts as Err here, so a positive code other than NoMyRec is
                ' treated as Ok.
                Case bgKousinType.DataDelete

                    RET = m_clsSir.DeleteOneDenpyo(m_SirOld, .MntYmd, True, .ErrMsg, True)

                    If RET = -100 OrElse RET = Com01Def.Com01Err.NoMyRec Then
                        .Result = bgKousinResult.Warikomi
                        If m_Mode = MyMode.QuickDeleteWithAutoUnload Then
                            '簡単削除モードだった場合、コレで終了（画面が閉じる）
                            m_bAutoUnload = True
                        End If

                    ElseIf RET < 0 Then
                        .Result = bgKousinResult.Err
                    Else
                        .Result = bgKousinResult.Ok
                        If m_Mode = MyMode.QuickDeleteWithAutoUnload Then
                            '簡単削除モードだった場合、コレで終了（画面が閉じる）
                            m_bAutoUnload = True
                        End If
                    End If

                ' Same mapping as DataDelete, using the lump-sum-tax delete call. In
                ' QuickDeleteWithAutoUnload mode it closes the form on Ok or Warikomi.
                Case bgKousinType.DataDelete_IkkatuZei
                    RET = m_clsSir.DeleteOneDenpyo_IkkatuZei(m_SirOld, .MntYmd, True, .ErrMsg, True)

                    If RET = -100 OrElse RET = Com01Def.Com01Err.NoMyRec Then
                        .Result = bgKousinResult.Warikomi
                        If m_Mode = MyMode.QuickDeleteWithAutoUnload Then
                            '簡単削除モードだった場合、コレで終了（画面が閉じる）
                            m_bAutoUnload = True
                        End If

                    ElseIf RET < 0 Then
                        .Result = bgKousinResult.Err
                    Else
                        .Result = bgKousinResult.Ok
                        If m_Mode = MyMode.QuickDeleteWithAutoUnload Then
                            '簡単削除モードだった場合、コレで終了（画面が閉じる）
                            m_bAutoUnload = True
                        End If
                    End If

            End Select
        End With

        'Web伝票アップロード
        If Fk01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
            ' Web document handling runs only after a fully Ok save. A Warikomi or Err result
            ' touches nothing. DataInfo is built from m_SirNew and m_Sirsk for every task type.
            If m_BgKousin.Result = bgKousinResult.Ok Then

                Dim P_RET As Integer = 0
                Dim DataInfo As New gtypWRUploadData()
                DataInfo.initialize()
                DataInfo.TKbn = "in"
                DataInfo.DataNo = m_SirNew.DATA_NO
                DataInfo.DenNo = m_SirNew.DEN_NO
                DataInfo.DenYmd = m_SirNew.DEN_YMD
                DataInfo.TorihikiskCd = m_SirNew.SIRSK_CD
                DataInfo.TorihikiskNm1 = m_Sirsk.NM1
                DataInfo.TorihikiskNm2 = m_Sirsk.NM2
                DataInfo.FilePath = lblFilePath.Text.Trim()
                DataInfo.PgId = m_PgTableInfo.PG_ID
                DataInfo.PgNm = m_PgTableInfo.PG_NM
                DataInfo.Inpman = Fk01.gstrInpMan

                ' P_RET starts at 0. It changes only if SubWRUpdateDencho is called, and then it
                ' picks the message below.
                Select Case m_BgKousin.TaskType
                    Case bgKousinType.DataInsert, bgKousinType.DataInsert_DoujiSir, bgKousinType.DataInsert_DoujiHtuSir
                        If chkDenchoUpload.Checked = True Then
                            With m_SirNew
                                '伝票合計金額 
                                For i As Integer = 0 To .Bd.Count - 1
                                    If .Bd(i).KousinSiji <> CLS_D31_Sir.enmKouSiji.Del AndAlso .Bd(i).DelChk = False Then
                                        DataInfo.GokeiKin += .Bd(i).ZEIOFF + .Bd(i).IKKATUZEI
                                    End If
                                Next
                            End With
                            SubWRUpdateDencho(DataInfo, True, P_RET)
                        End If

                    Case bgKousinType.DataUpdate, bgKousinType.DataUpdate_IkkatuZei
                        ' A changed file with the upload box unchecked, or a cleared file,
                        ' invalidates the published document (False). Otherwise a checked box
                        ' uploads it with the recalculated total. If neither applies, nothing is
                        ' sent and P_RET stays 0.
                        If (m_WRFileChangeFl = True AndAlso chkDenchoUpload.Checked = False) OrElse m_WRFileClearFl = True Then
                            'ファイル変更・クリア時は公開済みの電子帳簿を無効にする
                            SubWRUpdateDencho(DataInfo, False, P_RET)
                        ElseIf chkDenchoUpload.Checked = True Then
                            With m_SirNew
                                '伝票合計金額 
                                For i As Integer = 0 To .Bd.Count - 1
                                    If .Bd(i).KousinSiji <> CLS_D31_Sir.enmKouSiji.Del AndAlso .Bd(i).DelChk = False Then
                                        DataInfo.GokeiKin += .Bd(i).ZEIOFF + .Bd(i).IKKATUZEI
                                    End If
                                Next
                            End With
                            SubWRUpdateDencho(DataInfo, True, P_RET)
                        End If

                    ' Deleting a slip always invalidates its web document, whatever the checkbox
                    ' state.
                    Case bgKousinType.DataDelete, bgKousinType.DataDelete_IkkatuZei
                        SubWRUpdateDencho(DataInfo, False, P_RET)
                End Select

                ' Code 0 shows nothing. Codes 1, 2 and 3 confirm an upload, an invalidation or a
                ' deletion.
                Select Case P_RET
                    Case 0
                    Case 1
                        MessageBox.Show("電子帳簿をアップロードしました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 2
                        MessageBox.Show("公開済みの電子帳簿を無効にしました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 3
                        MessageBox.Show("電子帳簿を削除しました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Select

            End If
        End If

    End Sub

    Private Sub bgwKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' RaiseEvent_AfterBgwKousin hands the post-save work to the AfterBgwKousin handler below.
    ''' </summary>
    Private Sub bgwKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        '更新処理終了後に行うべきことを別のイベントに記述
        RaiseEvent_AfterBgwKousin()
    End Sub

    ''' <summary>
    ''' Runs after every save. Post-processing must happen exactly once, so SubAfterKousinBtn is
    ''' called from the Finally block here only when no label launch began. Otherwise bgwKick's
    ''' completion handler calls it.
    ''' </summary>
    Private Sub FRM_D31_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin
        Dim strErrMsg As String = ""
        Dim bSokudenStarted As Boolean = False

        Try

            ' The save warning is shown before any error. It can therefore appear together with a
            ' later error message.
            If m_BgKousin.SaiWrnMsg <> "" Then
                'DB更新途中の警告があればこのポイントで表示
                MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' On Err or Warikomi, Exit Sub still passes through Finally, so SubAfterKousinBtn runs
            ' and shows ErrMsg. The default text guarantees that some message appears.
            If m_BgKousin.Result <> bgKousinResult.Ok Then
                'エラーの時可能なら残ったエラーメッセージ表示（終了処理はFinallyに任せる）
                If m_BgKousin.ErrMsg = "" Then
                    m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub

            End If

            ' The label launch is attempted only after an Ok save and only when
            ' m_bLetSokudenNyukaLabel is set.
            If m_bLetSokudenNyukaLabel Then
                bSokudenStarted = Sokuden_NyukaLabel(strErrMsg)
            End If

        Catch ex As Exception

            ' Frame 0 is the current method, so the message ends with its class and method name.
            ' The same pattern is used in every Catch block below.
            Dim st As New StackTrace(0)

            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.Name

        Finally
            '例外が起きた場合、オブジェクトの異常かもしれないので操作を投げず、エラーメッセージのみ表示し後始末

            If strErrMsg <> "" Then

                'UIスレッドでエラーが発生した場合もエラーメッセージをBGWが上げたものに連結して1回表示する
                If m_BgKick.ErrMsg <> "" Then
                    ' UI-side errors are collected into m_BgKick.ErrMsg rather than
                    ' m_BgKousin.ErrMsg. SubAfterKousinBtn shows them in its combined launch-error
                    ' message.
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= strErrMsg
            End If

            If Not bSokudenStarted Then
                '速伝が始まっていなければ自前で後処理する
                SubAfterKousinBtn()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when bgwKick has been started. On every False path, PO_ErrMsg carries the
    ''' reason, or is empty when the user cancelled. The order matters: prepare m_BgKick, check that
    ''' the label screen is not open, register the PGID in the concurrency guard, and only then mark
    ''' IsEntryOk and start the worker.
    ''' </summary>
    Private Function Sokuden_NyukaLabel(ByRef PO_ErrMsg As String) As Boolean
        Sokuden_NyukaLabel = False
        Dim RET As Integer
        Dim strKinsiPgId As String = ""
        Dim strKinsiPgNm As String = ""

        Try
            PO_ErrMsg = ""

            With m_BgKick
                .Initialize()
                .TaskType = bgKickType.KickNyukaLabel
                .TargetPgId = C_NYU_LABEL_PGID

                ' The form is brought forward and shown before any dialog from the checks below,
                ' so those dialogs open over this screen.
                FK01.FK01_FncToTopGamenEx(Me.Handle, "")
                Me.Show()

                ' The command line is space-separated: company code, input person, terminal,
                ' terminal name, this window's handle as an integer, a fixed label-mode word, and
                ' the slip's DATA_NO.
                Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_NYU_LABEL_EXENAME, .ExeFullPath)

                '印字対象データNo.を名前付き引数として渡す
                .ExeCmdLine = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " " _
                                & CInt(Me.Handle) & " " & "仕入即伝 " & CStr(m_SirNew.DATA_NO)

                'DL**が表示中でないことを確認
                RET = CheckHyojiPG(C_NYU_LABEL_PGID, "入荷ラベル", "入荷ラベルの即時発行", PO_ErrMsg)
                If RET <> 0 Then
                    Exit Function
                End If

                'この端末でDL**を起動することを同時実行ガードテーブルに申告
                RET = FK01.FK01_FncEntry_PGID(.TargetPgId, strKinsiPgId, strKinsiPgNm, PO_ErrMsg, False)
                ' A positive result means another session holds this PGID and strKinsiPgNm names it. A
                ' negative result keeps the message from the call. Both cases get the menu
                ' guidance appended.
                If RET <> 0 Then
                    ' A positive result means another session holds the PGID, and strKinsiPgNm
                    ' names that program.
                    If RET > 0 Then
                        PO_ErrMsg = "他端末もしくは自端末で 『" & strKinsiPgNm & "』 が起動されているため、" & ControlChars.CrLf _
                                    & "この端末で 『入荷ラベル』 を起動することはできません。"
                    End If
                    ' Both failure kinds end with the same advice to issue the labels later from
                    ' the menu.
                    PO_ErrMsg &= vbCrLf & vbCrLf & "即時発行できませんので、後で[メニュー]→[入荷ラベル]で処理して下さい。"
                    Exit Function
                End If
                ' IsEntryOk is set only after registration succeeds. AfterBgwKick relies on it to
                ' decide whether the registration must be cleared after a failed launch.
                .IsEntryOk = True

            End With

            ' This is the last step. Anything that throws here lands in the Catch, and the
            ' function returns False.
            bgwKick.RunWorkerAsync()

            Sokuden_NyukaLabel = True

        Catch ex As Exception

            Dim st As New StackTrace(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' Returns 0 once the target program is not on screen. While it is shown (code 15), the loop
    ''' brings its window forward and asks the user to close it, then checks again after OK. Cancel,
    ''' a failed bring-to-front, any other code or an exception all return -255, the initial value.
    ''' </summary>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim hWnd As IntPtr
        CheckHyojiPG = -255
        Dim RET As Integer
        Try
            PO_ErrMsg = ""
            Do
                RET = FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, hWnd, PO_ErrMsg)
                Select Case RET
                    Case 0
                        '表示されていない
                        CheckHyojiPG = 0
                        Exit Do
                    Case 15
                        '対象のPGが表示されている
                        Dim ret2 As Integer = FK01.FK01_FncToTopGamen(hWnd, PO_ErrMsg)
                        If ret2 < 0 Then
                            Exit Function
                        End If
                        If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & ControlChars.CrLf _
                                    & PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", FRM_D31_001.C_GAMEN_NAME,
                                    MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Cancel Then
                            ' Cancel returns -255 without a message of its own. The caller then
                            ' stops the launch, and the user sees no error text from this step.
                            Exit Function
                        End If
                    Case Else
                        Exit Function

                End Select
            Loop
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

#End Region

#Region "BGW二掛け起動処理"
    ''' <summary>
    ''' Runs on the worker thread and blocks it until the launched program exits. The form stays
    ''' free meanwhile because only this worker waits.
    ''' </summary>
    Private Sub bgwKick_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork

        Dim strErrMsg As String = ""
        Try

            '※エラーを起こすかもしれないオブジェクトへのアクセス部分（プロセス起動）以外は、起動前に済ませておくべき

            Dim p As Process
            Dim strCmdLine As String

            strCmdLine = m_BgKick.ExeCmdLine

            ' If Process.Start throws, IsKickOk stays False while IsEntryOk stays True. That pair
            ' is what AfterBgwKick treats as a failed launch.
            p = Process.Start(m_BgKick.ExeFullPath, strCmdLine)
            m_BgKick.IsKickOk = True

            '終わるまで待機
            p.WaitForExit()
            p.Dispose()
            ' Both flags are cleared after a normal exit, so AfterBgwKick skips clearing the PGID
            ' registration.
            m_BgKick.IsKickOk = False

            m_BgKick.IsEntryOk = False

        Catch ex As Exception

            Dim st As New StackTrace(0)

            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.Name

        Finally
            '例外が起きた場合、オブジェクトの異常かもしれないので操作を投げず、エラーメッセージのみ表示し後始末

            If strErrMsg <> "" Then

                ' Worker errors are appended to m_BgKick.ErrMsg with a blank line between them.
                ' They are shown later in SubAfterKousinBtn on the UI thread.
                If m_BgKick.ErrMsg <> "" Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= strErrMsg

            End If
        End Try

    End Sub

    Private Sub bgwKick_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged

    End Sub

    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        RaiseEvent_AfterBgwKick()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the label process ends or fails to start. bSokudenStarted is
    ''' never set here, so SubAfterKousinBtn always runs from Finally. This completes the
    ''' post-processing that AfterBgwKousin deferred.
    ''' </summary>
    Private Sub FRM_D31_001_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick
        Dim strErrMsg As String = ""
        Dim bSokudenStarted As Boolean = False

        Try

            'IsEntryOkだけtrueでプロセス起動を失敗した場合
            If m_BgKick.IsEntryOk AndAlso Not m_BgKick.IsKickOk Then

                'この時はフラグのリセットを行う
                m_BgKick.IsKickOk = False
                ' Resetting both flags before clearing the registration stops a second pass from
                ' clearing it again.
                m_BgKick.IsEntryOk = False

                ' Removes this terminal's guard-table entry for the label PGID, since the program
                ' never actually started.
                FK01.FK01_FncClear_PGID(m_BgKick.TargetPgId, strErrMsg)

                If strErrMsg <> "" Then
                    'TRY内でエラーが発生した場合もエラーメッセージをBGWが上げたものに連結して1回表示する
                    If m_BgKick.ErrMsg <> "" Then
                        m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                    End If
                    m_BgKick.ErrMsg &= strErrMsg
                    ' Emptying strErrMsg after merging it stops the Finally block from appending
                    ' the same message a second time.
                    strErrMsg = ""
                End If

            End If

            Select Case m_BgKick.TaskType

            End Select
        Catch ex As Exception

            Dim st As New StackTrace(0)

            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.Name

        Finally
            '例外が起きた場合、オブジェクトの異常かもしれないので操作を投げず、エラーメッセージのみ表示し後始末

            If strErrMsg <> "" Then

                '後始末中にエラーが発生した場合もエラーメッセージをBGWが上げたものに連結して1回表示する
                If m_BgKick.ErrMsg <> "" Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= strErrMsg
            End If

            If Not bSokudenStarted Then
                SubAfterKousinBtn()
            End If

        End Try
    End Sub
#End Region

#Region "更新後処理"
    ''' <summary>
    ''' Called once per save, from whichever completion handler ends the chain. It switches the form
    ''' mode and chooses the focus target, then Finally shows the form, restores focus, shows
    ''' messages, and closes the form if m_bAutoUnload is set.
    ''' </summary>
    Private Sub SubAfterKousinBtn()

        Dim strErrMsg As String = ""
        Dim Result As DialogResult

        Try

            ' Exit Sub still runs Finally, so messages are shown and the m_bAutoUnload set during
            ' the save closes the form. Only the mode change is skipped.
            If m_BgKousin.TaskType = bgKousinType.DataInsert_DoujiSir _
                    OrElse m_BgKousin.TaskType = bgKousinType.DataInsert_DoujiHtuSir Then
                'このケースでメッセージの類を表示する必要はない
                Exit Sub
            End If

            'この時点で更新を終えている
            Select Case m_BgKousin.Result
                ' Warikomi is handled like Ok here, so the form moves to a fresh mode either way.
                ' Err alone keeps the current screen.
                Case bgKousinResult.Ok, bgKousinResult.Warikomi

                    If m_BgKousin.TaskType = bgKousinType.DataInsert AndAlso m_bCopyAddExMode Then
                        'コピー追加専用モードだった。複写元の伝票を削除するかどうかをまず確認する
                        If m_BgKousin.Result = bgKousinResult.Ok Then
                            ' Asked only after an Ok insert in copy-add mode. Yes reopens the copy
                            ' source in Delete_2 mode and skips the normal mode change below.
                            Result = MessageBox.Show("複写元の伝票を削除しますか？" & vbCrLf & vbCrLf _
                                                    & "（｢はい｣を押した場合は、複写元の伝票を削除モードで自動表示" & vbCrLf _
                                                    & "　しますので、そこで[更新]ボタンを押せば削除されます。）",
                                                        C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                            If Result = Windows.Forms.DialogResult.Yes Then
                                'コピー元取得して削除モードに入る
                                SubModeQuickEdit_2(MDL_D31_Main.g_CopySetting.Old_DATA_NO, MyMode.Delete_2)
                                Exit Sub
                            End If
                        End If

                    End If

                    Select Case m_BgKousin.TaskType
                        Case bgKousinType.DataInsert
                            ' On Ok, the slip date becomes the default for the next entry and
                            ' m_Target.DATA_NO is reset to 0. A Warikomi result keeps the previous
                            ' defaults.
                            SubChangeMode(MyMode.Add_1)
                            If m_BgKousin.Result = bgKousinResult.Ok Then
                                '日付keeper
                                m_KjnDate.DefaultDenYmd = m_SirNew.DEN_YMD
                                m_Target.DATA_NO = 0
                            End If

                            '採番方法
                            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then

                                If m_BgKousin.Result = bgKousinResult.Ok Then
                                    '次の伝票Noを表示する
                                    txtDenNo.Text = m_SirNew.DEN_NO + 1
                                    txtDenNo.Modified = False
                                End If

                                '項目設定を読んで入力カーソル移動
                                '１項目目
                                If Fk01.gkinoSIR_USE_HTUNO AndAlso txtHtuNo.TabStop Then
                                    ' The first focus target follows the enabled header features:
                                    ' order number, then the second number box, and otherwise the
                                    ' supplier code.
                                    m_BgKousin.FocusCtl = txtHtuNo
                                ElseIf Fk01.gkinoSIR_USE_JYUNO AndAlso txtJyuNo.TabStop Then
                                    m_BgKousin.FocusCtl = txtJyuNo
                                Else
                                    m_BgKousin.FocusCtl = txtSirskCd
                                End If
                            Else
                                '手動採番の時は伝票Noボックスに当てる
                                m_BgKousin.FocusCtl = txtDenNo
                            End If

                        Case bgKousinType.DataUpdate, bgKousinType.DataUpdate_IkkatuZei
                            ' The form is about to close, so a mode change would be wasted work.
                            If m_Mode = MyMode.QuickEditWithAutoUnload Then
                                Exit Sub
                            End If
                            SubChangeMode(MyMode.Edit_1)
                            m_BgKousin.FocusCtl = txtDenNo

                        Case bgKousinType.DataDelete, bgKousinType.DataDelete_IkkatuZei
                            If m_Mode = MyMode.QuickDeleteWithAutoUnload Then
                                Exit Sub
                            End If
                            SubChangeMode(MyMode.Delete_1)
                            m_BgKousin.FocusCtl = txtDenNo

                    End Select

                ' Err keeps the mode and the entered slip as they are, so the user can correct the
                ' slip and save again.
                Case bgKousinResult.Err
                    'エラー時はモードを変えずに終了
                    Exit Sub
            End Select

        Catch ex As Exception

            Dim st As New StackTrace(0)

            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.Name

        Finally

            '画面を前面に出す
            FK01.FK01_FncToTopGamenEx(Me.Handle, "")
            '表示しておく
            Me.Show()
            ' Enabled is restored before focus is set, because Focus has no effect on a disabled
            ' form.
            Me.Enabled = True

            Try
                ' A spread cell target wins over a control target. The editor is hidden first so
                ' that ShowEditor opens the cell with its final cell type. FocusCtl is then
                ' cleared so a stale target cannot carry into the next save.
                If m_BgKousin.FocusRow <> -1 Then
                    'フォーカスセル指定がある場合それを優先
                    'まず編集モードへの移行を防止し、セルタイプを確定してから編集に入らせたいため手順がややこしくなっている
                    HideEditor(False)
                    spd1.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)
                ElseIf m_BgKousin.FocusCtl IsNot Nothing AndAlso m_BgKousin.FocusCtl.Enabled Then
                    '有効でないものを渡されたら恐い
                    m_BgKousin.FocusCtl.Focus()
                End If
                m_BgKousin.FocusCtl = Nothing
            Catch ex2 As Exception
                '何もしない
            End Try

            ' Save errors are shown in their own box first. Launch errors and this method's own
            ' exception follow in a second box, with the launch errors listed first.
            If m_BgKousin.ErrMsg <> "" Then

                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

            '起動処理エラーがある場合はここでmessageboxを上げる-----------------
            If strErrMsg = "" Then
                strErrMsg = m_BgKick.ErrMsg
            Else
                If m_BgKick.ErrMsg <> "" Then
                    strErrMsg = m_BgKick.ErrMsg & vbCrLf & vbCrLf & strErrMsg
                End If
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            '----------------------------------------------------------

            If m_bAutoDenpyoBox _
                AndAlso m_BgKousin.Result = bgKousinResult.Ok Then

                ' After an Ok edit or delete, a simulated F4 on the slip-number box runs the same
                ' handler as a real key press.
                Select Case m_Mode
                    Case MyMode.Edit_1, MyMode.Delete_1
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                End Select
            End If

            If m_bAutoUnload Then
                ' The form closes last, after every message box has been dismissed.
                Me.Close()
            End If

        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Loads the in-use product codes for the current company into the cell editor's autocomplete
    ''' list. Returns 0 on success and 15 when the query reports Inv, in which case the list is left
    ''' untouched. Returns -255 with PO_ErrMsg on any other result or exception.
    ''' </summary>
    Private Function GetHinCd(ByRef PO_ErrMsg As String) As Integer

        GetHinCd = -255

        Dim RtErr As Com01Def.Com01Err
        Dim strSQL As String

        Dim dstRtn As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            strSQL = ""
            ' Single quotes in the company code are doubled so they stay inside the SQL literal.
            strSQL &= "SELECT HIN_CD FROM M52_HIN WHERE SIYO_KBN ='1' AND KAISYA_CD = '" & Replace(Fk01.gstrKaiCd, "'", "''") & "'"

            dstRtn = New DataSet

            RtErr = Fk01.gcnnMain.ExecuteAdapter(strSQL, dstRtn, "")

            Select Case RtErr
                Case Com01Def.Com01Err.Ok

                    ' The list is cleared before refilling, so repeated calls do not duplicate
                    ' entries.
                    Me.txtEditorStr_Cd.AutoCompleteCustomSource.Clear()
                    For i As Integer = 0 To dstRtn.Tables(0).Rows.Count - 1
                        Me.txtEditorStr_Cd.AutoCompleteCustomSource.Add(CStr(dstRtn.Tables(0).Rows(i).Item("HIN_CD")).ToString())
                    Next i

                Case Com01Def.Com01Err.Inv

                    ' Return inside Try still runs Finally, so the DataSet is disposed on this
                    ' path too.
                    Return 15

                Case Else
                    PO_ErrMsg = "予測用商品ｺｰﾄﾞの取得に失敗しました。"
                    Exit Function
            End Select

            GetHinCd = 0

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & st.GetFrame(0).GetMethod.Name
        Finally
            ' Errors during disposal are swallowed so that they cannot replace the function's
            ' return code or message.
            Try
                If dstRtn IsNot Nothing Then
                    dstRtn.Dispose()
                    dstRtn = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function
End Class
