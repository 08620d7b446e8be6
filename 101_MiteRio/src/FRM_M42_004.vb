''' <summary>
''' 仕入先登録　複写（個別表示中の仕入先を複写する新規仕入先コードの入力）
''' 呼出側が txtNewSirskCd に元のコードを入れて開き、OK で閉じたときに新しいコードを読む
''' </summary>
Public Class FRM_M42_004

    Private Sub FRM_M42_004_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The box comes prefilled with the source code. Selecting it all lets typing replace it at
        ' once.
        txtNewSirskCd.SelectAll()
        Me.ActiveControl = txtNewSirskCd
    End Sub

    ''' <summary>
    ''' 新規コードのチェック（必須・未登録）
    ''' </summary>
    ''' <returns>0:OK　0以外:NG（PO_ErrMsg に理由）</returns>
    Friend Function CheckNewCd(ByRef PO_ErrMsg As String) As Integer
        Dim strCd As String = Trim(txtNewSirskCd.Text)
        PO_ErrMsg = ""
        If strCd = "" Then
            PO_ErrMsg = "新規仕入先コードを入力してください"
            Return -1
        End If
        ' GetOneSirsk result 0 means the code already exists. Result 15 means it does not exist,
        ' and the message is cleared before going on. Any other result returns -255 with the
        ' message GetOneSirsk left.
        Select Case MDL_M42_Main.m_clsSirsk.GetOneSirsk(strCd, PO_ErrMsg)
            Case 0
                PO_ErrMsg = "仕入先コード「" & strCd & "」は既に登録されています"
                Return -1
            Case 15
                PO_ErrMsg = ""
            Case Else
                Return -255
        End Select
        ' A non-zero result from the case check is rejected. When it left no message, a default
        ' one is supplied.
        If MDL_M42_Main.m_clsSirsk.CheckCd_Lower(strCd, PO_ErrMsg) <> 0 Then
            If PO_ErrMsg = "" Then PO_ErrMsg = "大文字・小文字だけが異なる仕入先コードが既に登録されています"
            Return -1
        End If
        Return 0
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strMsg As String = ""
        If CheckNewCd(strMsg) <> 0 Then
            MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.ActiveControl = txtNewSirskCd
            Exit Sub
        End If
        ' The trimmed text is written back so the caller reads exactly the code that was checked.
        txtNewSirskCd.Text = Trim(txtNewSirskCd.Text)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
