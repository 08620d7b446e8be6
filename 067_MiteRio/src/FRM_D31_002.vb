Public Class FRM_D31_002

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FRM_D31_002_Load(sender As Object, e As EventArgs) Handles Me.Load
        'テキストの配置
        txtMemo.ContentAlignment = ContentAlignment.TopLeft

        'テキスト設定
        txtMemo.Text = g_sMemo
    End Sub

    ''' <summary>
    ''' 確定ボタン押下時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' The shared memo is written back only here. Cancel, Esc or closing the window leaves
        ' g_sMemo unchanged.
        g_sMemo = txtMemo.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' キャンセルボタン押下時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The designer also makes this the form's CancelButton, so Esc ends here with the same
        ' result.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
