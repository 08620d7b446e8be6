''' <summary>
''' 詳細条件 of 商品損益一覧表: 品区分, 品分類 and the report options of m_Joken. OK stores them in
''' m_Joken and the list form searches again; the options are saved by the list form's WriteIni.
''' </summary>
Public Class FRM_LZ21_002

    ''' <summary>
    ''' Any exception while filling the captions or the controls is turned into one message in
    ''' Finally, and DialogResult is set to Abort so the form does not report OK or Cancel.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        Dim strMsg As String = ""
        Try
            ' Captions for the five 品区分 and six 品分類 fields come from shared global names, so they
            ' match the rest of the program.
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

            '初期設定
            Call InitControl()

            ' Focus starts on the first 品区分 box.
            Me.ActiveControl = txtHinKbn1

        Catch ex As Exception
            ' Frame 0 is this constructor, so the message names it and its class.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LZ21_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Esc and F5 go through the same handlers as the buttons, and Handled stops the key from
        ' being processed further.
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' SetJoken must run before DialogResult is set to OK, so that m_Joken already holds the new
    ''' conditions when the dialog returns.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        '条件設定
        Call SetJoken()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is copied on Cancel, so m_Joken keeps the values it had before the dialog
        ' opened.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>m_Joken → 画面</summary>
    Friend Sub InitControl()
        ' Each control is filled from m_Joken, so reopening the dialog shows the values last
        ' accepted with OK.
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
            chkKaiPage_Kousyu.Checked = .KaiPage_Kousyu
            chkKaiPage_Keijou.Checked = .KaiPage_Keijou
            chkJogai_AllZero.Checked = .Jogai_AllZero
            chkHyojo_Insu.Checked = .Hyojo_Insu
            chkHyojo_Jur.Checked = .Hyojo_Jur
        End With
    End Sub

    ''' <summary>画面 → m_Joken</summary>
    Friend Sub SetJoken()
        With m_Joken
            ' Trim removes leading and trailing spaces, so a box that holds only spaces is stored
            ' as an empty string.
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
            ' These five options are the same keys that ReadIni loads and WriteIni saves as "1" or
            ' "0".
            .KaiPage_Kousyu = chkKaiPage_Kousyu.Checked
            .KaiPage_Keijou = chkKaiPage_Keijou.Checked
            .Jogai_AllZero = chkJogai_AllZero.Checked
            .Hyojo_Insu = chkHyojo_Insu.Checked
            .Hyojo_Jur = chkHyojo_Jur.Checked
        End With
    End Sub

End Class
