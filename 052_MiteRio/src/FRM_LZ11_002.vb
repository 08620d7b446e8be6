''' <summary>
''' 商品在庫一覧表 詳細設定: the 品区分1-5 and 品分類1-6 filters, the zero-stock exclusion and the page
''' breaks (倉庫・鋼種・形状別) of m_Joken. OK writes them back and the list form searches again; cancel
''' leaves m_Joken as it was.
''' </summary>
Public Class FRM_LZ11_002

    ''' <summary>
    ''' The constructor fills the controls from m_Joken. Any exception is turned into a message box,
    ''' and DialogResult is set to Abort so that the code creating the dialog can tell that setup
    ''' failed. The constructor itself closes nothing.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""

        Try
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' The captions come from the globals gstrHIN_KBN1-5 and gstrHIN_BNR1-6, not from text
            ' set in the designer.
            lblHinKbnNm1.Text = gstrHIN_KBN1
            lblHinKbnNm2.Text = gstrHIN_KBN2
            lblHinKbnNm3.Text = gstrHIN_KBN3
            lblHinKbnNm4.Text = gstrHIN_KBN4
            lblHinKbnNm5.Text = gstrHIN_KBN5
            lblHinBnrNm1.Text = gstrHIN_BNR1
            lblHinBnrNm2.Text = gstrHIN_BNR2
            lblHinBnrNm3.Text = gstrHIN_BNR3
            lblHinBnrNm4.Text = gstrHIN_BNR4
            lblHinBnrNm5.Text = gstrHIN_BNR5
            lblHinBnrNm6.Text = gstrHIN_BNR6

            ' Values are copied untrimmed. Because btnOk_Click trims before storing, what
            ' reappears here is the trimmed text from the last OK.
            With m_Joken
                txtHinKbn1.Text = .HinKbn1
                txtHinKbn2.Text = .HinKbn2
                txtHinKbn3.Text = .HinKbn3
                txtHinKbn4.Text = .HinKbn4
                txtHinKbn5.Text = .HinKbn5
                txtHinBnrCd1.Text = .HinBnrCd1
                txtHinBnrCd2.Text = .HinBnrCd2
                txtHinBnrCd3.Text = .HinBnrCd3
                txtHinBnrCd4.Text = .HinBnrCd4
                txtHinBnrCd5.Text = .HinBnrCd5
                txtHinBnrCd6.Text = .HinBnrCd6
                chkJogai_ZanZero.Checked = .Jogai_ZanZero
                chkKaiPage_Souko.Checked = .KaiPage_Souko
                chkKaiPage_Kousyu.Checked = .KaiPage_Kousyu
                chkKaiPage_Keijou.Checked = .KaiPage_Keijou
            End With

            Me.ActiveControl = txtHinKbn1

        Catch ex As Exception
            ' A StackTrace built here has this constructor as frame 0. The message therefore names
            ' this class and ".ctor", not the method that actually threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LZ11_002_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' While a custom control's drop-down list is open, Escape and F5 are left to that control,
        ' so Escape does not close the whole dialog.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                ' The click handlers ignore sender and e, so passing Nothing is harmless. Escape
                ' behaves exactly like the cancel button.
                btnCancel_Click(Nothing, Nothing)
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        With m_Joken
            ' An empty box stores an empty string. Surrounding spaces are dropped, so a code typed
            ' as " 01 " is stored as "01".
            .HinKbn1 = Trim(txtHinKbn1.Text)
            .HinKbn2 = Trim(txtHinKbn2.Text)
            .HinKbn3 = Trim(txtHinKbn3.Text)
            .HinKbn4 = Trim(txtHinKbn4.Text)
            .HinKbn5 = Trim(txtHinKbn5.Text)
            .HinBnrCd1 = Trim(txtHinBnrCd1.Text)
            .HinBnrCd2 = Trim(txtHinBnrCd2.Text)
            .HinBnrCd3 = Trim(txtHinBnrCd3.Text)
            .HinBnrCd4 = Trim(txtHinBnrCd4.Text)
            .HinBnrCd5 = Trim(txtHinBnrCd5.Text)
            .HinBnrCd6 = Trim(txtHinBnrCd6.Text)
            .Jogai_ZanZero = chkJogai_ZanZero.Checked
            .KaiPage_Souko = chkKaiPage_Souko.Checked
            .KaiPage_Kousyu = chkKaiPage_Kousyu.Checked
            .KaiPage_Keijou = chkKaiPage_Keijou.Checked
        End With

        ' DialogResult is set before Close so the caller reading the result sees OK rather than
        ' the Cancel a plain close would give.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' m_Joken is not touched on this path, so earlier edits in the boxes are simply discarded.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
