''' <summary>
''' 複写先選択画面（仕入入力 D31 の F10 複写から開く）。元の画面の代わりに書いた、いちばん素朴な形。
''' 複写元の仕入先 (g_CopySetting.Old_*) を示し、複写先の仕入先コードを受け取る。OK で
''' 仕入先マスタを読み、g_CopySetting.New_SIRSK_CD / New_SIRSK_NM1 / NM2 / New_TAX_PROC_FL / New_GENKAKE_FL を設定する。
''' </summary>
Public Class FRM_D31_004
    Inherits System.Windows.Forms.Form

    Private Const C_GAMEN_NAME As String = "複写先選択"

    ''' <summary>
    ''' This is the caller's master object. SetCopySirsk reads its myData after each successful
    ''' GetOneSirsk, so the object keeps the last supplier that was found.
    ''' </summary>
    Private m_clsSirsk As CLS_M42_Sirsk

    Friend WithEvents lblOld As Label
    Friend WithEvents lblNew_Title As Label
    Friend WithEvents txtSirskCd As TextBox
    Friend WithEvents lblSirskNm As Label
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button

    ''' <param name="PI_clsSirsk">仕入先マスタの読み出しに使う呼び出し元のクラス</param>
    Public Sub New(ByVal PI_clsSirsk As CLS_M42_Sirsk)
        m_clsSirsk = PI_clsSirsk
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblOld = New Label With {.Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(420, 20)}
        Me.lblNew_Title = New Label With {.Location = New Drawing.Point(12, 44), .Size = New Drawing.Size(90, 20), .Text = "複写先仕入先"}
        Me.txtSirskCd = New TextBox With {.Location = New Drawing.Point(104, 42), .Size = New Drawing.Size(120, 20), .MaxLength = 14}
        Me.lblSirskNm = New Label With {.Location = New Drawing.Point(230, 44), .Size = New Drawing.Size(200, 20)}
        Me.btnOk = New Button With {.Location = New Drawing.Point(250, 80), .Size = New Drawing.Size(85, 28), .Text = "OK"}
        Me.btnCancel = New Button With {.Location = New Drawing.Point(345, 80), .Size = New Drawing.Size(85, 28), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {lblOld, lblNew_Title, txtSirskCd, lblSirskNm, btnOk, btnCancel})
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New Drawing.Size(444, 120)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = C_GAMEN_NAME
    End Sub

    ''' <summary>
    ''' Every value shown comes from g_CopySetting, so the caller must fill the Old_* fields, and
    ''' any earlier New_* choice, before it opens the dialog.
    ''' </summary>
    Private Sub FRM_D31_004_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With g_CopySetting
            lblOld.Text = "複写元仕入先：" & .Old_SIRSK_CD & "  " & .Old_SIRSK_NM1 & " " & .Old_SIRSK_NM2
            txtSirskCd.Text = .New_SIRSK_CD
            lblSirskNm.Text = .New_SIRSK_NM1 & " " & .New_SIRSK_NM2
        End With
    End Sub

    ''' <summary>複写先の仕入先を読んで g_CopySetting に置く。0:正常 15:仕入先なし 他:エラー</summary>
    Friend Function SetCopySirsk(ByVal PI_SirskCd As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' A blank or whitespace-only code returns 15 before any lookup, the same code that is used
        ' for a supplier that is not registered.
        If PI_SirskCd.Trim = "" Then
            PO_ErrMsg = "複写先の仕入先を入力して下さい。"
            Return 15
        End If
        Dim nRtn As Integer = m_clsSirsk.GetOneSirsk(PI_SirskCd.Trim, PO_ErrMsg, MstDef.defFindSiyoKbn.SiyoOn)
        ' A 15 from the lookup gets the not-registered message. Any other non-zero code is
        ' returned with the message that GetOneSirsk left.
        If nRtn = 15 Then PO_ErrMsg = "入力された仕入先は登録されていません。"
        If nRtn <> 0 Then Return nRtn
        ' g_CopySetting changes only after a successful lookup, so a failed OK leaves the earlier
        ' New_* values untouched.
        With g_CopySetting
            .New_SIRSK_CD = m_clsSirsk.myData.CD.Trim
            .New_SIRSK_NM1 = m_clsSirsk.myData.NM1.Trim
            .New_SIRSK_NM2 = m_clsSirsk.myData.NM2.Trim
            .New_TAX_PROC_FL = m_clsSirsk.myData.TAX_PROC_FL
            .New_GENKAKE_FL = m_clsSirsk.myData.GENKAKE_FL
        End With
        Return 0
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim sErr As String = ""
        ' On failure the dialog stays open with focus back on the code box. DialogResult becomes
        ' OK only after g_CopySetting has been updated, and Cancel closes through the button's own
        ' DialogResult.
        If SetCopySirsk(txtSirskCd.Text, sErr) <> 0 Then
            MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSirskCd.Focus()
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
