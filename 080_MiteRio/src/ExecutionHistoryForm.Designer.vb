<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExecutionHistoryForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstRireki As System.Windows.Forms.ListBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.lstRireki = New System.Windows.Forms.ListBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lstRireki.Location = New System.Drawing.Point(12, 12)
        Me.lstRireki.Size = New System.Drawing.Size(660, 380)
        Me.lstRireki.Name = "lstRireki"
        Me.btnClose.Location = New System.Drawing.Point(582, 400)
        Me.btnClose.Size = New System.Drawing.Size(90, 28)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Text = "閉じる"
        Me.ClientSize = New System.Drawing.Size(684, 440)
        Me.Controls.Add(Me.lstRireki)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "ExecutionHistoryForm"
        Me.Text = "実行履歴"
        Me.ResumeLayout(False)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
