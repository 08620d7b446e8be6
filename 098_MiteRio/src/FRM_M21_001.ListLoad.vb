' Loads the list for one of nineteen supplementary classification kinds into the Spread sheet when
' the user picks a radio button, and sets the function-key buttons for the current screen mode.
' The radio handler guards unsaved input, highlights the chosen button and maps its caption to an
' enmTaisyo value. FncShowItiran then stores that value in m_curTaisyo, locks the form and starts
' bgWorkerHyoji, whose DoWork reads m_curTaisyo to fetch rows into shared data fields. m_curTaisyo
' must therefore be set before the worker starts. An enabled btnF5 is read as the sign of unsaved
' input, and each method catches its own errors and shows them in a message box titled 補助分類登録.
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_M21_001
    Inherits FRM_COM01_001

#Region "<<メンバー変数>>"


#End Region

    ''' <summary>
    ''' 機能     :画面モードに応じて画面状態を設定する
    ''' 返り値   :なし
    ''' </summary>
    ''' <param name="PI_Mode">(INPUT) MyMode - 画面モード</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' strMsg collects either the bad-mode notice or an exception text, and the Finally block
        ' shows it once, so both paths report through the same message box.
        Dim strMsg As String = ""
        Try

            Select Case PI_Mode
                ' InitErr hides the entry panel and turns off every key from F5 to F11, leaving
                ' nothing on the screen to act on.
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                ' Init shows the panel with only F6, F8 and F10 usable; F5 stays off until the
                ' Changed mode turns it on.
                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.Changed
                    ' Changed only ever turns F5 on, and only when at least one of the add, edit
                    ' or delete rights is held; the other keys keep the state the previous mode
                    ' gave them, e.g. Init followed by Changed leaves F6, F8 and F10 usable, with
                    ' F5 on if any flag is True.
                    If m_kengenAdd Or m_kengenEdt Or m_kengenDel Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    End If

                ' An unknown mode builds an error text but does not leave the Try, so m_mode is
                ' still assigned below.
                Case Else
                    strMsg = "入力パラメータが不正です。" & ControlChars.CrLf & _
                                "PI_Mode = " & CStr(PI_Mode) & _
                                "  SubChangeModeプロシージャ"

            End Select

            ' The mode is stored after the buttons are set; if a call above throws, the Catch
            ' skips this assignment and m_mode keeps its previous value.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim l_trace As New StackTrace
            ' Frame 0 of a new StackTrace is this method itself, so the text names this class and
            ' method rather than the point where the exception arose.
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & l_trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & l_trace.GetFrame(0).GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '分類ラジオボタン変更イベント
    Private Sub radTaisyo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radTkBnr.CheckedChanged, radSkBnr.CheckedChanged, radHnBnr1.CheckedChanged, radHnBnr2.CheckedChanged, radHnBnr3.CheckedChanged _
                                                                                                           , radHnBnr4.CheckedChanged, radHnBnr5.CheckedChanged, radHnBnr6.CheckedChanged _
                                                                                                           , radSoBnr.CheckedChanged, radTiku.CheckedChanged, radTani.CheckedChanged _
                                                                                                           , radKeisyo.CheckedChanged, radMitTeki.CheckedChanged, radTekiyou.CheckedChanged _
                                                                                                           , radKousyu.CheckedChanged, radKeijou.CheckedChanged, radTokskRank.CheckedChanged _
                                                                                                           , radHyoumen.CheckedChanged, radKakouSyu.CheckedChanged
        Dim strMsg As String = ""
        Dim blnDiscard As Boolean = False
        Try
            ' Switching radios raises CheckedChanged on both the button being cleared and the one
            ' being set; only the newly checked one goes on.
            If Not DirectCast(sender, RadioButton).Checked Then
                Exit Sub
            End If

            ' The cell editor is closed before any prompt or reload; ShowEditor reopens it at the
            ' active cell if the user refuses to discard.
            HideEditor(True)

            '画面の入力データをチェックする
            Dim l_radSender As RadioButton = DirectCast(sender, RadioButton)
            If btnF5.Enabled Then   '保存されていない場合
                ' m_bnrRad is indexed by the enmTaisyo value held in m_curTaisyo, so the array
                ' order has to match the enum order.
                If m_bnrRad(m_curTaisyo) Is l_radSender Then    '同一行をクリックされたら何もせず終わり
                    Exit Sub
                End If

                blnDiscard = True

                If blnDiscard Then
                    If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "補助分類登録", _
                         MessageBoxButtons.YesNo, _
                         MessageBoxIcon.Question, _
                         MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then

                        ' Re-checking the previous button raises this handler again for that
                        ' button; the nested call stops at the same-button test above because F5
                        ' is still enabled, so no reload or second prompt happens.
                        m_bnrRad(m_curTaisyo).Checked = True
                        ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                        Exit Sub
                    End If
                End If
            End If

            ' 0 To 18 covers the 19 buttons this handler is wired to; only the sender gets
            ' m_colorSelected, and every other button reverts to the common button colour.
            For i1 As Integer = 0 To 18
                If m_bnrRad(i1) Is l_radSender Then
                    m_bnrRad(i1).BackColor = m_colorSelected
                Else
                    m_bnrRad(i1).BackColor = FK01.gcolorButtonBack
                End If
            Next

            ' The caption, not the control, picks the list: fixed texts for most kinds and the
            ' FK01.gstrHIN_BNR1–6 values for the HnBnr buttons, so those buttons must carry
            ' exactly those texts. A caption matching no case loads nothing, although the
            ' highlight has already moved.
            Select Case l_radSender.Text
                Case "得意先分類"
                    FncShowItiran(enmTaisyo.TkBnr)
                Case "仕入先分類"
                    FncShowItiran(enmTaisyo.SkBnr)
                Case FK01.gstrHIN_BNR1
                    FncShowItiran(enmTaisyo.HnBnr1)
                Case FK01.gstrHIN_BNR2
                    FncShowItiran(enmTaisyo.HnBnr2)
                Case FK01.gstrHIN_BNR3
                    FncShowItiran(enmTaisyo.HnBnr3)
                Case FK01.gstrHIN_BNR4
                    FncShowItiran(enmTaisyo.HnBnr4)
                Case FK01.gstrHIN_BNR5
                    FncShowItiran(enmTaisyo.HnBnr5)
                Case FK01.gstrHIN_BNR6
                    FncShowItiran(enmTaisyo.HnBnr6)
                Case "倉庫分類"
                    FncShowItiran(enmTaisyo.SoBnr)
                Case "地区"
                    FncShowItiran(enmTaisyo.Tiku)
                Case "単位"
                    FncShowItiran(enmTaisyo.Tani)
                Case "敬称"
                    FncShowItiran(enmTaisyo.Keisyo)
                Case "見積摘要"
                    FncShowItiran(enmTaisyo.MitTeki)
                Case "摘要"
                    FncShowItiran(enmTaisyo.Tekiyou)
                Case "鋼種"
                    FncShowItiran(enmTaisyo.Kousyu)
                Case "形状"
                    FncShowItiran(enmTaisyo.Keijou)
                Case "得意先ランク"
                    FncShowItiran(enmTaisyo.TokskRank)
                Case "表面処理"
                    FncShowItiran(enmTaisyo.Hyoumen)
                Case "加工種別"
                    FncShowItiran(enmTaisyo.KakouSyu)
            End Select

        Catch ex As Exception
            Dim l_trace As New StackTrace
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & l_trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & l_trace.GetFrame(0).GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Function FncShowItiran(ByVal PI_Taisyo As enmTaisyo) As Integer
        Dim strMsg As String = ""
        ' l_RtnCod starts at -255 and becomes 0 only once the worker has been started; the radio
        ' handler ignores the value.
        Dim l_RtnCod As Integer = -255

        Try
            lblSetumei.Text = ""
            ' The form is disabled and the wait cursor and Ani_ProgressRev1 animation are started,
            ' but none of this is undone on the success path, so the form stays locked after this
            ' returns while the worker runs.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
            m_curSht = enmSht.Bnr
            ' m_curTaisyo must be set before RunWorkerAsync because DoWork reads it to choose the
            ' fetch; m_curSht selects the Bnr sheet of spdMaster.
            m_curTaisyo = PI_Taisyo
            spdMaster.ActiveSheetIndex = m_curSht
            ' Clearing to zero rows keeps the previous kind's rows from showing while the new data
            ' loads.
            spdMaster.ActiveSheet.RowCount = 0
            '一覧表示
            bgWorkerHyoji.RunWorkerAsync() 'DoWorkへ
            l_RtnCod = 0

        Catch ex As Exception
            Dim l_trace As New StackTrace
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & l_trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & l_trace.GetFrame(0).GetMethod.Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return l_RtnCod
    End Function

    Private Sub bgWorkerHyoji_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Dim strMsg As String = ""
        Try

            ' -255 is set first so that each early Exit Sub on a negative fetch result, and any
            ' caught exception, leaves the failure code in e.Result; only a full pass reaches the
            ' 0 below.
            e.Result = -255

            ' Most kinds fill the shared m_bnrData, while MitTeki, Tekiyou, Kousyu, Keijou and
            ' Hyoumen each fill their own field, so code reading the loaded rows has to choose the
            ' field by m_curTaisyo.
            Select Case m_curTaisyo
                Case enmTaisyo.TkBnr
                    ' A negative return from a fetch is treated as failure; strMsg is handed to
                    ' the call and, if it comes back non-empty, the Finally block shows it.
                    If m_clsTkBnr.GetTokskBnr(m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.SkBnr
                    If m_clsSkBnr.GetSirskBnr(m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                ' The six HnBnr kinds share GetHinBnr and differ only in the string "1" to "6"
                ' passed first, e.g. HnBnr4 passes "4".
                Case enmTaisyo.HnBnr1
                    If m_clsHnBnr.GetHinBnr("1", m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.HnBnr2
                    If m_clsHnBnr.GetHinBnr("2", m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.HnBnr3
                    If m_clsHnBnr.GetHinBnr("3", m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.HnBnr4
                    If m_clsHnBnr.GetHinBnr("4", m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.HnBnr5
                    If m_clsHnBnr.GetHinBnr("5", m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.HnBnr6
                    If m_clsHnBnr.GetHinBnr("6", m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.SoBnr
                    If m_clsSoBnr.GetSoukoBnr(m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.Tiku
                    If m_clsTiku.GetTiku(m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.Tani
                    If m_clsTani.GetTani(m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.Keisyo
                    If m_clsKeisyo.GetKeisyo(m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.MitTeki
                    If m_clsMitTeki.GetMitTekiyo(m_MitTekiData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.Tekiyou
                    If m_clsTekiyou.GetTekiyou(m_tekiyouData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.Kousyu
                    If m_clsKousyu.GetKousyu(m_kousyuData, strMsg) < 0 Then
                        Exit Sub
                    End If

                Case enmTaisyo.Keijou
                    If m_clsKeijou.GetKeijou(m_keijouData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.TokskRank
                    If m_clsTokskRank.GetTokskRank(m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If

                Case enmTaisyo.Hyoumen
                    If m_clsHyomen.GetHyoumen(m_HyoumenData, strMsg) < 0 Then
                        Exit Sub
                    End If
                Case enmTaisyo.KakouSyu
                    If m_clsKakouSyu.GetKakouSyu(m_bnrData, strMsg) < 0 Then
                        Exit Sub
                    End If
            End Select
            ' An m_curTaisyo value matching no case also reaches here and reports 0 without
            ' fetching anything.
            e.Result = 0

        Catch ex As Exception
            ' The exception is caught here, so the worker never ends with an error of its own;
            ' failure shows only as e.Result staying -255.
            Dim l_trace As New StackTrace
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & l_trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & l_trace.GetFrame(0).GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Has no body; DoWork in this file never calls ReportProgress, so the busy state is conveyed
    ''' by the Ani_ProgressRev1 animation started in FncShowItiran.
    ''' </summary>
    Private Sub bgWorkerHyoji_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub


End Class
