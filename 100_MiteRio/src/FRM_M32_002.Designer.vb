<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M32_002
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents btnText As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.btnText = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Text = "一覧で絞り込んだ得意先を出力します" : Me.Label1.SetBounds(12, 12, 300, 20)
        Me.btnExcel.Name = "btnExcel" : Me.btnExcel.Text = "Excel出力" : Me.btnExcel.SetBounds(12, 44, 96, 30)
        Me.btnText.Name = "btnText" : Me.btnText.Text = "テキスト出力" : Me.btnText.SetBounds(114, 44, 96, 30)
        Me.btnOK.Name = "btnOK" : Me.btnOK.Text = "閉じる" : Me.btnOK.SetBounds(216, 44, 96, 30)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.btnExcel, Me.btnText, Me.btnOK})
        Me.KeyPreview = True
        Me.ClientSize = New System.Drawing.Size(326, 88)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "FRM_M32_002"
        Me.Text = "印刷・出力"
        Me.ResumeLayout(False)
    End Sub

End Class
