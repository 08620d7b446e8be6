<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M52_004
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblNewHinCd = New System.Windows.Forms.Label()
        Me.txtNewHinCd = New Ctl_GcColorText(Me.components)
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblNewHinCd
        '
        Me.lblNewHinCd.Location = New System.Drawing.Point(12, 18)
        Me.lblNewHinCd.Size = New System.Drawing.Size(110, 20)
        Me.lblNewHinCd.Text = "新しい商品コード"
        '
        'txtNewHinCd
        '
        Me.txtNewHinCd.Location = New System.Drawing.Point(128, 15)
        Me.txtNewHinCd.Size = New System.Drawing.Size(160, 22)
        Me.txtNewHinCd.MaxLength = 20
        Me.txtNewHinCd.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(128, 52)
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.Text = "OK"
        Me.btnOK.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(213, 52)
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.TabIndex = 2
        '
        'FRM_M52_004
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(304, 92)
        Me.Controls.Add(Me.lblNewHinCd)
        Me.Controls.Add(Me.txtNewHinCd)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M52_004"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品コピー"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblNewHinCd As System.Windows.Forms.Label
    Friend WithEvents txtNewHinCd As Ctl_GcColorText
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
