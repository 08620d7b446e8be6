<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M42_004
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNewSirskCd As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNewSirskCd = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Text = "新規仕入先コード" : Me.Label1.SetBounds(12, 16, 110, 20)
        Me.txtNewSirskCd.SetBounds(126, 12, 120, 22) : Me.txtNewSirskCd.MaxLength = 14
        Me.txtNewSirskCd.Name = "txtNewSirskCd"
        Me.btnOK.Text = "OK" : Me.btnOK.SetBounds(80, 48, 80, 28)
        Me.btnCancel.Text = "キャンセル" : Me.btnCancel.SetBounds(166, 48, 80, 28)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtNewSirskCd, Me.btnOK, Me.btnCancel})
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(262, 88)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "FRM_M42_004"
        Me.Text = "複写"
        Me.ResumeLayout(False)
    End Sub

End Class
