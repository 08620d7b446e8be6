''' <summary>
''' A modal condition dialog that loads the shared m_Joken condition record into its controls, lets
''' the user edit warehouse code, five item categories and three exclusion checkboxes, and pick a
''' printer. The constructor fills the labels from global category names, calls InitControl, then
''' fills and preselects the printer combo. OK calls SetJoken to write the controls back into
''' m_Joken and stores the chosen printer in the ini file before closing with DialogResult.OK. On a
''' startup failure DialogResult becomes Abort, which the caller can check after showing the form.
''' </summary>
Public Class FRM_LZ13_002

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""
        ' Receives the printer name saved by an earlier OK click, read from the ini section the OK
        ' handler writes to.
        Dim strZenkaiPrinterNm As String = ""

        Try
            '-------------------------------------------------------------------------------
            ' ショートカットキー設定
            '-------------------------------------------------------------------------------
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '-------------------------------------
            ' ラベル設定
            '-------------------------------------

            lblHinKbnNm1.Text = gstrHIN_KBN1
            lblHinKbnNm2.Text = gstrHIN_KBN2
            lblHinKbnNm3.Text = gstrHIN_KBN3
            lblHinKbnNm4.Text = gstrHIN_KBN4
            lblHinKbnNm5.Text = gstrHIN_KBN5

            '-------------------------------------
            ' 画面初期化
            '-------------------------------------
            If InitControl(strMsg) < 0 Then
                ' InitControl has already shown the message.
                strMsg = ""
                ' Abort has to be set here because the Finally block only sets it when strMsg is
                ' non-empty. Clearing strMsg keeps that block from showing a second message box.
                DialogResult = System.Windows.Forms.DialogResult.Abort
                Exit Sub
            End If

            '=======================================================================================
            ' デフォルトプリンタ(前回終了時の設定)をセット
            '=======================================================================================
            Dim pPrinter As String = ""
            ' Stays empty unless the ini read returns 0 with a non-empty value. The section name
            ' swaps "002" for "001" in the form name, so FRM_LZ13_002 reads section FRM_LZ13_001.
            Dim pZenkaiPrinter As String = ""
            Dim pWanPrinter As String = ""

            ' 前回設定されていたプリンタをセット
            If Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", strZenkaiPrinterNm) = 0 And strZenkaiPrinterNm <> "" Then
                pZenkaiPrinter = Trim(strZenkaiPrinterNm)
            End If

            ' +++++++++++++++++++++++++++++++++++++++++++++++++++
            ' ワンタッチ印刷設定(ini)チェック
            ' +++++++++++++++++++++++++++++++++++++++++++++++++++
            pWanPrinter = Com02_CheckWanPrinter(pZenkaiPrinter, "", False)

            ' コンボボックス設定
            Dim tppPrinter() As String = FK04_GetPrinter(pPrinter)
            ' Each name that FK04_GetPrinter returns becomes one combo item. pPrinter, passed in
            ' empty, is the name selected below when no one-touch printer applies.
            For i As Integer = 0 To tppPrinter.Length - 1
                cboPrinter.Items.Add(tppPrinter(i))
            Next

            ' ワンタッチ印刷設定にプリンターが設定されており選択されている場合
            If pWanPrinter <> "" Then
                ' The one-touch printer, when set, takes precedence over pPrinter.
                FK04_GetComboSelectIndex(cboPrinter, pWanPrinter, True, 0, 1)
            Else
                ' 既定のプリンタ設定
                FK04_GetComboSelectIndex(cboPrinter, pPrinter, True, 0, 1)
                'プリンタの指定がない場合、先頭のプリンタを選択状態にする
                If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                    ' Falls back to the first printer when no name matched. An empty list keeps
                    ' index -1, and the OK handler then refuses to close.
                    cboPrinter.SelectedIndex = 0
                End If
            End If

            ' Focus starts on the warehouse code.
            Me.ActiveControl = txtSoukoCd

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 is this method, so the message ends with this class and method name.
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' This runs for any caught exception. The form still exists after the constructor
                ' returns, so the caller has to check for Abort.
                DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

