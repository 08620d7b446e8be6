<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M42_005
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboKeisyoNm As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboTaxProcFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboTaxHsuFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboKngHsuFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboKeisyoNm = New MiteRio.Ctl_GcColorCombo()
        Me.cboTaxProcFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboTaxHsuFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboKngHsuFl = New MiteRio.Ctl_GcColorCombo()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Text = "敬称" : Me.Label1.SetBounds(12, 16, 100, 20)
        Me.Label2.Text = "税処理区分" : Me.Label2.SetBounds(12, 44, 100, 20)
        Me.Label3.Text = "税端数区分" : Me.Label3.SetBounds(12, 72, 100, 20)
        Me.Label4.Text = "金額端数区分" : Me.Label4.SetBounds(12, 100, 100, 20)
        Me.cboKeisyoNm.SetBounds(116, 12, 160, 22)
        Me.cboTaxProcFl.SetBounds(116, 40, 160, 22)
        Me.cboTaxHsuFl.SetBounds(116, 68, 160, 22)
        Me.cboKngHsuFl.SetBounds(116, 96, 160, 22)
        Me.btnOK.Text = "登録" : Me.btnOK.SetBounds(110, 132, 80, 28)
        Me.btnCancel.Text = "キャンセル" : Me.btnCancel.SetBounds(196, 132, 80, 28)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.Label3, Me.Label4,
            Me.cboKeisyoNm, Me.cboTaxProcFl, Me.cboTaxHsuFl, Me.cboKngHsuFl, Me.btnOK, Me.btnCancel})
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(292, 172)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "FRM_M42_005"
        Me.Text = "初期値設定"
        Me.ResumeLayout(False)
    End Sub

End Class
