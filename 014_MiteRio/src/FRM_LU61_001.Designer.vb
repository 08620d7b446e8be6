<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LU61_001
    Inherits FRM_COM01_001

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
        Me.txtKikan = New System.Windows.Forms.TextBox()
        Me.lblJigyouCd = New System.Windows.Forms.Label()
        Me.txtJigyouCd = New System.Windows.Forms.TextBox()
        Me.rbUri = New System.Windows.Forms.RadioButton()
        Me.rbArari = New System.Windows.Forms.RadioButton()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabGaikyo = New System.Windows.Forms.TabPage()
        Me.dgvGaikyo = New System.Windows.Forms.DataGridView()
        Me.tabMoku = New System.Windows.Forms.TabPage()
        Me.dgvMoku = New System.Windows.Forms.DataGridView()
        Me.tabTokBest = New System.Windows.Forms.TabPage()
        Me.dgvTokBest = New System.Windows.Forms.DataGridView()
        Me.tabHinBest = New System.Windows.Forms.TabPage()
        Me.dgvHinBest = New System.Windows.Forms.DataGridView()
        Me.tabTanBest = New System.Windows.Forms.TabPage()
        Me.dgvTanBest = New System.Windows.Forms.DataGridView()
        Me.pnl1.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblKikan
        '
        Me.lblKikan.Location = New System.Drawing.Point(8, 8)
        Me.lblKikan.Name = "lblKikan"
        Me.lblKikan.Size = New System.Drawing.Size(60, 20)
        Me.lblKikan.Text = "基準日"
        Me.lblKikan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtKikan
        '
        Me.txtKikan.Location = New System.Drawing.Point(70, 8)
        Me.txtKikan.MaxLength = 10
        Me.txtKikan.Name = "txtKikan"
        Me.txtKikan.Size = New System.Drawing.Size(90, 20)
        Me.txtKikan.TabIndex = 0
        '
        'lblJigyouCd
        '
        Me.lblJigyouCd.Location = New System.Drawing.Point(180, 8)
        Me.lblJigyouCd.Name = "lblJigyouCd"
        Me.lblJigyouCd.Size = New System.Drawing.Size(60, 20)
        Me.lblJigyouCd.Text = "事業所"
        Me.lblJigyouCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJigyouCd
        '
        Me.txtJigyouCd.Location = New System.Drawing.Point(242, 8)
        Me.txtJigyouCd.MaxLength = 4
        Me.txtJigyouCd.Name = "txtJigyouCd"
        Me.txtJigyouCd.Size = New System.Drawing.Size(60, 20)
        Me.txtJigyouCd.TabIndex = 1
        '
        'rbUri
        '
        Me.rbUri.Location = New System.Drawing.Point(330, 8)
        Me.rbUri.Name = "rbUri"
        Me.rbUri.Size = New System.Drawing.Size(110, 20)
        Me.rbUri.TabIndex = 2
        Me.rbUri.Text = "売上高順"
        '
        'rbArari
        '
        Me.rbArari.Location = New System.Drawing.Point(445, 8)
        Me.rbArari.Name = "rbArari"
        Me.rbArari.Size = New System.Drawing.Size(110, 20)
        Me.rbArari.TabIndex = 3
        Me.rbArari.Text = "粗利額順"
        '
        'tabMain
        '
        Me.tabMain.Location = New System.Drawing.Point(8, 36)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(908, 336)
        Me.tabMain.TabIndex = 4
        Me.tabMain.Controls.Add(Me.tabGaikyo)
        Me.tabMain.Controls.Add(Me.tabMoku)
        Me.tabMain.Controls.Add(Me.tabTokBest)
        Me.tabMain.Controls.Add(Me.tabHinBest)
        Me.tabMain.Controls.Add(Me.tabTanBest)
        '
        'tabGaikyo
        '
        Me.tabGaikyo.Controls.Add(Me.dgvGaikyo)
        Me.tabGaikyo.Name = "tabGaikyo"
        Me.tabGaikyo.Text = "概況"
        '
        'dgvGaikyo
        '
        Me.dgvGaikyo.AllowUserToAddRows = False
        Me.dgvGaikyo.AllowUserToDeleteRows = False
        Me.dgvGaikyo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvGaikyo.Name = "dgvGaikyo"
        Me.dgvGaikyo.ReadOnly = True
        '
        'tabMoku
        '
        Me.tabMoku.Controls.Add(Me.dgvMoku)
        Me.tabMoku.Name = "tabMoku"
        Me.tabMoku.Text = "部課別目標"
        '
        'dgvMoku
        '
        Me.dgvMoku.AllowUserToAddRows = False
        Me.dgvMoku.AllowUserToDeleteRows = False
        Me.dgvMoku.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMoku.Name = "dgvMoku"
        Me.dgvMoku.ReadOnly = True
        '
        'tabTokBest
        '
        Me.tabTokBest.Controls.Add(Me.dgvTokBest)
        Me.tabTokBest.Name = "tabTokBest"
        Me.tabTokBest.Text = "得意先ベスト10"
        '
        'dgvTokBest
        '
        Me.dgvTokBest.AllowUserToAddRows = False
        Me.dgvTokBest.AllowUserToDeleteRows = False
        Me.dgvTokBest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTokBest.Name = "dgvTokBest"
        Me.dgvTokBest.ReadOnly = True
        '
        'tabHinBest
        '
        Me.tabHinBest.Controls.Add(Me.dgvHinBest)
        Me.tabHinBest.Name = "tabHinBest"
        Me.tabHinBest.Text = "商品ベスト10"
        '
        'dgvHinBest
        '
        Me.dgvHinBest.AllowUserToAddRows = False
        Me.dgvHinBest.AllowUserToDeleteRows = False
        Me.dgvHinBest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvHinBest.Name = "dgvHinBest"
        Me.dgvHinBest.ReadOnly = True
        '
        'tabTanBest
        '
        Me.tabTanBest.Controls.Add(Me.dgvTanBest)
        Me.tabTanBest.Name = "tabTanBest"
        Me.tabTanBest.Text = "担当者ベスト10"
        '
        'dgvTanBest
        '
        Me.dgvTanBest.AllowUserToAddRows = False
        Me.dgvTanBest.AllowUserToDeleteRows = False
        Me.dgvTanBest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTanBest.Name = "dgvTanBest"
        Me.dgvTanBest.ReadOnly = True
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.lblKikan)
        Me.pnl1.Controls.Add(Me.txtKikan)
        Me.pnl1.Controls.Add(Me.lblJigyouCd)
        Me.pnl1.Controls.Add(Me.txtJigyouCd)
        Me.pnl1.Controls.Add(Me.rbUri)
        Me.pnl1.Controls.Add(Me.rbArari)
        Me.pnl1.Controls.Add(Me.tabMain)
        '
        'FRM_LU61_001
        '
        Me.Name = "FRM_LU61_001"
        Me.tabMain.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblKikan As System.Windows.Forms.Label
    Friend WithEvents txtKikan As System.Windows.Forms.TextBox
    Friend WithEvents lblJigyouCd As System.Windows.Forms.Label
    Friend WithEvents txtJigyouCd As System.Windows.Forms.TextBox
    Friend WithEvents rbUri As System.Windows.Forms.RadioButton
    Friend WithEvents rbArari As System.Windows.Forms.RadioButton
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabGaikyo As System.Windows.Forms.TabPage
    Friend WithEvents dgvGaikyo As System.Windows.Forms.DataGridView
    Friend WithEvents tabMoku As System.Windows.Forms.TabPage
    Friend WithEvents dgvMoku As System.Windows.Forms.DataGridView
    Friend WithEvents tabTokBest As System.Windows.Forms.TabPage
    Friend WithEvents dgvTokBest As System.Windows.Forms.DataGridView
    Friend WithEvents tabHinBest As System.Windows.Forms.TabPage
    Friend WithEvents dgvHinBest As System.Windows.Forms.DataGridView
    Friend WithEvents tabTanBest As System.Windows.Forms.TabPage
    Friend WithEvents dgvTanBest As System.Windows.Forms.DataGridView

End Class
