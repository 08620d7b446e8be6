''' <summary>
''' Dialog that edits the shared g_sMemo text: the text is loaded when the form opens and written
''' back only on OK.
''' </summary>
Public Class FRM_D53_002



    Private Sub FRM_D53_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.txtMemo.ContentAlignment = System.Drawing.ContentAlignment.TopLeft

        Me.txtMemo.Text = g_sMemo

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Cancel leaves g_sMemo unchanged; only this path copies the edited text back.
        g_sMemo = Me.txtMemo.Text

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
