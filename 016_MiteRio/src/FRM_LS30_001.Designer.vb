<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LS30_001
    Inherits FRM_COM01_001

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
        Me.pnlJoken = New System.Windows.Forms.Panel()
        Me.lblKikan = New System.Windows.Forms.Label()
        Me.txtKikanFr = New System.Windows.Forms.TextBox()
        Me.lblKikanKara = New System.Windows.Forms.Label()
        Me.txtKikanTo = New System.Windows.Forms.TextBox()
        Me.lblSihsk = New System.Windows.Forms.Label()
        Me.txtSihskCdFr = New System.Windows.Forms.TextBox()
        Me.lblSihskKara = New System.Windows.Forms.Label()
        Me.txtSihskCdTo = New System.Windows.Forms.TextBox()
        Me.lblTyohyo = New System.Windows.Forms.Label()
        Me.cboTyohyo = New System.Windows.Forms.ComboBox()
        Me.lblJisya = New System.Windows.Forms.Label()
        Me.cboJisya = New System.Windows.Forms.ComboBox()
        Me.chkDenkuSyosai = New System.Windows.Forms.CheckBox()
        Me.chkJogaiHassei0 = New System.Windows.Forms.CheckBox()
        Me.chkJogaiStartZan0 = New System.Windows.Forms.CheckBox()
        Me.chkJogaiEndZan0 = New System.Windows.Forms.CheckBox()
        Me.chkJogaiAll0 = New System.Windows.Forms.CheckBox()
        Me.dgvMain = New System.Windows.Forms.DataGridView()
        Me.pnl1.SuspendLayout()
        Me.pnlJoken.SuspendLayout()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnF5 / btnF10 / btnF12
        '
        Me.lblFrmTitle.Text = "買掛残高一覧表"
        Me.btnF5.Text = "検索"
        Me.btnF6.Text = ""
        Me.btnF7.Text = ""
        Me.btnF8.Text = ""
        Me.btnF9.Text = ""
        Me.btnF11.Text = ""
        Me.btnF6.Enabled = False
        Me.btnF7.Enabled = False
        Me.btnF8.Enabled = False
        Me.btnF9.Enabled = False
        Me.btnF11.Enabled = False
        Me.btnF10.Text = "エクセル"
        Me.btnF12.Text = "終了"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.dgvMain)
        Me.pnl1.Controls.Add(Me.pnlJoken)
        '
        'pnlJoken
        '
        Me.pnlJoken.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblKikan, Me.txtKikanFr, Me.lblKikanKara, Me.txtKikanTo, _
            Me.lblSihsk, Me.txtSihskCdFr, Me.lblSihskKara, Me.txtSihskCdTo, Me.lblTyohyo, Me.cboTyohyo, Me.lblJisya, Me.cboJisya, _
            Me.chkDenkuSyosai, Me.chkJogaiHassei0, Me.chkJogaiStartZan0, Me.chkJogaiEndZan0, Me.chkJogaiAll0})
        Me.pnlJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken.Size = New System.Drawing.Size(924, 96)
        Me.pnlJoken.Name = "pnlJoken"
        '
        '集計期間
        '
        Me.lblKikan.Text = "集計期間"
        Me.lblKikan.SetBounds(8, 8, 80, 20)
        Me.txtKikanFr.MaxLength = 8
        Me.txtKikanFr.SetBounds(90, 6, 80, 20)
        Me.txtKikanFr.TabIndex = 0
        Me.lblKikanKara.Text = "～"
        Me.lblKikanKara.SetBounds(174, 8, 20, 20)
        Me.txtKikanTo.MaxLength = 8
        Me.txtKikanTo.SetBounds(196, 6, 80, 20)
        Me.txtKikanTo.TabIndex = 1
        '
        '支払先
        '
        Me.lblSihsk.Text = "支払先"
        Me.lblSihsk.SetBounds(300, 8, 60, 20)
        Me.txtSihskCdFr.MaxLength = 14
        Me.txtSihskCdFr.SetBounds(362, 6, 110, 20)
        Me.txtSihskCdFr.TabIndex = 2
        Me.lblSihskKara.Text = "～"
        Me.lblSihskKara.SetBounds(476, 8, 20, 20)
        Me.txtSihskCdTo.MaxLength = 14
        Me.txtSihskCdTo.SetBounds(498, 6, 110, 20)
        Me.txtSihskCdTo.TabIndex = 3
        '
        '帳票種類・自社出力
        '
        Me.lblTyohyo.Text = "帳票種類"
        Me.lblTyohyo.SetBounds(8, 36, 80, 20)
        Me.cboTyohyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTyohyo.Items.AddRange(New Object() {"支払先コード順", "分類別", "担当者別", "カナ順", "分類別カナ順", "担当者別カナ順", "地区別"})
        Me.cboTyohyo.SetBounds(90, 34, 186, 20)
        Me.cboTyohyo.TabIndex = 4
        Me.lblJisya.Text = "自社出力"
        Me.lblJisya.SetBounds(300, 36, 60, 20)
        Me.cboJisya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJisya.Items.AddRange(New Object() {"出力する", "出力しない", "自社のみ"})
        Me.cboJisya.SetBounds(362, 34, 110, 20)
        Me.cboJisya.TabIndex = 5
        Me.chkDenkuSyosai.Text = "伝区別詳細"
        Me.chkDenkuSyosai.SetBounds(498, 34, 110, 20)
        Me.chkDenkuSyosai.TabIndex = 6
        '
        '除外条件
        '
        Me.chkJogaiHassei0.Text = "発生合計が０"
        Me.chkJogaiHassei0.SetBounds(8, 64, 130, 20)
        Me.chkJogaiHassei0.TabIndex = 7
        Me.chkJogaiStartZan0.Text = "開始残高が０"
        Me.chkJogaiStartZan0.SetBounds(146, 64, 130, 20)
        Me.chkJogaiStartZan0.TabIndex = 8
        Me.chkJogaiEndZan0.Text = "最終残高が０"
        Me.chkJogaiEndZan0.SetBounds(284, 64, 130, 20)
        Me.chkJogaiEndZan0.TabIndex = 9
        Me.chkJogaiAll0.Text = "全部が０"
        Me.chkJogaiAll0.SetBounds(422, 64, 130, 20)
        Me.chkJogaiAll0.TabIndex = 10
        '
        'dgvMain
        '
        Me.dgvMain.AllowUserToAddRows = False
        Me.dgvMain.AllowUserToDeleteRows = False
        Me.dgvMain.ReadOnly = True
        Me.dgvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.TabIndex = 11
        '
        'FRM_LS30_001
        '
        Me.Name = "FRM_LS30_001"
        Me.Text = "買掛残高一覧表"
        Me.pnlJoken.ResumeLayout(False)
        Me.pnlJoken.PerformLayout()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlJoken As System.Windows.Forms.Panel
    Friend WithEvents lblKikan As System.Windows.Forms.Label
    Friend WithEvents txtKikanFr As System.Windows.Forms.TextBox
    Friend WithEvents lblKikanKara As System.Windows.Forms.Label
    Friend WithEvents txtKikanTo As System.Windows.Forms.TextBox
    Friend WithEvents lblSihsk As System.Windows.Forms.Label
    Friend WithEvents txtSihskCdFr As System.Windows.Forms.TextBox
    Friend WithEvents lblSihskKara As System.Windows.Forms.Label
    Friend WithEvents txtSihskCdTo As System.Windows.Forms.TextBox
    Friend WithEvents lblTyohyo As System.Windows.Forms.Label
    Friend WithEvents cboTyohyo As System.Windows.Forms.ComboBox
    Friend WithEvents lblJisya As System.Windows.Forms.Label
    Friend WithEvents cboJisya As System.Windows.Forms.ComboBox
    Friend WithEvents chkDenkuSyosai As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogaiHassei0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogaiStartZan0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogaiEndZan0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogaiAll0 As System.Windows.Forms.CheckBox
    Friend WithEvents dgvMain As System.Windows.Forms.DataGridView
End Class
