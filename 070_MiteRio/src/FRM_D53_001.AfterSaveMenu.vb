' Handles what the form does after its background save finishes, plus helper actions: launching
' another program without waiting, printing the inspection list, and a title menu whose settings
' are stored as operation info. SubAfterKousinBtn reads the result left in m_BgKousin to choose
' the next mode, field values and focus, then re-enables the form and reports errors.
' KickMstExe_NoWait registers the program ID, starts the external executable and hands polling to
' bgwKick_NoWait. The DoWork and RunWorkerCompleted handlers share m_BgKick_NoWait for the target
' ID and the error text. ReadUnyo_Settei fills g_Settei from stored values, and the settings
' dialog and ChangeFromSettei_* methods apply g_Settei to the screen and write it back.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports FarPoint.Win.Spread

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region "定数、メンバー変数"

#End Region

#Region "フォーム開始前処理＆終了後処理"

#End Region

#Region "イベントハンドラ"

#End Region

#Region "マウスクリックイベント"

    '更新ボタンのクリック
    Private Sub SubAfterKousinBtn()
        ' Runs after the background save has finished and is driven by m_BgKousin. Result decides
        ' whether anything changes, TaskType picks the follow-up mode, and FocusRow, FocusCol and
        ' FocusCtl decide where the cursor lands. WK_Err collects only exceptions raised here;
        ' save errors stay in m_BgKousin.ErrMsg.
        Dim WK_Err As String = ""
        Try
            Select Case m_BgKousin.Result
                Case bgKousinResult.Ok
                    Select Case m_BgKousin.TaskType
                        Case bgKousinType.DataInsert
                            ' After an insert the form returns to Add_1, and KENSYU_DATA_NO is
                            ' reset to 0 so the target no longer carries the number of the record
                            ' just stored.
                            Call SubChangeMode(MyMode.Add_1)
                            If m_BgKousin.Result = bgKousinResult.Ok Then
                                m_Target.KENSYU_DATA_NO = 0
                            End If
                            ' When the number is not typed by hand, the next number is proposed as
                            ' the saved number plus one and focus skips to the date field. For
                            ' example, a saved KENSYU_NO of "105" puts "106" in the box. With
                            ' manual numbering the cursor goes to the number box instead. CInt
                            ' throws on a non-numeric KENSYU_NO, and the Catch reports it.
                            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                                If m_BgKousin.Result = bgKousinResult.Ok Then
                                    txtKensyuNo.Text = CStr(CInt(m_KensyuNew.KENSYU_NO) + 1)
                                    ' Modified is cleared so the box does not report the proposed
                                    ' number as a user change.
                                    txtKensyuNo.Modified = False
                                End If
                                m_BgKousin.FocusCtl = txtHenkYmd
                            Else
                                m_BgKousin.FocusCtl = txtKensyuNo
                            End If
                        ' Update and delete return to their first-stage modes with the cursor on
                        ' the number box.
                        Case bgKousinType.DataUpdate
                            Call SubChangeMode(MyMode.Edit_1)
                            m_BgKousin.FocusCtl = txtKensyuNo
                        Case bgKousinType.DataDelete
                            Call SubChangeMode(MyMode.Delete_1)
                            m_BgKousin.FocusCtl = txtKensyuNo
                    End Select
            End Select
        Catch ex As Exception
            ' The error text is the exception message plus the type and method name from frame 0
            ' of a new stack trace, which is the method building the message; the same pattern
            ' recurs in every Catch below.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                     sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                     sf.GetMethod.Name
        Finally
            ' The Finally runs whether the save succeeded, failed or threw, so the form is shown
            ' and re-enabled here before any message box appears.
            FK01_FncToTopGamenEx(Me.Handle, "")

            Me.Show()
            Me.Enabled = True

            Try
                ' A FocusRow other than -1 means the save recorded a Spread cell: the editor is
                ' closed, the grid is focused and the editor reopens at that cell. Otherwise the
                ' recorded control gets focus, but only if it is enabled. FocusCtl is cleared
                ' afterwards so a later run does not reuse it, and focus errors are swallowed so
                ' the messages below still appear.
                If m_BgKousin.FocusRow <> -1 Then
                    Call HideEditor(False)
                    Call Me.spd1.Focus()
                    Call ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)
                Else
                    If m_BgKousin.FocusCtl IsNot Nothing Then
                        If m_BgKousin.FocusCtl.Enabled = True Then
                            m_BgKousin.FocusCtl.Focus()
                        End If
                    End If
                End If
                m_BgKousin.FocusCtl = Nothing
            Catch ex As Exception
                '何もしない
            End Try


            ' Save errors from m_BgKousin are shown first in their own box. Then the wait-kick
            ' error text is placed ahead of any exception text from this method. When both are
            ' present, one box shows the kick error, a blank line, then the exception text.
            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If WK_Err = "" Then
                WK_Err = m_BgKick_WithWait.ErrMsg
            Else
                If m_BgKick_WithWait.ErrMsg <> "" Then
                    WK_Err = m_BgKick_WithWait.ErrMsg & vbNewLine & vbNewLine & WK_Err
                End If
            End If
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '20160402 "品質向上の為の仕様変更について　その３"　ID:40088 Start
            If m_bAutoDenpyoBox = True _
                  AndAlso m_BgKousin.Result = bgKousinResult.Ok Then
                ' This runs only after a successful save with m_bAutoDenpyoBox set, and only in
                ' Edit_1 or Delete_1. It simulates an F4 press on the number box by calling its
                ' KeyDown handler directly. After an insert the mode is Add_1, so this does not
                ' fire for new records.
                If m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1 Then
                    Call txtKensyuNo_KeyDown(txtKensyuNo, New KeyEventArgs(Keys.F4))
                End If
            End If
            '20160402 "品質向上の為の仕様変更について　その３"　ID:40088 End
        End Try
    End Sub


