<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LU41_001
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
        Me.lblKikanZen = New System.Windows.Forms.Label()
        Me.txtKikanFrZen = New System.Windows.Forms.TextBox()
        Me.lblKikanZenKara = New System.Windows.Forms.Label()
        Me.txtKikanToZen = New System.Windows.Forms.TextBox()
        Me.lblSyukei = New System.Windows.Forms.Label()
        Me.cboSyukei = New System.Windows.Forms.ComboBox()
        Me.lblKoumoku = New System.Windows.Forms.Label()
        Me.cboKoumoku = New System.Windows.Forms.ComboBox()
        Me.lblSort = New System.Windows.Forms.Label()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.lblTopKensu = New System.Windows.Forms.Label()
        Me.txtTopKensu = New System.Windows.Forms.TextBox()
        Me.lblJisya = New System.Windows.Forms.Label()
        Me.cboJisya = New System.Windows.Forms.ComboBox()
        Me.chkJogai0 = New System.Windows.Forms.CheckBox()
        Me.lblDenJigyouCd = New System.Windows.Forms.Label()
        Me.txtDenJigyouCd = New System.Windows.Forms.TextBox()
        Me.lblTokskBnrCd = New System.Windows.Forms.Label()
        Me.txtTokskBnrCd = New System.Windows.Forms.TextBox()
        Me.lblHinBnrCd1 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd1 = New System.Windows.Forms.TextBox()
        Me.lblBukaCd = New System.Windows.Forms.Label()
        Me.txtBukaCd = New System.Windows.Forms.TextBox()
        Me.lblJigyouCd = New System.Windows.Forms.Label()
        Me.txtJigyouCd = New System.Windows.Forms.TextBox()
        Me.dgvMain = New System.Windows.Forms.DataGridView()
        Me.pnl1.SuspendLayout()
        Me.pnlJoken.SuspendLayout()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnF5 / btnF10 / btnF12
        '
        Me.lblFrmTitle.Text = "売上分析表"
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
            Me.lblKikanZen, Me.txtKikanFrZen, Me.lblKikanZenKara, Me.txtKikanToZen, Me.lblSyukei, Me.cboSyukei, Me.lblKoumoku, Me.cboKoumoku, _
            Me.lblSort, Me.cboSort, Me.lblTopKensu, Me.txtTopKensu, Me.lblJisya, Me.cboJisya, Me.chkJogai0, Me.lblDenJigyouCd, Me.txtDenJigyouCd, _
            Me.lblTokskBnrCd, Me.txtTokskBnrCd, Me.lblHinBnrCd1, Me.txtHinBnrCd1, Me.lblBukaCd, Me.txtBukaCd, Me.lblJigyouCd, Me.txtJigyouCd})
        Me.pnlJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken.Size = New System.Drawing.Size(924, 96)
        Me.pnlJoken.Name = "pnlJoken"
        '
        '集計期間・前年期間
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
        Me.lblKikanZen.Text = "前年期間"
        Me.lblKikanZen.SetBounds(300, 8, 70, 20)
        Me.txtKikanFrZen.MaxLength = 8
        Me.txtKikanFrZen.SetBounds(372, 6, 80, 20)
        Me.txtKikanFrZen.TabIndex = 2
        Me.lblKikanZenKara.Text = "～"
        Me.lblKikanZenKara.SetBounds(456, 8, 20, 20)
        Me.txtKikanToZen.MaxLength = 8
        Me.txtKikanToZen.SetBounds(478, 6, 80, 20)
        Me.txtKikanToZen.TabIndex = 3
        '
        '集計対象・順位項目・並び順・TOP件数
        '
        Me.lblSyukei.Text = "集計対象"
        Me.lblSyukei.SetBounds(8, 36, 80, 20)
        Me.cboSyukei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSyukei.Items.AddRange(New Object() {"得意先", "請求得意先", "品番", "品番分類1", "担当者", "部課", "事業所"})
        Me.cboSyukei.SetBounds(90, 34, 110, 20)
        Me.cboSyukei.TabIndex = 4
        Me.lblKoumoku.Text = "順位項目"
        Me.lblKoumoku.SetBounds(210, 36, 60, 20)
        Me.cboKoumoku.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKoumoku.Items.AddRange(New Object() {"売上", "粗利額", "数量", "重量"})
        Me.cboKoumoku.SetBounds(272, 34, 80, 20)
        Me.cboKoumoku.TabIndex = 5
        Me.lblSort.Text = "並び順"
        Me.lblSort.SetBounds(362, 36, 50, 20)
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.Items.AddRange(New Object() {"上位", "下位", "コード順"})
        Me.cboSort.SetBounds(414, 34, 80, 20)
        Me.cboSort.TabIndex = 6
        Me.lblTopKensu.Text = "TOP件数"
        Me.lblTopKensu.SetBounds(504, 36, 60, 20)
        Me.txtTopKensu.MaxLength = 5
        Me.txtTopKensu.SetBounds(566, 34, 50, 20)
        Me.txtTopKensu.TabIndex = 7
        Me.lblJisya.Text = "自社出力"
        Me.lblJisya.SetBounds(626, 36, 60, 20)
        Me.cboJisya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJisya.Items.AddRange(New Object() {"出力する", "出力しない"})
        Me.cboJisya.SetBounds(688, 34, 90, 20)
        Me.cboJisya.TabIndex = 8
        Me.chkJogai0.Text = "当期0を除外"
        Me.chkJogai0.SetBounds(788, 34, 120, 20)
        Me.chkJogai0.TabIndex = 9
        '
        '伝票事業所・抜粋条件
        '
        Me.lblDenJigyouCd.Text = "伝票事業所"
        Me.lblDenJigyouCd.SetBounds(8, 64, 80, 20)
        Me.txtDenJigyouCd.MaxLength = 4
        Me.txtDenJigyouCd.SetBounds(90, 62, 50, 20)
        Me.txtDenJigyouCd.TabIndex = 10
        Me.lblTokskBnrCd.Text = "得意先分類"
        Me.lblTokskBnrCd.SetBounds(150, 64, 80, 20)
        Me.txtTokskBnrCd.MaxLength = 10
        Me.txtTokskBnrCd.SetBounds(232, 62, 70, 20)
        Me.txtTokskBnrCd.TabIndex = 11
        Me.lblHinBnrCd1.Text = "品番分類1"
        Me.lblHinBnrCd1.SetBounds(312, 64, 70, 20)
        Me.txtHinBnrCd1.MaxLength = 10
        Me.txtHinBnrCd1.SetBounds(384, 62, 70, 20)
        Me.txtHinBnrCd1.TabIndex = 12
        Me.lblBukaCd.Text = "部課"
        Me.lblBukaCd.SetBounds(464, 64, 40, 20)
        Me.txtBukaCd.MaxLength = 10
        Me.txtBukaCd.SetBounds(506, 62, 70, 20)
        Me.txtBukaCd.TabIndex = 13
        Me.lblJigyouCd.Text = "事業所"
        Me.lblJigyouCd.SetBounds(586, 64, 50, 20)
        Me.txtJigyouCd.MaxLength = 4
        Me.txtJigyouCd.SetBounds(638, 62, 50, 20)
        Me.txtJigyouCd.TabIndex = 14
        '
        'dgvMain
        '
        Me.dgvMain.AllowUserToAddRows = False
        Me.dgvMain.AllowUserToDeleteRows = False
        Me.dgvMain.ReadOnly = True
        Me.dgvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.TabIndex = 15
        '
        'FRM_LU41_001
        '
        Me.Name = "FRM_LU41_001"
        Me.Text = "売上分析表"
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
    Friend WithEvents lblKikanZen As System.Windows.Forms.Label
    Friend WithEvents txtKikanFrZen As System.Windows.Forms.TextBox
    Friend WithEvents lblKikanZenKara As System.Windows.Forms.Label
    Friend WithEvents txtKikanToZen As System.Windows.Forms.TextBox
    Friend WithEvents lblSyukei As System.Windows.Forms.Label
    Friend WithEvents cboSyukei As System.Windows.Forms.ComboBox
    Friend WithEvents lblKoumoku As System.Windows.Forms.Label
    Friend WithEvents cboKoumoku As System.Windows.Forms.ComboBox
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents cboSort As System.Windows.Forms.ComboBox
    Friend WithEvents lblTopKensu As System.Windows.Forms.Label
    Friend WithEvents txtTopKensu As System.Windows.Forms.TextBox
    Friend WithEvents lblJisya As System.Windows.Forms.Label
    Friend WithEvents cboJisya As System.Windows.Forms.ComboBox
    Friend WithEvents chkJogai0 As System.Windows.Forms.CheckBox
    Friend WithEvents lblDenJigyouCd As System.Windows.Forms.Label
    Friend WithEvents txtDenJigyouCd As System.Windows.Forms.TextBox
    Friend WithEvents lblTokskBnrCd As System.Windows.Forms.Label
    Friend WithEvents txtTokskBnrCd As System.Windows.Forms.TextBox
    Friend WithEvents lblHinBnrCd1 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd1 As System.Windows.Forms.TextBox
    Friend WithEvents lblBukaCd As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As System.Windows.Forms.TextBox
    Friend WithEvents lblJigyouCd As System.Windows.Forms.Label
    Friend WithEvents txtJigyouCd As System.Windows.Forms.TextBox
    Friend WithEvents dgvMain As System.Windows.Forms.DataGridView
End Class
