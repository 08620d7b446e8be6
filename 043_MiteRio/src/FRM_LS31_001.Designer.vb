<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LS31_001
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
        Me.lblKikan = New System.Windows.Forms.Label()
        Me.txtKikanFr = New System.Windows.Forms.TextBox()
        Me.txtKikanTo = New System.Windows.Forms.TextBox()
        Me.lblSirsk = New System.Windows.Forms.Label()
        Me.txtSirskCdFr = New System.Windows.Forms.TextBox()
        Me.txtSirskCdTo = New System.Windows.Forms.TextBox()
        Me.lblSihsk = New System.Windows.Forms.Label()
        Me.txtSihskCdFr = New System.Windows.Forms.TextBox()
        Me.txtSihskCdTo = New System.Windows.Forms.TextBox()
        Me.chkSirsk_Out = New System.Windows.Forms.CheckBox()
        Me.chkKaikake = New System.Windows.Forms.CheckBox()
        Me.chkGenkin = New System.Windows.Forms.CheckBox()
        Me.lblJisya = New System.Windows.Forms.Label()
        Me.cboJisya = New System.Windows.Forms.ComboBox()
        Me.dgvMain = New System.Windows.Forms.DataGridView()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnCsv = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblKikan
        '
        Me.lblKikan.Location = New System.Drawing.Point(12, 15)
        Me.lblKikan.Size = New System.Drawing.Size(80, 20)
        Me.lblKikan.Text = "期間"
        '
        'txtKikanFr / txtKikanTo (yyyyMMdd)
        '
        Me.txtKikanFr.Location = New System.Drawing.Point(100, 12)
        Me.txtKikanFr.MaxLength = 8
        Me.txtKikanFr.Size = New System.Drawing.Size(90, 20)
        Me.txtKikanTo.Location = New System.Drawing.Point(200, 12)
        Me.txtKikanTo.MaxLength = 8
        Me.txtKikanTo.Size = New System.Drawing.Size(90, 20)
        '
        'lblSirsk
        '
        Me.lblSirsk.Location = New System.Drawing.Point(12, 41)
        Me.lblSirsk.Size = New System.Drawing.Size(80, 20)
        Me.lblSirsk.Text = "仕入先"
        Me.txtSirskCdFr.Location = New System.Drawing.Point(100, 38)
        Me.txtSirskCdFr.Size = New System.Drawing.Size(90, 20)
        Me.txtSirskCdTo.Location = New System.Drawing.Point(200, 38)
        Me.txtSirskCdTo.Size = New System.Drawing.Size(90, 20)
        '
        'lblSihsk
        '
        Me.lblSihsk.Location = New System.Drawing.Point(12, 67)
        Me.lblSihsk.Size = New System.Drawing.Size(80, 20)
        Me.lblSihsk.Text = "支払先"
        Me.txtSihskCdFr.Location = New System.Drawing.Point(100, 64)
        Me.txtSihskCdFr.Size = New System.Drawing.Size(90, 20)
        Me.txtSihskCdTo.Location = New System.Drawing.Point(200, 64)
        Me.txtSihskCdTo.Size = New System.Drawing.Size(90, 20)
        '
        'chkSirsk_Out / chkKaikake / chkGenkin
        '
        Me.chkSirsk_Out.Location = New System.Drawing.Point(310, 12)
        Me.chkSirsk_Out.Size = New System.Drawing.Size(120, 20)
        Me.chkSirsk_Out.Text = "仕入先出力"
        Me.chkSirsk_Out.Checked = True
        Me.chkKaikake.Location = New System.Drawing.Point(310, 38)
        Me.chkKaikake.Size = New System.Drawing.Size(80, 20)
        Me.chkKaikake.Text = "掛仕入"
        Me.chkKaikake.Checked = True
        Me.chkGenkin.Location = New System.Drawing.Point(400, 38)
        Me.chkGenkin.Size = New System.Drawing.Size(80, 20)
        Me.chkGenkin.Text = "現金仕入"
        Me.chkGenkin.Checked = True
        '
        'lblJisya / cboJisya (index = MDL_LS31_001.JisyaSyuturyoku)
        '
        Me.lblJisya.Location = New System.Drawing.Point(310, 67)
        Me.lblJisya.Size = New System.Drawing.Size(80, 20)
        Me.lblJisya.Text = "自社出力"
        Me.cboJisya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJisya.Items.AddRange(New Object() {"あり", "なし", "のみ"})
        Me.cboJisya.Location = New System.Drawing.Point(400, 64)
        Me.cboJisya.Size = New System.Drawing.Size(80, 20)
        '
        'dgvMain
        '
        Me.dgvMain.AllowUserToAddRows = False
        Me.dgvMain.AllowUserToDeleteRows = False
        Me.dgvMain.ReadOnly = True
        Me.dgvMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMain.Location = New System.Drawing.Point(12, 96)
        Me.dgvMain.Size = New System.Drawing.Size(860, 400)
        '
        'btnSearch / btnCsv / btnClose
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Location = New System.Drawing.Point(12, 506)
        Me.btnSearch.Size = New System.Drawing.Size(100, 30)
        Me.btnSearch.Text = "F5 表示"
        Me.btnCsv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCsv.Location = New System.Drawing.Point(118, 506)
        Me.btnCsv.Size = New System.Drawing.Size(100, 30)
        Me.btnCsv.Text = "F8 CSV出力"
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(772, 506)
        Me.btnClose.Size = New System.Drawing.Size(100, 30)
        Me.btnClose.Text = "F12 終了"
        '
        'FRM_LS31_001
        '
        Me.ClientSize = New System.Drawing.Size(884, 548)
        Me.Controls.Add(Me.lblKikan)
        Me.Controls.Add(Me.txtKikanFr)
        Me.Controls.Add(Me.txtKikanTo)
        Me.Controls.Add(Me.lblSirsk)
        Me.Controls.Add(Me.txtSirskCdFr)
        Me.Controls.Add(Me.txtSirskCdTo)
        Me.Controls.Add(Me.lblSihsk)
        Me.Controls.Add(Me.txtSihskCdFr)
        Me.Controls.Add(Me.txtSihskCdTo)
        Me.Controls.Add(Me.chkSirsk_Out)
        Me.Controls.Add(Me.chkKaikake)
        Me.Controls.Add(Me.chkGenkin)
        Me.Controls.Add(Me.lblJisya)
        Me.Controls.Add(Me.cboJisya)
        Me.Controls.Add(Me.dgvMain)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnCsv)
        Me.Controls.Add(Me.btnClose)
        Me.KeyPreview = True
        Me.Text = "仕入先元帳"
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblKikan As System.Windows.Forms.Label
    Friend WithEvents txtKikanFr As System.Windows.Forms.TextBox
    Friend WithEvents txtKikanTo As System.Windows.Forms.TextBox
    Friend WithEvents lblSirsk As System.Windows.Forms.Label
    Friend WithEvents txtSirskCdFr As System.Windows.Forms.TextBox
    Friend WithEvents txtSirskCdTo As System.Windows.Forms.TextBox
    Friend WithEvents lblSihsk As System.Windows.Forms.Label
    Friend WithEvents txtSihskCdFr As System.Windows.Forms.TextBox
    Friend WithEvents txtSihskCdTo As System.Windows.Forms.TextBox
    Friend WithEvents chkSirsk_Out As System.Windows.Forms.CheckBox
    Friend WithEvents chkKaikake As System.Windows.Forms.CheckBox
    Friend WithEvents chkGenkin As System.Windows.Forms.CheckBox
    Friend WithEvents lblJisya As System.Windows.Forms.Label
    Friend WithEvents cboJisya As System.Windows.Forms.ComboBox
    Friend WithEvents dgvMain As System.Windows.Forms.DataGridView
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnCsv As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
