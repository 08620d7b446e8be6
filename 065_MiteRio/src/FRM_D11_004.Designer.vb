<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_D11_004
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblOldToksk = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTokskCd = New System.Windows.Forms.TextBox()
        Me.lblTokskNm = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "複写元得意先"
        Me.lblOldToksk.Location = New System.Drawing.Point(110, 15)
        Me.lblOldToksk.Size = New System.Drawing.Size(330, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.Label2.Text = "複写先得意先"
        Me.txtTokskCd.Location = New System.Drawing.Point(110, 45)
        Me.txtTokskCd.MaxLength = 12
        Me.txtTokskCd.Size = New System.Drawing.Size(100, 23)
        Me.txtTokskCd.TabIndex = 0
        Me.lblTokskNm.Location = New System.Drawing.Point(220, 48)
        Me.lblTokskNm.Size = New System.Drawing.Size(220, 20)
        Me.btnOk.Location = New System.Drawing.Point(250, 85)
        Me.btnOk.Size = New System.Drawing.Size(90, 28)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(350, 85)
        Me.btnCancel.Size = New System.Drawing.Size(90, 28)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "キャンセル"
        Me.ClientSize = New System.Drawing.Size(455, 125)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.lblOldToksk, Me.Label2, Me.txtTokskCd, Me.lblTokskNm, Me.btnOk, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "売上伝票複写"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblOldToksk As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As System.Windows.Forms.TextBox
    Friend WithEvents lblTokskNm As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
