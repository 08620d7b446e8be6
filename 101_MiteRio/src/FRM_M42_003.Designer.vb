<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M42_003
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents radSimeTuki As System.Windows.Forms.RadioButton
    Friend WithEvents radSimeSyu As System.Windows.Forms.RadioButton
    Friend WithEvents radSimeTudo As System.Windows.Forms.RadioButton
    Friend WithEvents cboSimeYmd1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboSimeYmd2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboSimeYmd3 As System.Windows.Forms.ComboBox
    Friend WithEvents txtKaisyuCdTudo As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtKaisyuCd1 As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtKaisyuCd2 As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtKaisyuCd3 As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblKaisyuTudo As System.Windows.Forms.Label
    Friend WithEvents lblKaisyu1 As System.Windows.Forms.Label
    Friend WithEvents lblKaisyu2 As System.Windows.Forms.Label
    Friend WithEvents lblKaisyu3 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.radSimeTuki = New System.Windows.Forms.RadioButton()
        Me.radSimeSyu = New System.Windows.Forms.RadioButton()
        Me.radSimeTudo = New System.Windows.Forms.RadioButton()
        Me.cboSimeYmd1 = New System.Windows.Forms.ComboBox()
        Me.cboSimeYmd2 = New System.Windows.Forms.ComboBox()
        Me.cboSimeYmd3 = New System.Windows.Forms.ComboBox()
        Me.txtKaisyuCdTudo = New MiteRio.Ctl_GcCdBox()
        Me.txtKaisyuCd1 = New MiteRio.Ctl_GcCdBox()
        Me.txtKaisyuCd2 = New MiteRio.Ctl_GcCdBox()
        Me.txtKaisyuCd3 = New MiteRio.Ctl_GcCdBox()
        Me.lblKaisyuTudo = New System.Windows.Forms.Label()
        Me.lblKaisyu1 = New System.Windows.Forms.Label()
        Me.lblKaisyu2 = New System.Windows.Forms.Label()
        Me.lblKaisyu3 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.radSimeTuki.Text = "月締" : Me.radSimeTuki.SetBounds(12, 12, 70, 22)
        Me.radSimeSyu.Text = "週締" : Me.radSimeSyu.SetBounds(88, 12, 70, 22)
        Me.radSimeTudo.Text = "都度" : Me.radSimeTudo.SetBounds(164, 12, 70, 22)
        Me.txtKaisyuCdTudo.SetBounds(12, 42, 80, 22) : Me.lblKaisyuTudo.SetBounds(98, 44, 200, 20)
        Me.cboSimeYmd1.SetBounds(12, 72, 60, 22) : Me.txtKaisyuCd1.SetBounds(80, 72, 80, 22) : Me.lblKaisyu1.SetBounds(166, 74, 200, 20)
        Me.cboSimeYmd2.SetBounds(12, 100, 60, 22) : Me.txtKaisyuCd2.SetBounds(80, 100, 80, 22) : Me.lblKaisyu2.SetBounds(166, 102, 200, 20)
        Me.cboSimeYmd3.SetBounds(12, 128, 60, 22) : Me.txtKaisyuCd3.SetBounds(80, 128, 80, 22) : Me.lblKaisyu3.SetBounds(166, 130, 200, 20)
        Me.cboSimeYmd1.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboSimeYmd2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboSimeYmd3.DropDownStyle = ComboBoxStyle.DropDownList
        Me.txtKaisyuCdTudo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu : Me.txtKaisyuCdTudo.orgLabelRm = Me.lblKaisyuTudo
        Me.txtKaisyuCd1.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu : Me.txtKaisyuCd1.orgLabelRm = Me.lblKaisyu1
        Me.txtKaisyuCd2.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu : Me.txtKaisyuCd2.orgLabelRm = Me.lblKaisyu2
        Me.txtKaisyuCd3.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu : Me.txtKaisyuCd3.orgLabelRm = Me.lblKaisyu3
        Me.btnOK.Text = "OK" : Me.btnOK.SetBounds(200, 164, 80, 28)
        Me.btnCancel.Text = "キャンセル" : Me.btnCancel.SetBounds(290, 164, 80, 28)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.radSimeTuki, Me.radSimeSyu, Me.radSimeTudo, Me.txtKaisyuCdTudo, Me.lblKaisyuTudo,
            Me.cboSimeYmd1, Me.txtKaisyuCd1, Me.lblKaisyu1, Me.cboSimeYmd2, Me.txtKaisyuCd2, Me.lblKaisyu2, Me.cboSimeYmd3, Me.txtKaisyuCd3, Me.lblKaisyu3, Me.btnOK, Me.btnCancel})
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(384, 204)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "FRM_M42_003"
        Me.Text = "締切形式"
        Me.ResumeLayout(False)
    End Sub

End Class
