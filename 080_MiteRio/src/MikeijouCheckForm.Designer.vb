<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MikeijouCheckForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstMikeijou As System.Windows.Forms.ListBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.lstMikeijou = New System.Windows.Forms.ListBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lstMikeijou.Location = New System.Drawing.Point(12, 12)
        Me.lstMikeijou.Size = New System.Drawing.Size(560, 340)
        Me.lstMikeijou.Name = "lstMikeijou"
        Me.btnClose.Location = New System.Drawing.Point(482, 360)
        Me.btnClose.Size = New System.Drawing.Size(90, 28)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Text = "閉じる"
        Me.ClientSize = New System.Drawing.Size(584, 400)
        Me.Controls.Add(Me.lstMikeijou)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "MikeijouCheckForm"
        Me.Text = "未計上伝票一覧"
        Me.ResumeLayout(False)
    End Sub

End Class
