' Edits the memo held in the shared g_sMemo. Load shows it, OK copies the edited text back and
' closes with DialogResult.OK, and Cancel closes without writing anything.
Option Strict On
Option Explicit On

Imports MiteRio.FKDef
Imports GrapeCity.Win.Editors

' 受注入力 (D06) のメモ入力画面（メモボタンから開く）。g_sMemo で受け渡す。
' このフォームは欠けていたため、売上入力のメモ画面 (065 FRM_D11_002) を写して書いたもの。
Public Class FRM_D06_002

    Private Sub FRM_D06_002_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load

        txtMemo.ContentAlignment = System.Drawing.ContentAlignment.TopLeft
        txtMemo.Text = g_sMemo
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        g_sMemo = txtMemo.Text
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' g_sMemo keeps the value Load showed, so the caller's memo stays as it was.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
