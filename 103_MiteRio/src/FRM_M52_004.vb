''' <summary>
''' 商品コピー：新しい商品コードの入力（F11 複写から開く）
''' </summary>
Public Class FRM_M52_004

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A code of only spaces counts as empty; the dialog then stays open with focus on the box.
        If Trim(txtNewHinCd.Text) = "" Then
            MessageBox.Show("新しい商品コードを入力して下さい。", "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtNewHinCd.Focus()
            Exit Sub
        End If
        ' The trimmed code is written back so the caller reads it from txtNewHinCd without spaces.
        txtNewHinCd.Text = Trim(txtNewHinCd.Text)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
