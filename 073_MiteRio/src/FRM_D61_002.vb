''' <summary>
''' Edits the shared module-level memo g_sMemo in a dialog. Loading copies it into the text box, OK
''' writes the text back and closes with DialogResult.OK, and Cancel closes with
''' DialogResult.Cancel, leaving g_sMemo unchanged.
''' </summary>
Public Class FRM_D61_002
    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_D61_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtMemo.ContentAlignment = ContentAlignment.TopLeft
        txtMemo.Text = g_sMemo
    End Sub
    ''' <summary>
    ''' OKボタン押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Only the OK path writes the edited text back to the shared memo.
        g_sMemo = txtMemo.Text
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' キャンセルボタン押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
