''' <summary>
''' 複写（F11）：複写先の新しい得意先コードを入力する。
''' </summary>
Public Class FRM_M32_004
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller reads the new code from this box after OK.
    ''' </summary>
    Friend WithEvents txtNewTokskCd As New MiteRio.Ctl_GcColorText
    Friend WithEvents btnOK As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "キャンセル"}

    Public Sub New()
        Me.Text = "複写"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Drawing.Size(330, 90)
        Dim lbl As New Label With {.Text = "新しいコード"}
        lbl.SetBounds(10, 14, 100, 20)
        txtNewTokskCd.SetBounds(120, 12, 190, 22)
        btnOK.SetBounds(130, 52, 80, 26) : btnCancel.SetBounds(220, 52, 90, 26)
        Me.Controls.AddRange(New Control() {lbl, txtNewTokskCd, btnOK, btnCancel})
        ' No AcceptButton is set, so Enter does not confirm. Only the OK button or its click does.
        Me.CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Trim makes an all-space entry count as empty. The box text itself is left untrimmed, so
        ' the caller gets it as typed.
        If Trim(txtNewTokskCd.Text) = "" Then
            MessageBox.Show("コードを入力してください", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' DialogResult stays unset here, so the dialog remains open for another try.
            Me.ActiveControl = txtNewTokskCd
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