#Region "----------------- 画面コントロール系 -----------------"

    ''' <summary>
    ''' キー押下時処理
    ''' </summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベント引数</param>
    Private Sub FRM_LZ13_002_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' While a custom dropdown is open, the keys are left to it so Esc or Enter does not close
        ' the dialog or move focus.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Escape
                ' 終了処理
                e.Handled = True
                ' Esc takes the same path as the Cancel button.
                btnCancel_Click(Nothing, Nothing)
                Exit Sub
            Case Keys.Enter
                ' 次のコントロールにフォーカス移動
                If Me.ActiveControl.Name = "txtHinKbn5" Then
                    e.Handled = True
                    Me.ActiveControl = chkJogai_Insu0
                    Exit Sub
                ElseIf Me.ActiveControl.Name = "chkJogai_All0" Then
                    e.Handled = True
                    Me.ActiveControl = cboPrinter
                    Exit Sub
                End If
            Case Keys.F5
                ' 実行処理
                e.Handled = True
                ' F5 acts exactly like clicking OK.
                btnOk_Click(Nothing, Nothing)
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' 実行処理
    ''' </summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベント引数</param>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Dim strMsg As String = ""

        Try
            ' On failure SetJoken fills strMsg and returns -255. Exit Sub inside Try still runs
            ' Finally, which shows that message.
            If SetJoken(strMsg) < 0 Then
                Exit Sub
            End If

            ' m_Joken has already been updated by now, so a missing printer leaves the new
            ' conditions saved but keeps the dialog open.
            If Trim(cboPrinter.Text) = "" Then
                Me.ActiveControl = cboPrinter
                MessageBox.Show("プリンタを選択してください", "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '=======================================================================================
            ' プリンターの使用履歴を保持
            '=======================================================================================
            Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)

            ' The printer choice has just been saved to the same ini section the constructor
            ' reads, so the next opening preselects it.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' キャンセル処理
    ''' </summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベント引数</param>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Closes without calling SetJoken, so m_Joken keeps its values from before the dialog
        ' opened.
        Me.Close()
    End Sub

#End Region

#Region "----------------- 内部処理系 -----------------"

    ''' <summary>
    ''' 画面初期化
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常終了 0以外=異常終了</returns>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        ' -255 remains the result unless every assignment below completes.
        InitControl = -255

        Try
            ' Copies each field of the condition record into its matching control, the reverse of
            ' SetJoken.
            With m_Joken
                txtSoukoCd.Text = .SoukoCd : txtSoukoCd.CdCheck()
                txtHinKbn1.Text = .HinKbn1
                txtHinKbn2.Text = .HinKbn2
                txtHinKbn3.Text = .HinKbn3
                txtHinKbn4.Text = .HinKbn4
                txtHinKbn5.Text = .HinKbn5
                chkJogai_Insu0.Checked = .Jogai_Insu0
                chkJogai_Jur0.Checked = .Jogai_Jur0
                chkJogai_All0.Checked = .Jogai_All0
            End With

            InitControl = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            ' This method shows its own error, which is why the constructor clears strMsg after a
            ' negative result.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Copies the controls back into m_Joken. Unlike InitControl it never shows a message and
    ''' leaves display to the caller through PO_ErrMsg.
    ''' </summary>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        SetJoken = -255

        Try
            With m_Joken
                .SoukoCd = txtSoukoCd.Text
                .HinKbn1 = txtHinKbn1.Text
                .HinKbn2 = txtHinKbn2.Text
                .HinKbn3 = txtHinKbn3.Text
                .HinKbn4 = txtHinKbn4.Text
                .HinKbn5 = txtHinKbn5.Text
                .Jogai_Insu0 = chkJogai_Insu0.Checked
                .Jogai_Jur0 = chkJogai_Jur0.Checked
                .Jogai_All0 = chkJogai_All0.Checked
            End With

            ' 0 tells btnOk_Click to continue with the printer check.
            SetJoken = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function

#End Region

End Class
