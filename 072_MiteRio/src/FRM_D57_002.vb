' Memo dialog: Load shows g_sMemo, and OK writes the edited text back and returns OK.
Imports GrapeCity.Win.Editors

Public Class FRM_D57_002

    Private Sub FRM_D53_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtMemo.ContentAlignment = System.Drawing.ContentAlignment.TopLeft
        txtMemo.Text = g_sMemo
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        g_sMemo = txtMemo.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel leaves g_sMemo unchanged.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
