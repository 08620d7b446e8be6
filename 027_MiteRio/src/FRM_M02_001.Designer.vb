<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_M02_001
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblKaisyaCd = New System.Windows.Forms.Label()
        Me.txtKaisyaCd = New System.Windows.Forms.TextBox()
        Me.lblKaisyaNm = New System.Windows.Forms.Label()
        Me.txtKaisyaNm = New System.Windows.Forms.TextBox()
        Me.lblKaisyaKm = New System.Windows.Forms.Label()
        Me.txtKaisyaKm = New System.Windows.Forms.TextBox()
        Me.lblKaisyaRm = New System.Windows.Forms.Label()
        Me.txtKaisyaRm = New System.Windows.Forms.TextBox()
        Me.lblPostNo = New System.Windows.Forms.Label()
        Me.txtPostNo = New System.Windows.Forms.TextBox()
        Me.lblAdr1 = New System.Windows.Forms.Label()
        Me.txtAdr1 = New System.Windows.Forms.TextBox()
        Me.lblAdr2 = New System.Windows.Forms.Label()
        Me.txtAdr2 = New System.Windows.Forms.TextBox()
        Me.lblTelNo = New System.Windows.Forms.Label()
        Me.txtTelNo = New System.Windows.Forms.TextBox()
        Me.lblFaxNo = New System.Windows.Forms.Label()
        Me.txtFaxNo = New System.Windows.Forms.TextBox()
        Me.lblMail = New System.Windows.Forms.Label()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.lblUrl = New System.Windows.Forms.Label()
        Me.txtUrl = New System.Windows.Forms.TextBox()
        Me.lblTaxInvoiceNo = New System.Windows.Forms.Label()
        Me.txtTaxInvoiceNo = New System.Windows.Forms.TextBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnHanbNdo = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblKaisyaCd.Location = New System.Drawing.Point(12, 18) : Me.lblKaisyaCd.Size = New System.Drawing.Size(110, 20) : Me.lblKaisyaCd.Text = "会社コード"
        Me.txtKaisyaCd.Location = New System.Drawing.Point(130, 15) : Me.txtKaisyaCd.Size = New System.Drawing.Size(380, 20) : Me.txtKaisyaCd.Name = "txtKaisyaCd"
        Me.txtKaisyaCd.ReadOnly = True : Me.txtKaisyaCd.TabStop = False
        Me.lblKaisyaNm.Location = New System.Drawing.Point(12, 46) : Me.lblKaisyaNm.Size = New System.Drawing.Size(110, 20) : Me.lblKaisyaNm.Text = "会社名"
        Me.txtKaisyaNm.Location = New System.Drawing.Point(130, 43) : Me.txtKaisyaNm.Size = New System.Drawing.Size(380, 20) : Me.txtKaisyaNm.Name = "txtKaisyaNm"
        Me.txtKaisyaNm.Tag = "KAISYA_NM"
        Me.lblKaisyaKm.Location = New System.Drawing.Point(12, 74) : Me.lblKaisyaKm.Size = New System.Drawing.Size(110, 20) : Me.lblKaisyaKm.Text = "会社名カナ"
        Me.txtKaisyaKm.Location = New System.Drawing.Point(130, 71) : Me.txtKaisyaKm.Size = New System.Drawing.Size(380, 20) : Me.txtKaisyaKm.Name = "txtKaisyaKm"
        Me.txtKaisyaKm.Tag = "KAISYA_KM"
        Me.lblKaisyaRm.Location = New System.Drawing.Point(12, 102) : Me.lblKaisyaRm.Size = New System.Drawing.Size(110, 20) : Me.lblKaisyaRm.Text = "会社略称"
        Me.txtKaisyaRm.Location = New System.Drawing.Point(130, 99) : Me.txtKaisyaRm.Size = New System.Drawing.Size(380, 20) : Me.txtKaisyaRm.Name = "txtKaisyaRm"
        Me.txtKaisyaRm.Tag = "KAISYA_RM"
        Me.lblPostNo.Location = New System.Drawing.Point(12, 130) : Me.lblPostNo.Size = New System.Drawing.Size(110, 20) : Me.lblPostNo.Text = "郵便番号"
        Me.txtPostNo.Location = New System.Drawing.Point(130, 127) : Me.txtPostNo.Size = New System.Drawing.Size(380, 20) : Me.txtPostNo.Name = "txtPostNo"
        Me.txtPostNo.Tag = "POST_NO"
        Me.lblAdr1.Location = New System.Drawing.Point(12, 158) : Me.lblAdr1.Size = New System.Drawing.Size(110, 20) : Me.lblAdr1.Text = "住所1"
        Me.txtAdr1.Location = New System.Drawing.Point(130, 155) : Me.txtAdr1.Size = New System.Drawing.Size(380, 20) : Me.txtAdr1.Name = "txtAdr1"
        Me.txtAdr1.Tag = "ADR1"
        Me.lblAdr2.Location = New System.Drawing.Point(12, 186) : Me.lblAdr2.Size = New System.Drawing.Size(110, 20) : Me.lblAdr2.Text = "住所2"
        Me.txtAdr2.Location = New System.Drawing.Point(130, 183) : Me.txtAdr2.Size = New System.Drawing.Size(380, 20) : Me.txtAdr2.Name = "txtAdr2"
        Me.txtAdr2.Tag = "ADR2"
        Me.lblTelNo.Location = New System.Drawing.Point(12, 214) : Me.lblTelNo.Size = New System.Drawing.Size(110, 20) : Me.lblTelNo.Text = "電話番号"
        Me.txtTelNo.Location = New System.Drawing.Point(130, 211) : Me.txtTelNo.Size = New System.Drawing.Size(380, 20) : Me.txtTelNo.Name = "txtTelNo"
        Me.txtTelNo.Tag = "TELNO"
        Me.lblFaxNo.Location = New System.Drawing.Point(12, 242) : Me.lblFaxNo.Size = New System.Drawing.Size(110, 20) : Me.lblFaxNo.Text = "FAX番号"
        Me.txtFaxNo.Location = New System.Drawing.Point(130, 239) : Me.txtFaxNo.Size = New System.Drawing.Size(380, 20) : Me.txtFaxNo.Name = "txtFaxNo"
        Me.txtFaxNo.Tag = "FAXNO"
        Me.lblMail.Location = New System.Drawing.Point(12, 270) : Me.lblMail.Size = New System.Drawing.Size(110, 20) : Me.lblMail.Text = "メール"
        Me.txtMail.Location = New System.Drawing.Point(130, 267) : Me.txtMail.Size = New System.Drawing.Size(380, 20) : Me.txtMail.Name = "txtMail"
        Me.txtMail.Tag = "MAIL"
        Me.lblUrl.Location = New System.Drawing.Point(12, 298) : Me.lblUrl.Size = New System.Drawing.Size(110, 20) : Me.lblUrl.Text = "URL"
        Me.txtUrl.Location = New System.Drawing.Point(130, 295) : Me.txtUrl.Size = New System.Drawing.Size(380, 20) : Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Tag = "URL"
        Me.lblTaxInvoiceNo.Location = New System.Drawing.Point(12, 326) : Me.lblTaxInvoiceNo.Size = New System.Drawing.Size(110, 20) : Me.lblTaxInvoiceNo.Text = "登録番号"
        Me.txtTaxInvoiceNo.Location = New System.Drawing.Point(130, 323) : Me.txtTaxInvoiceNo.Size = New System.Drawing.Size(380, 20) : Me.txtTaxInvoiceNo.Name = "txtTaxInvoiceNo"
        Me.txtTaxInvoiceNo.Tag = "TAXINVOICE_NO"
        Me.btnUpdate.Location = New System.Drawing.Point(130, 361) : Me.btnUpdate.Size = New System.Drawing.Size(110, 30) : Me.btnUpdate.Text = "F12 登録" : Me.btnUpdate.Name = "btnUpdate"
        Me.btnHanbNdo.Location = New System.Drawing.Point(250, 361) : Me.btnHanbNdo.Size = New System.Drawing.Size(130, 30) : Me.btnHanbNdo.Text = "販売年度情報" : Me.btnHanbNdo.Name = "btnHanbNdo"
        Me.btnClose.Location = New System.Drawing.Point(400, 361) : Me.btnClose.Size = New System.Drawing.Size(110, 30) : Me.btnClose.Text = "閉じる" : Me.btnClose.Name = "btnClose"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblKaisyaCd, Me.txtKaisyaCd, Me.lblKaisyaNm, Me.txtKaisyaNm, Me.lblKaisyaKm, Me.txtKaisyaKm, Me.lblKaisyaRm, Me.txtKaisyaRm, Me.lblPostNo, Me.txtPostNo, Me.lblAdr1, Me.txtAdr1, Me.lblAdr2, Me.txtAdr2, Me.lblTelNo, Me.txtTelNo, Me.lblFaxNo, Me.txtFaxNo, Me.lblMail, Me.txtMail, Me.lblUrl, Me.txtUrl, Me.lblTaxInvoiceNo, Me.txtTaxInvoiceNo, Me.btnUpdate, Me.btnHanbNdo, Me.btnClose})
        Me.ClientSize = New System.Drawing.Size(530, 406)
        Me.KeyPreview = True
        Me.Name = "FRM_M02_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "会社登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblKaisyaCd As System.Windows.Forms.Label
    Friend WithEvents txtKaisyaCd As System.Windows.Forms.TextBox
    Friend WithEvents lblKaisyaNm As System.Windows.Forms.Label
    Friend WithEvents txtKaisyaNm As System.Windows.Forms.TextBox
    Friend WithEvents lblKaisyaKm As System.Windows.Forms.Label
    Friend WithEvents txtKaisyaKm As System.Windows.Forms.TextBox
    Friend WithEvents lblKaisyaRm As System.Windows.Forms.Label
    Friend WithEvents txtKaisyaRm As System.Windows.Forms.TextBox
    Friend WithEvents lblPostNo As System.Windows.Forms.Label
    Friend WithEvents txtPostNo As System.Windows.Forms.TextBox
    Friend WithEvents lblAdr1 As System.Windows.Forms.Label
    Friend WithEvents txtAdr1 As System.Windows.Forms.TextBox
    Friend WithEvents lblAdr2 As System.Windows.Forms.Label
    Friend WithEvents txtAdr2 As System.Windows.Forms.TextBox
    Friend WithEvents lblTelNo As System.Windows.Forms.Label
    Friend WithEvents txtTelNo As System.Windows.Forms.TextBox
    Friend WithEvents lblFaxNo As System.Windows.Forms.Label
    Friend WithEvents txtFaxNo As System.Windows.Forms.TextBox
    Friend WithEvents lblMail As System.Windows.Forms.Label
    Friend WithEvents txtMail As System.Windows.Forms.TextBox
    Friend WithEvents lblUrl As System.Windows.Forms.Label
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents lblTaxInvoiceNo As System.Windows.Forms.Label
    Friend WithEvents txtTaxInvoiceNo As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnHanbNdo As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
