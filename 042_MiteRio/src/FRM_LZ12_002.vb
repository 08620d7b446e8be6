' Collects the print conditions for the 商品台帳 report (five category codes, four with/without data
' choices, four exclusion checkboxes) and the printer to use. The constructor fills the controls
' from the shared m_Joken through InitControl and preselects the printer saved in the INI file, or
' the default printer. OK copies the controls back into m_Joken through SetJoken, stores the
' chosen printer under the same INI key and closes with DialogResult.OK. A setup failure leaves
' the result as Abort. Escape cancels, F5 confirms and Enter moves focus in a fixed order through
' the later controls.
Imports VBReport.Viewer

Public Class FRM_LZ12_002

#Region "初期処理"

    Public Sub New()
        '初期化
        Me.InitializeComponent()

        Dim strMsg As String = ""
        Dim sTmp As String = ""

        Try
            'EnterでTAB
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            lblHinKbnNm1.Text = gstrHIN_KBN1
            lblHinKbnNm2.Text = gstrHIN_KBN2
            lblHinKbnNm3.Text = gstrHIN_KBN3
            lblHinKbnNm4.Text = gstrHIN_KBN4
            lblHinKbnNm5.Text = gstrHIN_KBN5

            '初期設定
            If Me.InitControl(strMsg) < 0 Then
                ' InitControl has already shown the message.
                strMsg = ""
                ' Return still runs Finally, but with strMsg empty it only leaves the Abort result
                ' for the caller.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Return
            End If

            Dim sDftPrinter As String = ""
            Dim sWinPrinter As String = ""
            Dim sWanPrinter As String = ""

            ' The INI section is the form name with "002" replaced by "001" (FRM_LZ12_002 becomes
            ' FRM_LZ12_001), the same section btnOk_Click writes to. The saved name is used only
            ' when the read returns 0 and the value is non-empty.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", sTmp) = 0 And sTmp <> "" Then
                sWinPrinter = Trim(sTmp)
            End If

            ' A non-empty result here is the name preselected in the printer list. Otherwise the
            ' default printer is used.
            sWanPrinter = Com02.Com02_CheckWanPrinter(sWinPrinter, "", False)

            Dim strArry() As String

            'プリンタコンボにプリンタ名を表示する
            strArry = FK04_GetPrinter(sDftPrinter)

            For i As Integer = 0 To strArry.Length - 1
                ' Each printer name is added as both the display text and the value.
                cboPrinter.AddList(strArry(i), strArry(i))
            Next

            If sWanPrinter <> "" Then
                FK04_GetComboSelectIndex(cboPrinter, sWanPrinter, True, 0, 1)
            Else
                FK04_GetComboSelectIndex(cboPrinter, sDftPrinter, True, 0, 1)
                ' Only the default-printer branch falls back to the first entry. If the saved name
                ' is not in the list, nothing may be selected, and OK then asks for a printer.
                If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then cboPrinter.SelectedIndex = 0
            End If

            Me.ActiveControl = txtHinKbn1

        Catch ex As Exception
            ' Frame 0 is the current method, so the message names the exception, the class and the
            ' method that failed.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Sub
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Skipped while a custom dropdown is open, so Escape and Enter act on the dropdown, and while
    ''' the form is disabled.
    ''' </summary>
    Private Sub FRM_LZ12_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        'ファンクション定義
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode

            Case Windows.Forms.Keys.Escape
                '印刷キャンセル
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)

            Case Windows.Forms.Keys.Enter
                'フォーカス移動
                Select Case Me.ActiveControl.Name
                    ' Enter from the last category field goes to whichever option of that pair is
                    ' checked, not always to the first one.
                    Case "txtHinKbn5"
                        e.Handled = True
                        If radNskDataAri.Checked = True Then
                            '入/出庫データ有
                            Me.ActiveControl = radNskDataAri
                        Else
                            '入/出庫データ無
                            Me.ActiveControl = radNskDataNasi
                        End If

                    ' Enter from the last radio pair starts the walk through the four exclusion
                    ' checkboxes and ends on the printer combo. Keys not matched here are left
                    ' unhandled for the shortcut setup made in the constructor.
                    Case "radMacDataAri", "radMacDataNasi"
                        e.Handled = True
                        Me.ActiveControl = chkJogai_Hassei0

                    Case "chkJogai_Hassei0"
                        e.Handled = True
                        Me.ActiveControl = chkJogai_StartZan0

                    Case "chkJogai_StartZan0"
                        e.Handled = True
                        Me.ActiveControl = chkJogai_EndZan0

                    Case "chkJogai_EndZan0"
                        e.Handled = True
                        Me.ActiveControl = chkJogai_All0

                    Case "chkJogai_All0"
                        e.Handled = True
                        Me.ActiveControl = cboPrinter

                End Select

            Case Windows.Forms.Keys.F5
                '印刷実行
                e.Handled = True
                btnOk_Click(Nothing, Nothing)

        End Select

    End Sub

