''' <summary>
''' Shows the shared g_sMemo text in a label under a fixed title, and closes with a Cancel result
''' when the cancel button is pressed.
''' </summary>
Public Class FRM_DR11_002
    Private Sub FRM_DR11_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "売上参照－メモ"
        Me.lblMemo.Text = g_sMemo
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
