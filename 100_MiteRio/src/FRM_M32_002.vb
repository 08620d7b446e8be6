''' <summary>
''' 得意先一覧印刷（呼び出し側は ShowDialog・Dispose のみ）。
''' </summary>
Public Class FRM_M32_002
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnClose As New Button With {.Text = "閉じる"}

    Public Sub New()
        Me.Text = "得意先一覧印刷"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Drawing.Size(300, 80)
        btnClose.SetBounds(200, 40, 80, 26)
        Me.Controls.Add(btnClose)
        Me.CancelButton = btnClose
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
