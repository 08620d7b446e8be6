Option Strict On
Option Explicit On

' 売上入力 (D11) の複写画面。F10 (複写) から開かれる。
' 複写元の伝票 (g_CopySetting.Old_*) を示し、複写先の得意先コードを受け付けて
' 得意先マスタから名称・税処理・現掛を引き、g_CopySetting.New_* に返す。
Public Class FRM_D11_004

    ''' <summary>
    ''' The customer object supplied by the caller. SetNewToksk runs its lookup and reads myData
    ''' only after that lookup returns 0.
    ''' </summary>
    Private m_clsToksk As CLS_M32_Toksk

    Public Sub New(ByVal PI_clsToksk As CLS_M32_Toksk)
        InitializeComponent()
        m_clsToksk = PI_clsToksk
    End Sub

    Private Sub FRM_D11_004_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The old slip's customer is shown as the code plus both names. The new customer fields
        ' are prefilled from whatever New_* already holds.
        With g_CopySetting
            lblOldToksk.Text = .Old_TOKSK_CD & "  " & .Old_TOKSK_NM1 & " " & .Old_TOKSK_NM2
            txtTokskCd.Text = .New_TOKSK_CD
            lblTokskNm.Text = .New_TOKSK_NM1 & " " & .New_TOKSK_NM2
        End With
    End Sub

    ''' <summary>
    ''' 複写先の得意先を引き、g_CopySetting.New_* に設定する。見つからなければ False。
    ''' </summary>
    Friend Function SetNewToksk(ByVal PI_TokskCd As String, ByRef PO_ErrMsg As String) As Boolean
        PO_ErrMsg = ""
        ' A blank or whitespace-only code fails before any lookup, so g_CopySetting.New_* stays as
        ' it was.
        If PI_TokskCd.Trim = "" Then
            PO_ErrMsg = "得意先コードを入力して下さい。"
            Return False
        End If
        ' Any nonzero return counts as not found. If the lookup left no message, a generic one is
        ' supplied.
        If m_clsToksk.GetOneToksk(PI_TokskCd.Trim, PO_ErrMsg) <> 0 Then
            If PO_ErrMsg = "" Then PO_ErrMsg = "得意先が見つかりません。"
            Return False
        End If
        With g_CopySetting
            ' The code and names are trimmed, while TAX_PROC_FL and GENKAKE_FL are copied
            ' unchanged. The name label is refreshed to match.
            .New_TOKSK_CD = m_clsToksk.myData.CD.Trim
            .New_TOKSK_NM1 = m_clsToksk.myData.NM1.Trim
            .New_TOKSK_NM2 = m_clsToksk.myData.NM2.Trim
            .New_TAX_PROC_FL = m_clsToksk.myData.TAX_PROC_FL
            .New_GENKAKE_FL = m_clsToksk.myData.GENKAKE_FL
            lblTokskNm.Text = .New_TOKSK_NM1 & " " & .New_TOKSK_NM2
        End With
        Return True
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim msg As String = ""
        ' On failure the dialog stays open with focus back on the code, so the user can correct
        ' it. DialogResult becomes OK only after New_* has been filled.
        If Not SetNewToksk(txtTokskCd.Text, msg) Then
            MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtTokskCd.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel does not write to g_CopySetting.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