#Region "ノーウエイトで他のDLLをKICK"

    ''' <summary>
    ''' Starts another program without waiting for it to exit. bPgEntried, bCallDllOK and bEndOK
    ''' record how far the launch got, so the Finally can undo exactly the steps already taken. Only
    ''' when bEndOK is set does the form stay disabled, leaving bgwKick_NoWait_RunWorkerCompleted to
    ''' re-enable it.
    ''' </summary>
    Private Sub KickMstExe_NoWait(ByVal PI_MstPgName As String, _
                          ByVal PI_MstPgId As String, _
                          ByVal PI_MstExeName As String, _
                          ByVal PI_Cd As String)

        Dim sErr As String = ""
        Dim intRet As Integer
        Dim sExeFullPath As String = ""
        Dim sParam As String = ""
        Dim sOtherPgId As String = ""
        Dim sOtherPgName As String = ""
        Dim bPgEntried As Boolean = False
        Dim bCallDllOK As Boolean = False
        Dim bEndOK As Boolean = False

        Try
            ' The shared kick state is initialised before TaskType and TargetPgId are set; the
            ' worker handlers read both fields later.
            With m_BgKick_NoWait
                .Initialize()
                .TaskType = bgKickType.Mst_NoWait
                .TargetPgId = PI_MstPgId
            End With

            ' The form stays disabled for the whole launch, and any early exit re-enables it in
            ' the Finally. The command line built below holds six space-separated values: company
            ' code, input person, terminal, terminal name, a literal 0 and the trimmed code.
            Me.Enabled = False


            '絶対パスを作成
            Call Com05_PathBuild(gstrExeDirNm, PI_MstExeName, sExeFullPath)

            'パラメータを設定
            sParam = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & 0 & " " & PI_Cd.Trim

            '表示可能かチェック
            If CheckHyojiPG(PI_MstPgId, PI_MstPgName, "", sErr) <> 0 Then
                ' A non-zero check result stops before anything is registered, so the Finally only
                ' re-enables the form and shows sErr.
                Exit Try
            End If

            '手前の画面をBLUE化(トップ画面をBLUE化)
            If FK01_FncToTopGamen(Me.Handle, sErr) < 0 Then
                Exit Try
            End If

            'PGID登録チェック 他PC含む
            intRet = FK01_FncEntry_PGID(PI_MstPgId, sOtherPgId, sOtherPgName, sErr, False)
            ' A positive result means another terminal already runs the program, and sErr is
            ' replaced with a refusal message naming it. A negative result keeps whatever text the
            ' registration call left in sErr. In both cases nothing has been registered, so no
            ' clear is attempted.
            If intRet <> 0 Then
                If intRet > 0 Then
                    sErr = "他の端末で 『" & sOtherPgName & "』 が起動されているため、" & vbNewLine & _
                           "この端末で 『" & PI_MstPgName & "』 を起動することはできません。"

                End If

                'PGID未登録時は終了(未登録はあり得ないが IF文はしょうがないので残した）
                Exit Try
            End If
            ' From here on a failure must release the registered ID, which the Finally does when
            ' the process has not been started.
            bPgEntried = True

            '戻り値：　Nothing:エラー　else:OK
            Dim prcMst As System.Diagnostics.Process = System.Diagnostics.Process.Start(sExeFullPath, sParam)
            ' Process.Start can return Nothing without throwing, so that case is reported as a
            ' launch failure.
            If prcMst Is Nothing Then
                sErr = "『" & PI_MstPgName & "』の起動に失敗しました。"
                Exit Try
            End If
            ' Disposing releases only this Process object's resources; the started program keeps
            ' running.
            prcMst.Dispose()
            bCallDllOK = True

            'PGID確認
            bgwKick_NoWait.RunWorkerAsync()
            ' Once polling has started, bEndOK stops the Finally from re-enabling the form, and
            ' RunWorkerCompleted does it instead. If RunWorkerAsync throws, bCallDllOK is already
            ' set, so the registered ID is kept.
            bEndOK = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErr = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                sf.GetMethod.Name

        Finally
            ' This is the undo path for any exit before bEndOK. It restores the top window,
            ' re-enables the form and shows the error. It clears the ID only when the ID was
            ' registered but the process never started, and reports a failed clear with the text
            ' that call returns.
            If bEndOK = False Then
                '手前の画面を元に戻す
                FK01_FncToTopGamen(Me.Handle, "")

                Me.Enabled = True

                If sErr <> "" Then
                    MessageBox.Show(sErr, C_GAMEN_NAME, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                '起動失敗したら、自分は PGIDクリアする
                If bPgEntried = True Then
                    If bCallDllOK = False Then
                        intRet = FK01_FncClear_PGID(PI_MstPgId, sErr)

                        If intRet <> 0 Then
                            MessageBox.Show(sErr, C_GAMEN_NAME, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                    End If
                End If
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Runs on a worker thread and polls ReadPgHandle for the target ID. e.Result starts at a
    ''' non-zero placeholder, so any exit through Exit Try or an exception reaches
    ''' RunWorkerCompleted as a failure. Only the path that reaches the end sets 0.
    ''' </summary>
    Private Sub bgwKick_NoWait_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_NoWait.DoWork
        Dim IntTryCnt As Integer
        Dim rCtl As Integer

        Try

            e.Result = -255 '仮

            m_BgKick_NoWait.ErrMsg = ""

            IntTryCnt = 0

' Each pass waits 100 ms before reading. A result of 0 succeeds at once, and any value other than
' 0 or End_NoReset ends with the failure result. End_NoReset retries; once the counter passes 500,
' after about 50 seconds of waiting, the loop falls through and still reports success.
GetStartMsg_Nowait:
            '起動したアプリのメッセージを取得する
            Sleep(100)

            rCtl = ReadPgHandle(m_BgKick_NoWait.TargetPgId, m_BgKick_NoWait.ErrMsg)
            Select Case rCtl
                Case 0
                Case MSG_CTL_TYPE.End_NoReset
                    IntTryCnt = IntTryCnt + 1
                    If IntTryCnt <= 500 Then  '500回チェック？
                        GoTo GetStartMsg_Nowait
                    End If

                Case Else
                    Exit Try
            End Select

            e.Result = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            m_BgKick_NoWait.ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name

        End Try

    End Sub


    Private Sub bgwKick_NoWait_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_NoWait.ProgressChanged
        '今の所 使わない

    End Sub


    ''' <summary>
    ''' Runs after DoWork ends. Any result other than 0 shows the worker's error text, or a generic
    ''' background-error message when DoWork left that text empty. The form is re-enabled only for
    ''' Mst_NoWait, the case where KickMstExe_NoWait left it disabled.
    ''' </summary>
    Private Sub bgwKick_NoWait_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_NoWait.RunWorkerCompleted
        Dim WK_Err As String = ""

        Try
            Select Case CType(e.Result, Integer)
                Case 0 'OK
                Case Else
                    If m_BgKick_NoWait.ErrMsg <> "" Then
                        WK_Err = m_BgKick_NoWait.ErrMsg
                    Else
                        WK_Err = "バックグラウンド処理でエラーが発生しました。"
                    End If

            End Select


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name

        Finally
            If m_BgKick_NoWait.TaskType = bgKickType.Mst_NoWait Then
                Me.Enabled = True
            End If
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Prints the inspection list for the saved record. The SokudenPreviewOn value under section
    ''' FRM_DL15_001 of this program's INI file picks the path. A value of "0" starts KensyuHakko on
    ''' a separate thread and returns at once. Any other value prints here synchronously and reports
    ''' WK_Err.
    ''' </summary>
    Private Sub Sokuden_Kensyu_NoWait()
        Dim WK_Err As String = ""
        Dim strSokudenPreviewOn_DL15 As String = ""

        Try
            '前段でローカルINIに書き込み
            strSokudenPreviewOn_DL15 = ""
            Call Com05_IniGet(gstrMyPgIniFullPath, "FRM_DL15_001", "SokudenPreviewOn", strSokudenPreviewOn_DL15)

            If strSokudenPreviewOn_DL15 = "0" Then
                ' The earlier thread object is only released; it is not stopped or waited for
                ' before the new thread starts.
                If Not m_BgPrint_Kensyu Is Nothing Then
                    m_BgPrint_Kensyu = Nothing
                End If
                m_BgPrint_Kensyu = New System.Threading.Thread(AddressOf Me.KensyuHakko)
                m_BgPrint_Kensyu.Start()
            Else
                Call PrintJikko_DL15(Nothing, m_KensyuNew.KENSYU_DATA_NO, False, WK_Err)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    '2014.03.10 DL15結果パネルをEnterキー以外で消し去られた場合に対応
    Private Sub KensyuHakko()
        ' Thread body for the background print. m_OnPrint_KensyuList is true while printing runs
        ' and is reset in the Finally even when printing throws. Any message box here is raised
        ' from this worker thread.
        Dim WK_Err As String = ""
        Try
            m_OnPrint_KensyuList = True
            Call PrintJikko_DL15(Nothing, m_KensyuNew.KENSYU_DATA_NO, False, WK_Err)
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name
        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            m_OnPrint_KensyuList = False
        End Try
    End Sub

    ''' <summary>
    ''' Always unchecks the immediate-print box and decides whether it is visible. AndAlso binds
    ''' tighter than OrElse, so the box is hidden when editing is not permitted or the mode is none
    ''' of Add_1, Edit_1 and Edit_2. For example, Delete_1 with editing permitted still hides it.
    ''' Otherwise it is visible only if the list-print permission allows use.
    ''' </summary>
    Private Sub SetPrintCheck()
        Dim WK_Err As String = ""

        Try
            If m_GamenKyoka.EditValue = False OrElse _
               m_Mode <> MyMode.Add_1 AndAlso m_Mode <> MyMode.Edit_1 AndAlso m_Mode <> MyMode.Edit_2 Then

                With chkSokudenKensyu
                    .Checked = False
                    .Visible = False
                End With
            Else
                With chkSokudenKensyu
                    .Checked = False
                    .Visible = FK01_Kengen_CanUse(g_nKyokaKbn_KensyuLst)
                End With
            End If


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                     sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                     sf.GetMethod.Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the title menu from the standard items of FK01_SetTitleMenu plus an extra submenu
    ''' holding a settings entry and two font-size entries. Each top-level ToolStripMenuItem and
    ''' each of its direct dropdown items is wired to TitleMenuItem_Click, including the extra
    ''' submenu itself; deeper levels are not wired. The texts set here must match the Case strings
    ''' in TitleMenuItem_Click exactly.
    ''' </summary>
    Private Sub SetMyTitleMenu()
        Dim WK_Err As String = ""

        '表示を元に戻したため、こちらは利用しない　2018/11/07
        Try
            Dim SubMenu_Sonota As ToolStripMenuItem
            Dim SubMenu_Settei As ToolStripMenuItem
            Dim SubMenu_FontSizeLarge As ToolStripMenuItem
            Dim SubMenu_FontSizeSmall As ToolStripMenuItem

            FK01_SetTitleMenu(titleMenu)

            SubMenu_Sonota = New ToolStripMenuItem
            SubMenu_Sonota.Text = "その他(&O)"
            titleMenu.Items.Add(SubMenu_Sonota)

            SubMenu_Settei = New ToolStripMenuItem
            SubMenu_Settei.Text = "伝票設定(&D)"
            SubMenu_Sonota.DropDownItems.Add(SubMenu_Settei)

            SubMenu_FontSizeLarge = New ToolStripMenuItem
            SubMenu_FontSizeLarge.Text = "フォントサイズ大(&B)"
            SubMenu_Sonota.DropDownItems.Add(SubMenu_FontSizeLarge)

            SubMenu_FontSizeSmall = New ToolStripMenuItem
            SubMenu_FontSizeSmall.Text = "フォントサイズ小(&S)"
            SubMenu_Sonota.DropDownItems.Add(SubMenu_FontSizeSmall)

            For i As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf (titleMenu.Items(i)) Is ToolStripMenuItem Then
                    AddHandler CType(titleMenu.Items(i), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click
                    With CType(titleMenu.Items(i), ToolStripMenuItem)
                        For j As Integer = 0 To .DropDownItems.Count - 1
                            AddHandler .DropDownItems(j).Click, AddressOf TitleMenuItem_Click
                        Next
                    End With
                End If
            Next

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Shared click handler. An item with a Tag is a program to open: the Tag goes to FK01_OpenPg,
    ''' with a wait cursor held for one second. Items without a Tag are recognised by their exact
    ''' Text, so the submenu parent, which matches no Case, does nothing.
    ''' </summary>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim WK_Err As String = ""

        Try
            Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If tsmi.Tag IsNot Nothing Then
                '別のメニュー項目を選択した時にカーソルを待機中に変える
                Me.Cursor = Cursors.WaitCursor
                FK01_OpenPg(CType(tsmi.Tag, String))
                System.Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else
                Select Case tsmi.Text
                    Case "伝票設定(&D)"
                        ' The editor is closed and the active cell re-set before the dialog opens.
                        ' If the dialog is not confirmed with OK, Exit Sub leaves without applying
                        ' anything, though the Finally still runs. After OK the display settings
                        ' are applied first. The header is shrunk only when it is visible and the
                        ' mode is Add_2, Delete_2 or Edit_2, and the function settings are written
                        ' last.
                        HideEditor(True)
                        'Spreadの現在のセルが見えなくなるため
                        Me.spd1.ActiveSheet.SetActiveCell(Me.m_curRow, m_SpdInfo.Fld(0).Retu)

                        Dim frm As New FRM_D53_006
                        If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                        Call ChangeFromSettei_Hyoji()

                        If grpHd.Visible = True Then
                            If m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.Delete_2 OrElse m_Mode = MyMode.Edit_2 Then
                                ShrinkHeaderPanel(WK_Err)
                            End If
                        End If

                        Call ChangeFromSettei_Kinou()

                    ' The font entries step the current size up or down by one. A size that
                    ' reaches 0 makes the new Font throw, and ChangeFromSettei_FontSize catches
                    ' and shows that error.
                    Case "フォントサイズ大(&B)"
                        Call ChangeFromSettei_FontSize(Me.Font.Size + 1)

                    Case "フォントサイズ小(&S)"
                        Call ChangeFromSettei_FontSize(Me.Font.Size - 1)

                End Select
            End If
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Applies the display settings in g_Settei to the screen and stores them. Only index 0 changes
    ''' the screen: it shows or hides the memo button and label, and when showing them also makes
    ''' the button's parent visible. Hiding leaves the parent as it is. Each item is written as "1"
    ''' or "0", under the input person when gunyHYOJI_SETTEI_TANTO is Ari and under "9999"
    ''' otherwise, matching where ReadUnyo_Settei reads them.
    ''' </summary>
    Private Sub ChangeFromSettei_Hyoji()
        Dim WK_Err As String = ""

        Try
            Dim target As Control
            With g_Settei
                For i As Integer = 0 To .Hyoji_ItemName.Count - 1
                    Dim blnValue As Boolean = .Hyoji_ItemValue(i)
                    target = Nothing
                    Select Case i
                        Case 0
                            btnMemo.Visible = blnValue
                            lblMemo.Visible = blnValue
                            target = btnMemo
                    End Select
                    If target IsNot Nothing Then
                        If blnValue Then
                            target.Parent.Visible = True
                        End If
                    End If

                    Dim strWriteM As String = .Hyoji_ItemName(i)
                    If gunyHYOJI_SETTEI_TANTO = FKDef.genmKyokaKbn.Ari Then
                        Call FK01_WriteUnyoInfo("D53", gstrInpMan, strWriteM, _
                                                If(blnValue, "1", "0"), "", True, True, "", "", "")
                    Else
                        Call FK01_WriteUnyoInfo("D53", "9999", strWriteM, _
                                                If(blnValue, "1", "0"), "", True, True, "", "", "")
                    End If
                Next
            End With
            ' Cell state is reset once per record because the rows advance by DanSuu. For example,
            ' DanSuu 2 with 6 rows visits rows 0, 2 and 4.
            For i As Integer = 0 To Me.spd1_Main.RowCount - 1 Step m_SpdInfo.DanSuu
                Call SpdSetCellState_OneLine(i)
            Next
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Stores each function setting as "1" or "0", always under the input person whatever
    ''' gunyHYOJI_SETTEI_TANTO says, so ReadUnyo_Settei's second read finds them.
    ''' </summary>
    Private Sub ChangeFromSettei_Kinou()
        Dim WK_Err As String = ""

        Try
            With g_Settei
                For i As Integer = 0 To .Kinou_ItemName.Count - 1
                    Dim blnValue As Boolean = .Kinou_ItemValue(i)
                    Dim strWriteM As String = .Kinou_ItemName(i)
                    Call FK01_WriteUnyoInfo("D53", gstrInpMan, strWriteM, _
                                            If(blnValue, "1", "0"), "", True, True, "", "", "")
                Next
            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Closes the editor and re-sets the active cell first. Then it keeps the font family, changes
    ''' only the size, and stores the resulting Me.Font.Size under FormFontSize for the input
    ''' person.
    ''' </summary>
    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)
        Dim WK_Err As String = ""

        Try
            Call HideEditor(True)
            'Spreadの現在のセルが見えなくなるため
            Me.spd1.ActiveSheet.SetActiveCell(Me.m_curRow, m_SpdInfo.Fld(0).Retu)

            Dim oldFont As Font = Me.Font
            Me.Font = New Font(oldFont.Name, PI_fontSize)
            Call FK01_WriteUnyoInfo("D53", gstrInpMan, "FormFontSize", CStr(Me.Font.Size), "", True, True, "", "", "")
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Loads stored settings into g_Settei in two reads. Display items come from the input person
    ''' or "9999", using the same gunyHYOJI_SETTEI_TANTO switch used when writing. Function items
    ''' and FormFontSize always come from the input person. A value of "1" means True and anything
    ''' else False; keys that match no item are ignored, and items with no stored key keep their
    ''' current value.
    ''' </summary>
    Private Sub ReadUnyo_Settei()
        Dim WK_Err As String = ""
        Dim lstUnyo As New List(Of gtypUnyoInfo)

        Try
            With g_Settei
                If gunyHYOJI_SETTEI_TANTO = FKDef.genmKyokaKbn.Ari Then
                    Call FK01_GetUnyoInfo("D53", gstrInpMan, "", lstUnyo, WK_Err)
                Else
                    Call FK01_GetUnyoInfo("D53", "9999", "", lstUnyo, WK_Err)
                End If
                For i As Integer = 0 To lstUnyo.Count - 1
                    Dim strKey As String = lstUnyo(i).UNYO_KEY
                    Dim blnValue As Boolean = (lstUnyo(i).UNYO_VAL = "1")
                    For j As Integer = 0 To .Hyoji_ItemName.Count - 1
                        If strKey = .Hyoji_ItemName(j) Then
                            .Hyoji_ItemValue(j) = blnValue
                            Exit For
                        End If
                    Next
                Next

                Call FK01_GetUnyoInfo("D53", gstrInpMan, "", lstUnyo, WK_Err)
                For i As Integer = 0 To lstUnyo.Count - 1
                    Dim strKey As String = lstUnyo(i).UNYO_KEY
                    Dim blnValue As Boolean = (lstUnyo(i).UNYO_VAL = "1")
                    If strKey = "FormFontSize" Then
                        ' CSng throws on a non-numeric stored size; the Catch then shows the
                        ' error, and the remaining entries are not applied.
                        .FromFontSize = CSng(lstUnyo(i).UNYO_VAL)
                    Else
                        For j As Integer = 0 To .Kinou_ItemName.Count - 1
                            If strKey = .Kinou_ItemName(j) Then
                                .Kinou_ItemValue(j) = blnValue
                                Exit For
                            End If
                        Next
                    End If
                Next
            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_GAMEN_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region

End Class
