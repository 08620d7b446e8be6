<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LU08_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.pnlJoken = New System.Windows.Forms.Panel()
        Me.lblDenYmd = New System.Windows.Forms.Label()
        Me.txtDenYmdFr = New System.Windows.Forms.TextBox()
        Me.txtDenYmdTo = New System.Windows.Forms.TextBox()
        Me.lblTokskCd = New System.Windows.Forms.Label()
        Me.txtTokskCdFr = New System.Windows.Forms.TextBox()
        Me.txtTokskCdTo = New System.Windows.Forms.TextBox()
        Me.lblJigyouCd = New System.Windows.Forms.Label()
        Me.txtJigyouCd = New System.Windows.Forms.TextBox()
        Me.lblTikuCd = New System.Windows.Forms.Label()
        Me.txtTikuCd = New System.Windows.Forms.TextBox()
        Me.lblBukaCd = New System.Windows.Forms.Label()
        Me.txtBukaCd = New System.Windows.Forms.TextBox()
        Me.lblTanCd = New System.Windows.Forms.Label()
        Me.txtTanCd = New System.Windows.Forms.TextBox()
        Me.lblHinCd = New System.Windows.Forms.Label()
        Me.txtHinCd = New System.Windows.Forms.TextBox()
        Me.lblHinmeiLike = New System.Windows.Forms.Label()
        Me.txtHinmeiLike = New System.Windows.Forms.TextBox()
        Me.lblTorihiki = New System.Windows.Forms.Label()
        Me.cboTorihiki = New System.Windows.Forms.ComboBox()
        Me.chkKaiPage = New System.Windows.Forms.CheckBox()
        Me.cboGroupKey = New System.Windows.Forms.ComboBox()
        Me.chkJogaiAllZero = New System.Windows.Forms.CheckBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.pnlJoken.SuspendLayout()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlJoken
        '
        Me.pnlJoken.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDenYmd, Me.txtDenYmdFr, Me.txtDenYmdTo, Me.lblTokskCd, Me.txtTokskCdFr, Me.txtTokskCdTo, Me.lblJigyouCd, Me.txtJigyouCd, Me.lblTikuCd, Me.txtTikuCd, Me.lblBukaCd, Me.txtBukaCd, Me.lblTanCd, Me.txtTanCd, Me.lblHinCd, Me.txtHinCd, Me.lblHinmeiLike, Me.txtHinmeiLike, Me.lblTorihiki, Me.cboTorihiki, Me.chkKaiPage, Me.cboGroupKey, Me.chkJogaiAllZero, Me.btnSearch})
        Me.pnlJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken.Name = "pnlJoken"
        Me.pnlJoken.Size = New System.Drawing.Size(900, 112)
        '
        Me.lblDenYmd.Text = "伝票日付" : Me.lblDenYmd.Location = New System.Drawing.Point(8, 8) : Me.lblDenYmd.Size = New System.Drawing.Size(80, 20)
        Me.txtDenYmdFr.Name = "txtDenYmdFr" : Me.txtDenYmdFr.MaxLength = 8 : Me.txtDenYmdFr.Location = New System.Drawing.Point(90, 6) : Me.txtDenYmdFr.Size = New System.Drawing.Size(80, 20)
        Me.txtDenYmdTo.Name = "txtDenYmdTo" : Me.txtDenYmdTo.MaxLength = 8 : Me.txtDenYmdTo.Location = New System.Drawing.Point(180, 6) : Me.txtDenYmdTo.Size = New System.Drawing.Size(80, 20)
        Me.lblTokskCd.Text = "売上先" : Me.lblTokskCd.Location = New System.Drawing.Point(280, 8) : Me.lblTokskCd.Size = New System.Drawing.Size(60, 20)
        Me.txtTokskCdFr.Name = "txtTokskCdFr" : Me.txtTokskCdFr.MaxLength = 14 : Me.txtTokskCdFr.Location = New System.Drawing.Point(340, 6) : Me.txtTokskCdFr.Size = New System.Drawing.Size(110, 20)
        Me.txtTokskCdTo.Name = "txtTokskCdTo" : Me.txtTokskCdTo.MaxLength = 14 : Me.txtTokskCdTo.Location = New System.Drawing.Point(460, 6) : Me.txtTokskCdTo.Size = New System.Drawing.Size(110, 20)
        Me.lblJigyouCd.Text = "事業所" : Me.lblJigyouCd.Location = New System.Drawing.Point(8, 34) : Me.lblJigyouCd.Size = New System.Drawing.Size(80, 20)
        Me.txtJigyouCd.Name = "txtJigyouCd" : Me.txtJigyouCd.MaxLength = 2 : Me.txtJigyouCd.Location = New System.Drawing.Point(90, 32) : Me.txtJigyouCd.Size = New System.Drawing.Size(40, 20)
        Me.lblTikuCd.Text = "地区" : Me.lblTikuCd.Location = New System.Drawing.Point(140, 34) : Me.lblTikuCd.Size = New System.Drawing.Size(40, 20)
        Me.txtTikuCd.Name = "txtTikuCd" : Me.txtTikuCd.MaxLength = 4 : Me.txtTikuCd.Location = New System.Drawing.Point(180, 32) : Me.txtTikuCd.Size = New System.Drawing.Size(50, 20)
        Me.lblBukaCd.Text = "部課" : Me.lblBukaCd.Location = New System.Drawing.Point(240, 34) : Me.lblBukaCd.Size = New System.Drawing.Size(40, 20)
        Me.txtBukaCd.Name = "txtBukaCd" : Me.txtBukaCd.MaxLength = 4 : Me.txtBukaCd.Location = New System.Drawing.Point(280, 32) : Me.txtBukaCd.Size = New System.Drawing.Size(50, 20)
        Me.lblTanCd.Text = "担当" : Me.lblTanCd.Location = New System.Drawing.Point(340, 34) : Me.lblTanCd.Size = New System.Drawing.Size(40, 20)
        Me.txtTanCd.Name = "txtTanCd" : Me.txtTanCd.MaxLength = 4 : Me.txtTanCd.Location = New System.Drawing.Point(380, 32) : Me.txtTanCd.Size = New System.Drawing.Size(50, 20)
        Me.lblHinCd.Text = "品名" : Me.lblHinCd.Location = New System.Drawing.Point(8, 60) : Me.lblHinCd.Size = New System.Drawing.Size(80, 20)
        Me.txtHinCd.Name = "txtHinCd" : Me.txtHinCd.Location = New System.Drawing.Point(90, 58) : Me.txtHinCd.Size = New System.Drawing.Size(140, 20)
        Me.lblHinmeiLike.Text = "品名(含む)" : Me.lblHinmeiLike.Location = New System.Drawing.Point(240, 60) : Me.lblHinmeiLike.Size = New System.Drawing.Size(70, 20)
        Me.txtHinmeiLike.Name = "txtHinmeiLike" : Me.txtHinmeiLike.Location = New System.Drawing.Point(310, 58) : Me.txtHinmeiLike.Size = New System.Drawing.Size(160, 20)
        Me.lblTorihiki.Text = "取引区分" : Me.lblTorihiki.Location = New System.Drawing.Point(8, 86) : Me.lblTorihiki.Size = New System.Drawing.Size(80, 20)
        Me.cboTorihiki.Name = "cboTorihiki" : Me.cboTorihiki.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList : Me.cboTorihiki.Location = New System.Drawing.Point(90, 84) : Me.cboTorihiki.Size = New System.Drawing.Size(90, 20)
        Me.cboTorihiki.Items.AddRange(New Object() {"全て", "掛取引", "現金"})
        Me.chkKaiPage.Name = "chkKaiPage" : Me.chkKaiPage.Text = "改ページ" : Me.chkKaiPage.Location = New System.Drawing.Point(200, 84) : Me.chkKaiPage.Size = New System.Drawing.Size(80, 20)
        Me.cboGroupKey.Name = "cboGroupKey" : Me.cboGroupKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList : Me.cboGroupKey.Location = New System.Drawing.Point(280, 84) : Me.cboGroupKey.Size = New System.Drawing.Size(90, 20)
        Me.cboGroupKey.Items.AddRange(New Object() {"なし", "売上先", "地区", "部課", "担当"})
        Me.chkJogaiAllZero.Name = "chkJogaiAllZero" : Me.chkJogaiAllZero.Text = "全部０の行を除外" : Me.chkJogaiAllZero.Location = New System.Drawing.Point(390, 84) : Me.chkJogaiAllZero.Size = New System.Drawing.Size(140, 20)
        Me.btnSearch.Name = "btnSearch" : Me.btnSearch.Text = "表示(F1)" : Me.btnSearch.Location = New System.Drawing.Point(600, 80) : Me.btnSearch.Size = New System.Drawing.Size(90, 26)
        '
        'spdMain
        '
        Me.spdMain.Name = "spdMain"
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        '
        'FRM_LU08_001
        '
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.spdMain)
        Me.Controls.Add(Me.pnlJoken)
        Me.KeyPreview = True
        Me.Name = "FRM_LU08_001"
        Me.pnlJoken.ResumeLayout(False)
        Me.pnlJoken.PerformLayout()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlJoken As System.Windows.Forms.Panel
    Friend WithEvents lblDenYmd As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As System.Windows.Forms.TextBox
    Friend WithEvents txtDenYmdTo As System.Windows.Forms.TextBox
    Friend WithEvents lblTokskCd As System.Windows.Forms.Label
    Friend WithEvents txtTokskCdFr As System.Windows.Forms.TextBox
    Friend WithEvents txtTokskCdTo As System.Windows.Forms.TextBox
    Friend WithEvents lblJigyouCd As System.Windows.Forms.Label
    Friend WithEvents txtJigyouCd As System.Windows.Forms.TextBox
    Friend WithEvents lblTikuCd As System.Windows.Forms.Label
    Friend WithEvents txtTikuCd As System.Windows.Forms.TextBox
    Friend WithEvents lblBukaCd As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As System.Windows.Forms.TextBox
    Friend WithEvents lblTanCd As System.Windows.Forms.Label
    Friend WithEvents txtTanCd As System.Windows.Forms.TextBox
    Friend WithEvents lblHinCd As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As System.Windows.Forms.TextBox
    Friend WithEvents lblHinmeiLike As System.Windows.Forms.Label
    Friend WithEvents txtHinmeiLike As System.Windows.Forms.TextBox
    Friend WithEvents lblTorihiki As System.Windows.Forms.Label
    Friend WithEvents cboTorihiki As System.Windows.Forms.ComboBox
    Friend WithEvents chkKaiPage As System.Windows.Forms.CheckBox
    Friend WithEvents cboGroupKey As System.Windows.Forms.ComboBox
    Friend WithEvents chkJogaiAllZero As System.Windows.Forms.CheckBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