#End Region

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strMsg As String = ""

        ' SetJoken runs before the printer check, so m_Joken is already updated even when the
        ' dialog stays open for a missing printer. If SetJoken fails, its message is in strMsg and
        ' Exit Sub lets Finally show it.
        Try
            '条件設定
            If SetJoken(strMsg) < 0 Then Exit Sub

            'プリンタ未選択
            If Trim(cboPrinter.Text) = "" Then
                Me.ActiveControl = cboPrinter
                MessageBox.Show("プリンタを選択してください", "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Saving here lets the constructor preselect this printer the next time the dialog
            ' opens.
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)

            Me.DialogResult = Windows.Forms.DialogResult.OK

            Me.Close()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Sub
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closing without setting DialogResult leaves m_Joken unchanged, and a modal caller receives
    ''' Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

#Region "画面設定（初期表示・入力／出力）"

    ''' <summary>
    ''' Returns 0 once every control is filled from m_Joken, otherwise -255 after showing the error
    ''' itself. Each Boolean checks one radio of its pair, so each pair starts with exactly one
    ''' option selected.
    ''' </summary>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        InitControl = -255

        Try
            With m_Joken
                txtHinKbn1.Text = .HinKbn1
                txtHinKbn2.Text = .HinKbn2
                txtHinKbn3.Text = .HinKbn3
                txtHinKbn4.Text = .HinKbn4
                txtHinKbn5.Text = .HinKbn5
                If .NskData = True Then
                    radNskDataAri.Checked = True
                Else
                    radNskDataNasi.Checked = True
                End If
                If .CutData = True Then
                    radCutDataAri.Checked = True
                Else
                    radCutDataNasi.Checked = True
                End If
                If .PrdData = True Then
                    radPrdDataAri.Checked = True
                Else
                    radPrdDataNasi.Checked = True
                End If
                If .MacData = True Then
                    radMacDataAri.Checked = True
                Else
                    radMacDataNasi.Checked = True
                End If

                chkJogai_Hassei0.Checked = .Jogai_Hassei0
                chkJogai_StartZan0.Checked = .Jogai_StartZan0
                chkJogai_EndZan0.Checked = .Jogai_EndZan0
                chkJogai_All0.Checked = .Jogai_All0
            End With

            InitControl = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' This is the reverse of InitControl. Only the "Ari" radio of each pair is read, since its
    ''' pair partner is the opposite value. Unlike InitControl, it does not show errors; it leaves
    ''' them in PO_ErrMsg for the caller.
    ''' </summary>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer

        SetJoken = -255

        Try
            With m_Joken
                .HinKbn1 = txtHinKbn1.Text
                .HinKbn2 = txtHinKbn2.Text
                .HinKbn3 = txtHinKbn3.Text
                .HinKbn4 = txtHinKbn4.Text
                .HinKbn5 = txtHinKbn5.Text

                .NskData = radNskDataAri.Checked
                .CutData = radCutDataAri.Checked
                .PrdData = radPrdDataAri.Checked
                .MacData = radMacDataAri.Checked

                .Jogai_Hassei0 = chkJogai_Hassei0.Checked
                .Jogai_StartZan0 = chkJogai_StartZan0.Checked
                .Jogai_EndZan0 = chkJogai_EndZan0.Checked
                .Jogai_All0 = chkJogai_All0.Checked

            End With

            ' Reached only after all twelve fields are copied, so a 0 result means m_Joken fully
            ' matches the screen.
            SetJoken = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function

#End Region

End Class
