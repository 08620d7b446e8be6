' FRM_D65_003: 複写先の仕入先(加工先)選択画面. Written for D65 from its caller
' (ProcessingInputForm SubF10Syori, 複写): shows the copied slip's supplier
' (g_CopySetting.Old_*), takes the supplier of the new slip (g_CopySetting.New_*, preset from
' the screen) and returns OK with g_CopySetting.New_* set. A code found in the supplier master
' takes the master's names; a supplier not in the master keeps the names typed here.
Public Class FRM_D65_003

    Private Const C_GAMEN_NAME As String = "複写先仕入先選択"

    Private m_clsSirsk As CLS_M42_Sirsk

    Public Sub New(ByVal PI_clsSirsk As CLS_M42_Sirsk)
        InitializeComponent()
        m_clsSirsk = PI_clsSirsk

        With MDL_Main.g_CopySetting
            lblOldSirskCd.Text = .Old_SIRSK_CD
            lblOldSirskNm1.Text = .Old_SIRSK_NM1
            lblOldSirskNm2.Text = .Old_SIRSK_NM2
            txtNewSirskCd.Text = .New_SIRSK_CD
            txtNewSirskNm1.Text = .New_SIRSK_NM1
            txtNewSirskNm2.Text = .New_SIRSK_NM2
        End With
    End Sub

    ''' <summary>仕入先コード確定時、マスタにあれば名称を表示する</summary>
    Private Sub txtNewSirskCd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewSirskCd.Validated
        Dim ErrMsg As String = ""
        If txtNewSirskCd.Text.Trim = "" Then Exit Sub
        If m_clsSirsk.GetOneSirsk(txtNewSirskCd.Text.Trim, ErrMsg) = 0 Then
            txtNewSirskNm1.Text = m_clsSirsk.myData.NM1
            txtNewSirskNm2.Text = m_clsSirsk.myData.NM2
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtNewSirskCd.Text.Trim = "" Then
            MessageBox.Show("仕入先を入力して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtNewSirskCd.Focus()
            Exit Sub
        End If
        Call txtNewSirskCd_Validated(txtNewSirskCd, EventArgs.Empty)

        MDL_Main.g_CopySetting.New_SIRSK_CD = txtNewSirskCd.Text.Trim
        MDL_Main.g_CopySetting.New_SIRSK_NM1 = txtNewSirskNm1.Text.Trim
        MDL_Main.g_CopySetting.New_SIRSK_NM2 = txtNewSirskNm2.Text.Trim

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
