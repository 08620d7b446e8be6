Imports FK01   '環境設定・各種汎用処理

''' <summary>
''' コード変更 (F70) の画面。変更対象と旧コード・新コード(または旧新タブ区切りの変換ファイル)を受け取り、
''' MDL_F70_001 の Change* で一括変更する。変更履歴(運用設定マスタ)の表示もここで行う。
''' </summary>
Public Class FRM_F70_001

    Private Sub FRM_F70_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ErrMsg As String = ""
        Try
            '前面処理
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, ErrMsg) < 0 Then Exit Try
            ' ExecChange casts this index straight to enmTaisyo, so the combo items must stay in
            ' enum order.
            cmbTaisyo.SelectedIndex = 0
        Catch ex As Exception
            ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If ErrMsg <> "" Then
                ' The form is shown first so the error box appears over it.
                Me.Show()
                MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub FRM_F70_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' A log failure while closing is ignored so it never blocks the close.
            Call FK01_WriteOpeLog("終了", "")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>F12:終了</summary>
    Protected Overrides Sub SubF12Syori()
        Me.Close()
    End Sub

    Private Sub btnFile_Click(sender As Object, e As EventArgs) Handles btnFile.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "テキストファイル (*.txt;*.tsv)|*.txt;*.tsv|すべてのファイル (*.*)|*.*"
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFile.Text = dlg.FileName
        End Using
    End Sub

    ''' <summary>F5:実行</summary>
    Protected Overrides Sub SubF5Syori()
        Dim ErrMsg As String = ""
        If MessageBox.Show(cmbTaisyo.Text & "を変更します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        ' The form stays disabled while the change runs; Finally re-enables it even if an
        ' exception escapes.
        Me.Enabled = False
        Try
            If ExecChange(ErrMsg) = 0 Then
                Call FK01_WriteOpeLog("実行", cmbTaisyo.Text)
                Me.Enabled = True
                MessageBox.Show("コード変更が完了しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Inputs are cleared only on success, so a failed run can be retried with the same
                ' values.
                txtOldCd.Text = "" : txtNewCd.Text = "" : txtFile.Text = ""
            Else
                Me.Enabled = True
                MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>F11:履歴表示</summary>
    Protected Overrides Sub SubF11Syori()
        Dim ErrMsg As String = ""
        If ShowRireki(ErrMsg) <> 0 Then
            MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' The display is logged only after it succeeds.
            Call FK01_WriteOpeLog("履歴", "変更履歴の表示")
        End If
    End Sub

    ''' <summary>
    ''' 変更履歴を一覧に表示する
    ''' </summary>
    ''' <returns>0=正常終了 0以外=エラー</returns>
    Friend Function ShowRireki(ByRef PO_ErrMsg As String) As Integer
        Dim lstDate As New List(Of String), lstInfo As New List(Of String), lstNm As New List(Of String)
        lvwRireki.Items.Clear()
        ShowRireki = ReadRireki(txtRireki.Text, lstDate, lstInfo, lstNm, PO_ErrMsg)
        If ShowRireki <> 0 Then Exit Function
        ' Each row takes the entries at the same index in all three lists, so the lists are
        ' expected to have equal length.
        For I As Integer = 0 To lstDate.Count - 1
            lvwRireki.Items.Add(New ListViewItem(New String() {lstDate(I), lstInfo(I), lstNm(I)}))
        Next
    End Function

    ''' <summary>
    ''' 画面の変更対象・旧新コード(変換ファイル指定時はファイルの内容)でコード変更を行う
    ''' </summary>
    ''' <returns>0=正常終了 0以外=エラー(PO_ErrMsgに内容)</returns>
    Friend Function ExecChange(ByRef PO_ErrMsg As String) As Integer
        Dim blnTrans As Boolean = False
        Dim intRtn As Integer
        ' Stays -255 unless the commit succeeds.
        ExecChange = -255
        PO_ErrMsg = ""
        Try
            '変更リスト作成
            m_ChgList.Clear()
            ' A conversion file takes priority, and the old and new code boxes are ignored when it
            ' is given.
            If txtFile.Text.Trim <> "" Then
                If ReadFile(txtFile.Text.Trim, chkSkip1Line.Checked, PO_ErrMsg) <> 0 Then Exit Try
                If m_ChgList.Count = 0 Then
                    PO_ErrMsg = "変換ファイルに変更するコードがありません"
                    Exit Try
                End If
            Else
                If txtOldCd.Text.Trim = "" Then
                    PO_ErrMsg = "旧コードを入力してください"
                    Exit Try
                End If
                If txtNewCd.Text.Trim = "" Then
                    PO_ErrMsg = "新コードを入力してください"
                    Exit Try
                End If
                If txtOldCd.Text.Trim = txtNewCd.Text.Trim Then
                    PO_ErrMsg = "旧コードと新コードが同じです。"
                    Exit Try
                End If
                Dim inf As New MDL_F70_001.ChgInfo
                inf.Initialize(txtOldCd.Text.Trim, txtNewCd.Text.Trim)
                m_ChgList.Add(inf)
            End If

            Dim taisyo As enmTaisyo = CType(cmbTaisyo.SelectedIndex, enmTaisyo)
            ' Validation runs before the transaction opens, so a rejected change leaves nothing to
            ' roll back.
            If ChangeErrCheck(taisyo, PO_ErrMsg) <> 0 Then Exit Try

            '履歴の変更日時・登録者
            m_chgTime = gcnnMain.GetSvrTime(False)
            m_inpmanNm = ""
            If FK02.FK02_Search_Tanto(gstrInpMan, False, FK02.FK02Siyokbn.SiyoAll, "", "") = 0 Then
                m_inpmanNm = FK02.gusrFK02_Tanto.TAN_NM.Trim
            End If

            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました"
                Exit Try
            End If
            ' From here on, Finally rolls back whenever this flag is still set, whether a Change
            ' function failed, the commit failed or an exception occurred.
            blnTrans = True

            m_frmSyori = New FRM_COM09_001(Me, True, New String() {cmbTaisyo.Text & "変更中"})
            ' The bar is sized to the number of code pairs.
            m_frmSyori.SetBarValue(m_ChgList.Count)

            Select Case taisyo
                Case enmTaisyo.TokskCd : intRtn = ChangeTokskCd(PO_ErrMsg)
                Case enmTaisyo.SirskCd : intRtn = ChangeSirskCd(PO_ErrMsg)
                Case enmTaisyo.HinCd : intRtn = ChangeHinCd(PO_ErrMsg)
                Case enmTaisyo.NounyuCd : intRtn = ChangeNounyuCd(PO_ErrMsg)
                Case enmTaisyo.ChokusoCd : intRtn = ChangeChokusoCd(PO_ErrMsg)
                Case enmTaisyo.SoukoCd : intRtn = ChangeSoukoCd(PO_ErrMsg)
                Case enmTaisyo.JigyouCd : intRtn = ChangeJigyouCd(PO_ErrMsg)
                Case enmTaisyo.BukaCd : intRtn = ChangeBukaCd(PO_ErrMsg)
                Case enmTaisyo.TanCd : intRtn = ChangeTanCd(PO_ErrMsg)
                Case enmTaisyo.KozaCd : intRtn = ChangeKozaCd(PO_ErrMsg)
                Case enmTaisyo.TokskBnrCd : intRtn = ChangeTokskBnrCd(PO_ErrMsg)
                Case enmTaisyo.SirskBnrCd : intRtn = ChangeSirskBnrCd(PO_ErrMsg)
                Case enmTaisyo.TikuCd : intRtn = ChangeTikuCd(PO_ErrMsg)
                Case enmTaisyo.KousyuCd : intRtn = ChangeKousyuCd(PO_ErrMsg)
                Case enmTaisyo.KeijouCd : intRtn = ChangeKeijouCd(PO_ErrMsg)
                Case enmTaisyo.TokskRankCd : intRtn = ChangeTokskRankCd(PO_ErrMsg)
            End Select
            If intRtn <> 0 Then Exit Try

            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました"
                Exit Try
            End If
            ' Cleared after commit so Finally does not roll back.
            blnTrans = False
            ExecChange = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If blnTrans Then gcnnMain.RollBack()
            ' The progress window is closed and disposed on every path.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori.Dispose()
                m_frmSyori = Nothing
            End If
        End Try
    End Function

End Class
