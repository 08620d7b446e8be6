Public Class FRM_DR01_002

    Private Sub FRM_DR01_002_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The memo is read once on Load from the quotation shown on the main form.
        lblMemo.Text = g_sMemo
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
