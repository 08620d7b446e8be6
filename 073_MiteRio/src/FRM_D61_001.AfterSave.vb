' Starts a separate order-input program for the entries in m_DoujiHtuSiji, waits for it on a
' background worker, and then puts the form back in a usable state after a save. DoujiHtu first
' uses CheckHyojiPG to make sure the target program is not on screen, then takes an exclusive
' entry through FK01_FncEntry_PGID and starts bgwKick. Its DoWork builds the command line from the
' entry at m_BgKick.DoujiHtuIdx and blocks until the process exits. Completion runs
' RaiseEvent_AfterBgwKick, and the AfterBgwKick handler releases the entry if the launch failed,
' then calls SubAfterKousinBtn, which resets the mode and focus and shows the errors gathered in
' m_BgKousin and m_BgKick. The rest of the file fills product-code autocomplete lists, builds the
' title menu, and saves and reads the form font size through FK01_WriteUnyoInfo and
' FK01_GetUnyoInfo.
Option Explicit On

Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Linq

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    'スプレッド情報

    '自端末内動作モード

    '編集中データ構造体

    '採番情報

    ' 更新処理用背景情報

    '発注処理用背景情報

    '開いている画面が操作する業種を収めておく変数

    '同時発注情報

    '*******************発注関連**********************
    Private Function DoujiHtu(ByRef PO_ErrMsg As String) As Boolean
        ' Stays False unless the background worker is actually started, so False means nothing was
        ' launched on this call.
        Dim rtn As Boolean = False
        Dim ret As Integer

        Dim strGamenId As String = ""
        Dim strGamenNm As String = ""

        Try
            PO_ErrMsg = ""

            ' Setup runs only when no element has been taken yet; a value of 256 marks the
            ' sequence as stopped, so later calls skip both the setup and the loop as long as
            ' m_DoujiHtuSiji holds fewer than 258 elements.
            If m_BgKick.DoujiHtuIdx <= 0 Then
                '同時発注情報の初期化
                With m_BgKick
                    .Initialize()
                    .TaskType = bgKickType.HtuInp
                    .TargetPgId = C_HTUINP_PGID
                    .TargetPgNm = "発注入力"
                    .TargetExeNm = C_HTUINP_EXENAME
                    ' Index 0 is the starting point and the loop increments before use, so the
                    ' first element launched is index 1.
                    .DoujiHtuIdx = 0

                    '各種パスの設定
                    Com05_PathBuild(gstrExeDirNm, m_BgKick.TargetExeNm, m_BgKick.ExeFullPath)
                    '発注対象のプロセスへ引き渡す情報
                    m_BgKick.ExeCmdLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & CType(Me.Handle, Integer)
                End With
            End If

            ' The loop takes the next index and then leaves through Exit Do, so each call handles
            ' at most one element. Example: with Length 3 the condition allows indices 0 and 1, so
            ' calls launch elements 1 and 2 in turn, and a third call does nothing.
            Do While m_BgKick.DoujiHtuIdx <= m_DoujiHtuSiji.Length - 2

                m_BgKick.DoujiHtuIdx += 1

                '自画面をフォアグラウンドにする
                FK01_FncToTopGamenEx(Me.Handle, "")
                Me.Show()


                With m_BgKick
                    ret = CheckHyojiPG(.TargetPgId, .TargetPgNm, "同時発注処理", PO_ErrMsg)
                    If ret <> 0 Then
                        ' Stops the whole sequence when the target program stays open or the user
                        ' cancels; PO_ErrMsg keeps whatever CheckHyojiPG set.
                        m_BgKick.DoujiHtuIdx = 256
                        Exit Do
                    End If
                End With

                ' 発注の対象プログラムを排他起動する
                ret = FK01_FncEntry_PGID(m_BgKick.TargetPgId, strGamenId, strGamenNm, PO_ErrMsg, False)
                ' A positive return means the program is already running elsewhere, and the
                ' message is rebuilt from the screen name returned by the call. A negative return
                ' keeps the call's own message. Both cases get the advice to run it later from the
                ' menu.
                If ret <> 0 Then
                    If ret > 0 Then                                             '他で起動中で起動不能
                        PO_ErrMsg = "他端末もしくは自端末で 『" & strGamenNm & "』 が起動されているため、" & vbCrLf &
                                    "この端末で 『" & m_BgKick.TargetPgNm & "』 を起動することはできません。"
                    End If

                    PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf &
                                "同時発注できませんので、後で[メニュー]→[" & m_BgKick.TargetPgNm & "]で処理して下さい。"
                    m_BgKick.DoujiHtuIdx = 256
                    Exit Do
                End If
                ' Records that the exclusive entry is held, so that the completion handler knows
                ' it must release it if the process never ran.
                m_BgKick.IsEntryOk = True

                ' RunWorkerAsync throws if bgwKick is still busy; the Catch below then sets the
                ' index to 256, which ends the sequence.
                bgwKick.RunWorkerAsync()    '同時発注処理開始

                rtn = True

                Exit Do
            Loop

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method after the exception text.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
            m_BgKick.DoujiHtuIdx = 256
        Finally
        End Try

        Return rtn
    End Function

    '----------------------------------------------------
    ' 機能      : 対象プログラムの表示状態を確認する
    ' 返り      : = 0 : 対象プログラムは表示されていない
    '           : < 0 : エラーまたはキャンセル
    ' 機能説明  : 表示中であれば、閉じられるまで確認を繰り返す
    '-----------------------------------------------------
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String,
                                  ByVal PI_TargetPgNm As String,
                                  ByVal PI_SyoriNm As String,
                                  ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless the loop ends through Case 0, so every cancel, error or exception
        ' returns a negative value.
        Dim rtn As Integer = -255
        Dim ret As Integer
        Dim hWnd As IntPtr

        Try
            PO_ErrMsg = ""

            ' The check is repeated after each OK click, so the function returns 0 only once the
            ' target program is really closed.
            Do
                ret = FK01_FncCheckHyojiPG(PI_TargetPgId, hWnd, PO_ErrMsg)
                Select Case ret
                    Case 0                                                          '対象プログラムは表示されていない
                        Exit Do
                    ' Brings the open program to the front before asking, so the user can see
                    ' which window to close.
                    Case 15                                                         '対象プログラムは表示中
                        If FK01_FncToTopGamen(hWnd, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If

                        '対象プログラムを表示せよ！
                        If System.Windows.Forms.MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Cancel Then
                            Exit Try
                        End If
                    Case Else
                        ' Any other status counts as an error and returns -255, with the message
                        ' left as FK01_FncCheckHyojiPG set it.
                        Exit Try
                End Select
            Loop

            rtn = 0
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
        End Try

        Return rtn
    End Function


    ''' <summary>
    ''' Runs on the worker thread and reads m_BgKick and the current m_DoujiHtuSiji element, so
    ''' those must not change until the worker completes.
    ''' </summary>
    Private Sub bgwKick_WithWait_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork
        Dim wErrMsg As String = ""
        Dim ExeCmdLine As String

        Try
            With m_BgKick
                ExeCmdLine = .ExeCmdLine

                '起動時に指示するタスクタイプにより指示用のコマンドライン引き数を設定する
                If .TaskType = bgKickType.HtuInp Then
                    ' Uses the element chosen by the index that DoujiHtu has just incremented.
                    With m_DoujiHtuSiji(.DoujiHtuIdx)
                        '同時発注入力における処理タイプにより引き渡し情報を変える
                        Select Case .SyoriType
                            Case enmDoujiHtuType.Add
                                Dim DATA_NO As Integer
                                DATA_NO = m_Target.DATA_NO
                                ' Falls back to the new record's number when m_Target has none.
                                ' Example: m_Target.DATA_NO 0 and m_PrdNew.DATA_NO 120 give "…
                                ' 生産同時発注 <SIRSK_CD> 120" followed by each MEI_SEQ value.
                                If DATA_NO = 0 Then
                                    DATA_NO = m_PrdNew.DATA_NO
                                End If
                                ExeCmdLine = ExeCmdLine & " 生産同時発注 " & .SIRSK_CD & " " & DATA_NO
                                ' Each detail sequence becomes its own space-separated argument;
                                ' an empty MEI_SEQ adds none.
                                For ii As Integer = 0 To .MEI_SEQ.Count - 1
                                    ExeCmdLine = ExeCmdLine & " " & .MEI_SEQ(ii)
                                Next
                            Case enmDoujiHtuType.Edit
                                ExeCmdLine = ExeCmdLine & " 生産同時発注修正 " & .HDATA_NO
                            Case enmDoujiHtuType.Delete
                                ExeCmdLine = ExeCmdLine & " 生産同時発注削除 " & .HDATA_NO
                            Case Else
                                wErrMsg = "同時発注処理の処理タイプの指定が不正です。"
                                ' Exit Sub inside Try still runs Finally, so this message reaches
                                ' m_BgKick.ErrMsg. IsKickOk stays False, so the completion handler
                                ' releases the entry.
                                Exit Sub
                        End Select
                    End With
                End If
                Dim objProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(m_BgKick.ExeFullPath, ExeCmdLine)
                ' IsKickOk is True only from a successful start until the process exits, which
                ' lets the completion handler tell a failed launch from a finished one.
                m_BgKick.IsKickOk = True
                ' Blocks the worker thread, so RunWorkerCompleted fires only after the launched
                ' program has closed.
                objProcess.WaitForExit()    '相手プロセスを待つ
                objProcess.Dispose()
                ' Both flags are cleared after a normal exit, so the completion handler skips its
                ' release branch.
                m_BgKick.IsKickOk = False
                m_BgKick.IsEntryOk = False
            End With
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Merges errors: an empty wErrMsg leaves ErrMsg unchanged; otherwise it becomes ErrMsg
            ' or is appended after a blank line.
            If wErrMsg = "" Then
            ElseIf m_BgKick.ErrMsg = "" Then
                m_BgKick.ErrMsg = wErrMsg
            Else
                m_BgKick.ErrMsg += vbCrLf & vbCrLf & wErrMsg
            End If
        End Try
    End Sub

    Private Sub bgwKick_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the thread that called RunWorkerAsync, which here is the
    ''' form's thread when DoujiHtu runs from the UI.
    ''' </summary>
    Private Sub bgwKick_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        '処理完了後にやりたいことをする(フォームの操作はできない)
        RaiseEvent_AfterBgwKick()
    End Sub

    '同時発注処理用イベント処理（発注処理）
    Private Sub FRM_D61_001_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick
        Dim wErrMsg As String = ""
        ' Nothing in this method sets this to True, so the Finally block always calls
        ' SubAfterKousinBtn, including after the early Exit Sub below.
        Dim bCtlAble As Boolean = False

        Try
            ' KICK起動成功した場合の処理
            If m_BgKick.IsEntryOk Then
                ' Entry held but process not running at completion means the start failed or the
                ' command type was invalid, so the exclusive entry is released here.
                If m_BgKick.IsKickOk = False Then
                    ' プロセスキックはしたが起動に失敗した場合
                    m_BgKick.IsKickOk = False
                    m_BgKick.IsEntryOk = False

                    ' 排他解除
                    FK01_FncClear_PGID(m_BgKick.TargetPgId, wErrMsg)

                    ' For order input the method returns early, but wErrMsg still holds any
                    ' release error, so Finally merges it into ErrMsg anyway.
                    If m_BgKick.TaskType = bgKickType.HtuInp Then
                        ' 発注入力の場合は後続処理をしない
                        Exit Sub
                    End If
                    If wErrMsg = "" Then
                    ElseIf m_BgKick.ErrMsg = "" Then
                        m_BgKick.ErrMsg = wErrMsg
                    Else
                        m_BgKick.ErrMsg += vbCrLf & vbCrLf & wErrMsg
                    End If
                    ' Cleared after merging so that Finally does not append the same message a
                    ' second time.
                    wErrMsg = ""
                Else
                    ' プロセス起動に成功し入力が完了していない場合とプロセス終了後の場合
                    ' その場合は、本体側の処理で排他を解除するのでここでは何もしない
                End If
            End If
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If wErrMsg = "" Then
            ElseIf m_BgKick.ErrMsg = "" Then
                m_BgKick.ErrMsg = wErrMsg
            Else
                m_BgKick.ErrMsg += vbCrLf & vbCrLf & wErrMsg
            End If

            If bCtlAble = False Then
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

    '更新キック後の処理
    '引数：なし
    '戻値：なし
    '備考：更新ボタン押下後の後処理および更新結果のメッセージ表示を行う。
    Private Sub SubAfterKousinBtn()
        ' Acts only when m_BgKousin.Result is Ok or Err; any other result skips the mode change
        ' but still runs the focus restore and error display in Finally.
        Dim strMsg As String = ""

        Try
            Select Case m_BgKousin.Result
                Case bgKousinResult.Ok, bgKousinResult.Err     '更新終了
                    Select Case m_BgKousin.TaskType
                        Case bgKousinType.DataInsert    '新規登録
                            ' After an insert the form returns to Add_1. On success the slip date
                            ' becomes the default for the next entry, and m_Target.DATA_NO is
                            ' reset so the next insert does not reuse it.
                            SubChangeMode(MyMode.Add_1)
                            If m_BgKousin.Result = bgKousinResult.Ok Then
                                m_KjnDate.DefaultDenYmd = m_PrdNew.DEN_YMD
                                m_Target.DATA_NO = 0
                            End If
                            ' When SAIBANHOU is not Nyuryoku, a successful insert prefills the
                            ' next number, for example DEN_NO 1005 gives "1006". Modified is set
                            ' False so the prefill does not count as a user edit.
                            If m_Saiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                                If m_BgKousin.Result = bgKousinResult.Ok Then
                                    With txtDenNo
                                        .Text = CStr(m_PrdNew.DEN_NO + 1)
                                        .Modified = False
                                    End With
                                End If

                                ' Focus goes to txtJyuNo only when it is a tab stop; otherwise it
                                ' goes to txtKanseihinCd.
                                If txtJyuNo.TabStop Then
                                    m_BgKousin.FocusCtl = txtJyuNo
                                Else
                                    m_BgKousin.FocusCtl = txtKanseihinCd
                                End If
                            Else
                                m_BgKousin.FocusCtl = txtDenNo
                            End If
                        Case bgKousinType.DataUpdate    '更新
                            SubChangeMode(MyMode.Edit_1)
                            m_BgKousin.FocusCtl = txtDenNo
                        Case bgKousinType.DataDelete    '削除
                            SubChangeMode(MyMode.Delete_1)
                            m_BgKousin.FocusCtl = txtDenNo
                    End Select
            End Select
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally

            'ボタン押下前の画面に処理を戻す
            FK01_FncToTopGamenEx(Me.Handle, "")
            Me.Show()

            ' Re-enabled in Finally so the form is usable again even if the mode switch threw.
            Me.Enabled = True
            Try
                ' FocusRow -1 means no grid cell is pending; otherwise the grid editor is reopened
                ' at the saved cell instead of focusing a control.
                If m_BgKousin.FocusRow <> -1 Then
                    HideEditor(False)
                    spd1.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)
                Else
                    If m_BgKousin.FocusCtl IsNot Nothing Then
                        If m_BgKousin.FocusCtl.Enabled Then
                            m_BgKousin.FocusCtl.Focus()
                        End If
                    End If
                End If
                ' Cleared so the next save does not reuse this control; focus errors are swallowed
                ' by the inner Try.
                m_BgKousin.FocusCtl = Nothing
            Catch ex As Exception
            End Try

            ' Save errors are shown in their own box before any launch or local errors.
            If m_BgKousin.ErrMsg <> "" Then
                '-----------------------------------------------------------------------
                '   エラーをユーザーへ通知
                '-----------------------------------------------------------------------
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Launch errors from m_BgKick come first, followed by this method's own exception
            ' text, joined by a blank line.
            If strMsg = "" Then
                strMsg = m_BgKick.ErrMsg
            ElseIf m_BgKick.ErrMsg <> "" Then
                strMsg = m_BgKick.ErrMsg & vbCrLf & vbCrLf & strMsg
            End If
            If strMsg <> "" Then
                '-----------------------------------------------------------------------
                '   エラーをユーザーへ通知
                '-----------------------------------------------------------------------
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' In auto-slip mode, a successful edit or delete simulates F4 on the slip number box.
            If m_bAutoDenpyoBox = True Then '初期表示時⇒F4処理
                If m_BgKousin.Result = bgKousinResult.Ok AndAlso
                   (m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1) Then
                    txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                End If
            End If

            '*********************************************************************************
        End Try
    End Sub

    ''' <summary>
    ''' Loads two autocomplete lists from M52_HIN: rows with KANSEIHIN_FL 0 go to txtEditorStr_Cd
    ''' and rows with 1 go to txtKanseihinCd. Returns 0 on success, 15 when the query reports Inv,
    ''' and -255 otherwise; the second query runs only if the first succeeded.
    ''' </summary>
    Private Function GetHinCd(ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim ret As Com01Def.Com01Err
        Dim sSQLSyohin As String
        Dim dtb As System.Data.DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '商品コードの取得
            sSQLSyohin = ""
            ' Single quotes in the company code are doubled so it stays inside the SQL string
            ' literal.
            sSQLSyohin = sSQLSyohin & "SELECT HIN_CD FROM M52_HIN WHERE SIYO_KBN ='1' AND KANSEIHIN_FL = " & 0 & " AND KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'"
            dtb = New System.Data.DataSet
            ret = gcnnMain.ExecuteAdapter(sSQLSyohin, dtb, "")
            Select Case ret
                Case Com01Def.Com01Err.Ok
                    ' The list is cleared first so repeated calls replace the candidates instead
                    ' of adding duplicates.
                    txtEditorStr_Cd.AutoCompleteCustomSource.Clear()

                    '作成した入力候補を追加
                    For ii As Integer = 0 To dtb.Tables(0).Rows.Count - 1 Step 1
                        txtEditorStr_Cd.AutoCompleteCustomSource.Add(CStr(dtb.Tables(0).Rows(ii).Item("HIN_CD")).ToString)
                    Next

                Case Com01Def.Com01Err.Inv
                    rtn = 15
                    Exit Try

                Case Else
                    PO_ErrMsg = "予測用商品ｺｰﾄﾞの取得に失敗しました。"
                    Exit Try

            End Select

            '商品コードの取得
            sSQLSyohin = ""
            sSQLSyohin = sSQLSyohin & "SELECT HIN_CD FROM M52_HIN WHERE SIYO_KBN ='1' AND KANSEIHIN_FL = " & 1 & " AND KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'"
            dtb = New System.Data.DataSet
            ret = gcnnMain.ExecuteAdapter(sSQLSyohin, dtb, "")
            Select Case ret
                Case Com01Def.Com01Err.Ok
                    txtKanseihinCd.AutoCompleteCustomSource.Clear()

                    '作成した入力候補を追加
                    For ii As Integer = 0 To dtb.Tables(0).Rows.Count - 1 Step 1
                        txtKanseihinCd.AutoCompleteCustomSource.Add(CStr(dtb.Tables(0).Rows(ii).Item("HIN_CD")).ToString)
                    Next
                Case Com01Def.Com01Err.Inv
                    rtn = 15
                    Exit Try

                Case Else
                    PO_ErrMsg = "予測用商品ｺｰﾄﾞの取得に失敗しました。"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Releases the DataSet from the last query run, and ignores any error while doing so.
            Try
                If dtb IsNot Nothing Then
                    dtb.Dispose()
                    dtb = Nothing
                End If

            Catch ex As Exception
            End Try
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Adds slip-navigation, font and screen-copy items after FK01_SetTitleMenu has built the
    ''' common menu.
    ''' </summary>
    Private Sub SetMyTitleMenu()
        Dim strWk As String = ""


        Try
            FK01_SetTitleMenu(titleMenu)

            '伝票移動
            Dim tsmi_Dtl As New ToolStripMenuItem
            tsmi_Dtl.Text = "前伝票(&J)"
            titleMenu.Items.Add(tsmi_Dtl)

            Dim tsmi_Dtl2 As New ToolStripMenuItem
            tsmi_Dtl2.Text = "後伝票(&K)"
            titleMenu.Items.Add(tsmi_Dtl2)

            'その他
            Dim tsmiSonota As New ToolStripMenuItem
            tsmiSonota.Text = "その他(&O)"
            titleMenu.Items.Add(tsmiSonota)

            'フォントサイズ大
            Dim tsmi_FontUp As New ToolStripMenuItem
            tsmi_FontUp.Text = "フォントサイズ大(&B)"
            tsmiSonota.DropDownItems.Add(tsmi_FontUp)

            'フォントサイズ小
            Dim tsmi_FontDown As New ToolStripMenuItem
            tsmi_FontDown.Text = "フォントサイズ小(&S)"
            tsmiSonota.DropDownItems.Add(tsmi_FontDown)

            '画面コピー
            Dim tsmiCopy As New ToolStripMenuItem
            tsmiCopy.Text = "画面コピー(&C)"
            titleMenu.Items.Add(tsmiCopy)

            '--クリック処理関連付け
            For ii As Integer = 0 To titleMenu.Items.Count - 1 Step 1
                If TypeOf (titleMenu.Items(ii)) Is ToolStripMenuItem Then
                    '第一階層
                    AddHandler DirectCast(titleMenu.Items(ii), ToolStripMenuItem).Click,
                        New System.EventHandler(AddressOf TitleMenuItem_Click)
                    Dim tsmi As ToolStripMenuItem = DirectCast(titleMenu.Items(ii), ToolStripMenuItem)
                    '第二階層
                    For jj As Integer = 0 To tsmi.DropDownItems.Count - 1 Step 1
                        AddHandler tsmi.DropDownItems(jj).Click,
                            New System.EventHandler(AddressOf TitleMenuItem_Click)
                    Next
                End If
            Next ii

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strWk = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strWk <> "" Then
                MessageBox.Show(strWk, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''--タイトルのメニュー用クリックイベント処理
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strMsg As String = ""

        Try
            Dim tsmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            'PG起動
            If tsmi.Tag IsNot Nothing Then
                Me.Cursor = Cursors.WaitCursor
                FK01_OpenPg(CType(tsmi.Tag, String)) '編集対象フォームを開く
                ' Keeps the wait cursor for one second while blocking the UI thread after the open
                ' call.
                Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else
                Select Case tsmi.Text
                    Case "フォントサイズ大(&B)"
                        ' Changes the size by one point, for example 9 to 10. A size of zero or
                        ' less makes the Font constructor throw, and that error is shown as a
                        ' message.
                        ChangeFromSettei_FontSize(Me.Font.Size + 1)
                    Case "フォントサイズ小(&S)"
                        ChangeFromSettei_FontSize(Me.Font.Size - 1)

                    Case "前伝票(&J)"
                        MoveDenpyo(0)
                    Case "後伝票(&K)"
                        MoveDenpyo(1)
                    Case "画面コピー(&C)"
                        DispCopy()
                End Select
            End If

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '画面コピー
    Private Sub DispCopy()
        Dim strMsg As String = ""

        Try
            ' SaveFormToExcel reports failure through strMsg, which the Finally block shows
            ' together with any exception text.
            Com12.SaveFormToExcel(Me, strMsg)
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)
        Dim strMsg As String = ""

        Try
            '編集中なら確定する
            HideEditor(True)
            ' Any open edit is committed first and the active cell moved to the current row's
            ' first field, so the font change does not leave an editor open.
            spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(0).Retu)

            'フォントを変更する
            Dim fontOld As Drawing.Font = Me.Font
            ' Only the font name is carried over, not its style. The new size is then saved under
            ' "D61" and key FormFontSize for the current user, which ReadUnyo_Settei reads back.
            Me.Font = New Drawing.Font(fontOld.Name, PI_fontSize)

            '運用情報Write
            FK01_WriteUnyoInfo("D61", gstrInpMan,
                               "FormFontSize", CStr(Me.Font.Size),
                               "", True, True, "", "", "", "")

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ReadUnyo_Settei()
        Dim strMsg As String = ""
        Dim wrkReadList As New List(Of gtypUnyoInfo)

        Try

            ' Only the FormFontSize key is used and other keys are ignored. A value that cannot be
            ' converted to Single throws, and the error is shown, as is any message returned by
            ' FK01_GetUnyoInfo.
            With g_Settei
                FK01_GetUnyoInfo("D61", gstrInpMan, "", wrkReadList, strMsg)
                For ii As Integer = 0 To wrkReadList.Count - 1
                    Select Case wrkReadList(ii).UNYO_KEY
                        Case "FormFontSize"
                            .FromFontSize = CType(wrkReadList(ii).UNYO_VAL, Single)
                    End Select

                Next

            End With
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
