<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_C30_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblZenkai = New System.Windows.Forms.Label()
        Me.lblZenkaiYmd = New System.Windows.Forms.Label()
        Me.lblDelSetlYmd = New System.Windows.Forms.Label()
        Me.txtDelSetlYmd = New System.Windows.Forms.TextBox()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.chkZaiko = New System.Windows.Forms.CheckBox()
        Me.lblDenpyo = New System.Windows.Forms.Label()
        Me.chkMit = New System.Windows.Forms.CheckBox()
        Me.lblCntMit = New System.Windows.Forms.Label()
        Me.chkJyu = New System.Windows.Forms.CheckBox()
        Me.lblCntJyu = New System.Windows.Forms.Label()
        Me.chkUri = New System.Windows.Forms.CheckBox()
        Me.lblCntUri = New System.Windows.Forms.Label()
        Me.chkNyk = New System.Windows.Forms.CheckBox()
        Me.lblCntNyk = New System.Windows.Forms.Label()
        Me.chkHtu = New System.Windows.Forms.CheckBox()
        Me.lblCntHtu = New System.Windows.Forms.Label()
        Me.chkSir = New System.Windows.Forms.CheckBox()
        Me.lblCntSir = New System.Windows.Forms.Label()
        Me.chkSha = New System.Windows.Forms.CheckBox()
        Me.lblCntSha = New System.Windows.Forms.Label()
        Me.chkNsk = New System.Windows.Forms.CheckBox()
        Me.lblCntNsk = New System.Windows.Forms.Label()
        Me.chkPrd = New System.Windows.Forms.CheckBox()
        Me.lblCntPrd = New System.Windows.Forms.Label()
        Me.chkCut = New System.Windows.Forms.CheckBox()
        Me.lblCntCut = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.TabIndex = 2
        '
        'btnF5
        '
        Me.btnF5.Text = "実行"
        '
        'btnF6
        '
        Me.btnF6.Text = ""
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = ""
        '
        'btnF12
        '
        Me.btnF12.Text = "終了"
        '
        'pnlTitle
        '
        Me.pnlTitle.TabIndex = 0
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "データ削除処理"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.lblZenkai)
        Me.pnl1.Controls.Add(Me.lblZenkaiYmd)
        Me.pnl1.Controls.Add(Me.lblDelSetlYmd)
        Me.pnl1.Controls.Add(Me.txtDelSetlYmd)
        Me.pnl1.Controls.Add(Me.lblSetumei)
        Me.pnl1.Controls.Add(Me.chkZaiko)
        Me.pnl1.Controls.Add(Me.lblDenpyo)
        Me.pnl1.Controls.Add(Me.chkMit)
        Me.pnl1.Controls.Add(Me.lblCntMit)
        Me.pnl1.Controls.Add(Me.chkJyu)
        Me.pnl1.Controls.Add(Me.lblCntJyu)
        Me.pnl1.Controls.Add(Me.chkUri)
        Me.pnl1.Controls.Add(Me.lblCntUri)
        Me.pnl1.Controls.Add(Me.chkNyk)
        Me.pnl1.Controls.Add(Me.lblCntNyk)
        Me.pnl1.Controls.Add(Me.chkHtu)
        Me.pnl1.Controls.Add(Me.lblCntHtu)
        Me.pnl1.Controls.Add(Me.chkSir)
        Me.pnl1.Controls.Add(Me.lblCntSir)
        Me.pnl1.Controls.Add(Me.chkSha)
        Me.pnl1.Controls.Add(Me.lblCntSha)
        Me.pnl1.Controls.Add(Me.chkNsk)
        Me.pnl1.Controls.Add(Me.lblCntNsk)
        Me.pnl1.Controls.Add(Me.chkPrd)
        Me.pnl1.Controls.Add(Me.lblCntPrd)
        Me.pnl1.Controls.Add(Me.chkCut)
        Me.pnl1.Controls.Add(Me.lblCntCut)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.TabIndex = 1
        '
        'lblZenkai
        '
        Me.lblZenkai.Location = New System.Drawing.Point(20, 16)
        Me.lblZenkai.Name = "lblZenkai"
        Me.lblZenkai.Size = New System.Drawing.Size(130, 20)
        Me.lblZenkai.TabIndex = 0
        Me.lblZenkai.Text = "前回削除基準日"
        Me.lblZenkai.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblZenkaiYmd
        '
        Me.lblZenkaiYmd.Location = New System.Drawing.Point(160, 16)
        Me.lblZenkaiYmd.Name = "lblZenkaiYmd"
        Me.lblZenkaiYmd.Size = New System.Drawing.Size(120, 20)
        Me.lblZenkaiYmd.TabIndex = 1
        Me.lblZenkaiYmd.Text = ""
        Me.lblZenkaiYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDelSetlYmd
        '
        Me.lblDelSetlYmd.Location = New System.Drawing.Point(20, 46)
        Me.lblDelSetlYmd.Name = "lblDelSetlYmd"
        Me.lblDelSetlYmd.Size = New System.Drawing.Size(130, 20)
        Me.lblDelSetlYmd.TabIndex = 2
        Me.lblDelSetlYmd.Text = "削除基準日"
        Me.lblDelSetlYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDelSetlYmd
        '
        Me.txtDelSetlYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDelSetlYmd.Location = New System.Drawing.Point(160, 46)
        Me.txtDelSetlYmd.MaxLength = 10
        Me.txtDelSetlYmd.Name = "txtDelSetlYmd"
        Me.txtDelSetlYmd.Size = New System.Drawing.Size(110, 20)
        Me.txtDelSetlYmd.TabIndex = 3
        '
        'lblSetumei
        '
        Me.lblSetumei.Location = New System.Drawing.Point(280, 46)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(330, 20)
        Me.lblSetumei.TabIndex = 4
        Me.lblSetumei.Text = "(yyyy/MM/dd) 以前の伝票を削除します"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkZaiko
        '
        Me.chkZaiko.Checked = True
        Me.chkZaiko.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZaiko.Location = New System.Drawing.Point(20, 76)
        Me.chkZaiko.Name = "chkZaiko"
        Me.chkZaiko.Size = New System.Drawing.Size(560, 20)
        Me.chkZaiko.TabIndex = 5
        Me.chkZaiko.Text = "在庫を再作成する（削除基準日までの在庫を残高として登録し、標準仕入単価を更新）"
        Me.chkZaiko.UseVisualStyleBackColor = True
        '
        'lblDenpyo
        '
        Me.lblDenpyo.Location = New System.Drawing.Point(20, 106)
        Me.lblDenpyo.Name = "lblDenpyo"
        Me.lblDenpyo.Size = New System.Drawing.Size(200, 20)
        Me.lblDenpyo.TabIndex = 6
        Me.lblDenpyo.Text = "削除する伝票"
        Me.lblDenpyo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkMit
        '
        Me.chkMit.Checked = True
        Me.chkMit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMit.Location = New System.Drawing.Point(40, 132)
        Me.chkMit.Name = "chkMit"
        Me.chkMit.Size = New System.Drawing.Size(110, 20)
        Me.chkMit.TabIndex = 7
        Me.chkMit.Text = "見積"
        Me.chkMit.UseVisualStyleBackColor = True
        '
        'lblCntMit
        '
        Me.lblCntMit.Location = New System.Drawing.Point(160, 132)
        Me.lblCntMit.Name = "lblCntMit"
        Me.lblCntMit.Size = New System.Drawing.Size(100, 20)
        Me.lblCntMit.TabIndex = 8
        Me.lblCntMit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkJyu
        '
        Me.chkJyu.Checked = True
        Me.chkJyu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkJyu.Location = New System.Drawing.Point(40, 158)
        Me.chkJyu.Name = "chkJyu"
        Me.chkJyu.Size = New System.Drawing.Size(110, 20)
        Me.chkJyu.TabIndex = 9
        Me.chkJyu.Text = "受注"
        Me.chkJyu.UseVisualStyleBackColor = True
        '
        'lblCntJyu
        '
        Me.lblCntJyu.Location = New System.Drawing.Point(160, 158)
        Me.lblCntJyu.Name = "lblCntJyu"
        Me.lblCntJyu.Size = New System.Drawing.Size(100, 20)
        Me.lblCntJyu.TabIndex = 10
        Me.lblCntJyu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkUri
        '
        Me.chkUri.Checked = True
        Me.chkUri.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUri.Location = New System.Drawing.Point(40, 184)
        Me.chkUri.Name = "chkUri"
        Me.chkUri.Size = New System.Drawing.Size(110, 20)
        Me.chkUri.TabIndex = 11
        Me.chkUri.Text = "売上"
        Me.chkUri.UseVisualStyleBackColor = True
        '
        'lblCntUri
        '
        Me.lblCntUri.Location = New System.Drawing.Point(160, 184)
        Me.lblCntUri.Name = "lblCntUri"
        Me.lblCntUri.Size = New System.Drawing.Size(100, 20)
        Me.lblCntUri.TabIndex = 12
        Me.lblCntUri.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkNyk
        '
        Me.chkNyk.Checked = True
        Me.chkNyk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNyk.Location = New System.Drawing.Point(40, 210)
        Me.chkNyk.Name = "chkNyk"
        Me.chkNyk.Size = New System.Drawing.Size(110, 20)
        Me.chkNyk.TabIndex = 13
        Me.chkNyk.Text = "入金"
        Me.chkNyk.UseVisualStyleBackColor = True
        '
        'lblCntNyk
        '
        Me.lblCntNyk.Location = New System.Drawing.Point(160, 210)
        Me.lblCntNyk.Name = "lblCntNyk"
        Me.lblCntNyk.Size = New System.Drawing.Size(100, 20)
        Me.lblCntNyk.TabIndex = 14
        Me.lblCntNyk.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkHtu
        '
        Me.chkHtu.Checked = True
        Me.chkHtu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHtu.Location = New System.Drawing.Point(40, 236)
        Me.chkHtu.Name = "chkHtu"
        Me.chkHtu.Size = New System.Drawing.Size(110, 20)
        Me.chkHtu.TabIndex = 15
        Me.chkHtu.Text = "発注"
        Me.chkHtu.UseVisualStyleBackColor = True
        '
        'lblCntHtu
        '
        Me.lblCntHtu.Location = New System.Drawing.Point(160, 236)
        Me.lblCntHtu.Name = "lblCntHtu"
        Me.lblCntHtu.Size = New System.Drawing.Size(100, 20)
        Me.lblCntHtu.TabIndex = 16
        Me.lblCntHtu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSir
        '
        Me.chkSir.Checked = True
        Me.chkSir.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSir.Location = New System.Drawing.Point(320, 132)
        Me.chkSir.Name = "chkSir"
        Me.chkSir.Size = New System.Drawing.Size(110, 20)
        Me.chkSir.TabIndex = 17
        Me.chkSir.Text = "仕入"
        Me.chkSir.UseVisualStyleBackColor = True
        '
        'lblCntSir
        '
        Me.lblCntSir.Location = New System.Drawing.Point(440, 132)
        Me.lblCntSir.Name = "lblCntSir"
        Me.lblCntSir.Size = New System.Drawing.Size(100, 20)
        Me.lblCntSir.TabIndex = 18
        Me.lblCntSir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSha
        '
        Me.chkSha.Checked = True
        Me.chkSha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSha.Location = New System.Drawing.Point(320, 158)
        Me.chkSha.Name = "chkSha"
        Me.chkSha.Size = New System.Drawing.Size(110, 20)
        Me.chkSha.TabIndex = 19
        Me.chkSha.Text = "支払"
        Me.chkSha.UseVisualStyleBackColor = True
        '
        'lblCntSha
        '
        Me.lblCntSha.Location = New System.Drawing.Point(440, 158)
        Me.lblCntSha.Name = "lblCntSha"
        Me.lblCntSha.Size = New System.Drawing.Size(100, 20)
        Me.lblCntSha.TabIndex = 20
        Me.lblCntSha.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkNsk
        '
        Me.chkNsk.Checked = True
        Me.chkNsk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNsk.Location = New System.Drawing.Point(320, 184)
        Me.chkNsk.Name = "chkNsk"
        Me.chkNsk.Size = New System.Drawing.Size(110, 20)
        Me.chkNsk.TabIndex = 21
        Me.chkNsk.Text = "入出庫"
        Me.chkNsk.UseVisualStyleBackColor = True
        '
        'lblCntNsk
        '
        Me.lblCntNsk.Location = New System.Drawing.Point(440, 184)
        Me.lblCntNsk.Name = "lblCntNsk"
        Me.lblCntNsk.Size = New System.Drawing.Size(100, 20)
        Me.lblCntNsk.TabIndex = 22
        Me.lblCntNsk.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPrd
        '
        Me.chkPrd.Checked = True
        Me.chkPrd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrd.Location = New System.Drawing.Point(320, 210)
        Me.chkPrd.Name = "chkPrd"
        Me.chkPrd.Size = New System.Drawing.Size(110, 20)
        Me.chkPrd.TabIndex = 23
        Me.chkPrd.Text = "生産"
        Me.chkPrd.UseVisualStyleBackColor = True
        '
        'lblCntPrd
        '
        Me.lblCntPrd.Location = New System.Drawing.Point(440, 210)
        Me.lblCntPrd.Name = "lblCntPrd"
        Me.lblCntPrd.Size = New System.Drawing.Size(100, 20)
        Me.lblCntPrd.TabIndex = 24
        Me.lblCntPrd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkCut
        '
        Me.chkCut.Checked = True
        Me.chkCut.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCut.Location = New System.Drawing.Point(320, 236)
        Me.chkCut.Name = "chkCut"
        Me.chkCut.Size = New System.Drawing.Size(110, 20)
        Me.chkCut.TabIndex = 25
        Me.chkCut.Text = "切断"
        Me.chkCut.UseVisualStyleBackColor = True
        '
        'lblCntCut
        '
        Me.lblCntCut.Location = New System.Drawing.Point(440, 236)
        Me.lblCntCut.Name = "lblCntCut"
        Me.lblCntCut.Size = New System.Drawing.Size(100, 20)
        Me.lblCntCut.TabIndex = 26
        Me.lblCntCut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_C30_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(938, 400)
        Me.Name = "FRM_C30_001"
        Me.Text = "FRM_C30_001"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblZenkai As System.Windows.Forms.Label
    Friend WithEvents lblZenkaiYmd As System.Windows.Forms.Label
    Friend WithEvents lblDelSetlYmd As System.Windows.Forms.Label
    Friend WithEvents txtDelSetlYmd As System.Windows.Forms.TextBox
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents chkZaiko As System.Windows.Forms.CheckBox
    Friend WithEvents lblDenpyo As System.Windows.Forms.Label
    Friend WithEvents chkMit As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntMit As System.Windows.Forms.Label
    Friend WithEvents chkJyu As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntJyu As System.Windows.Forms.Label
    Friend WithEvents chkUri As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntUri As System.Windows.Forms.Label
    Friend WithEvents chkNyk As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntNyk As System.Windows.Forms.Label
    Friend WithEvents chkHtu As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntHtu As System.Windows.Forms.Label
    Friend WithEvents chkSir As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntSir As System.Windows.Forms.Label
    Friend WithEvents chkSha As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntSha As System.Windows.Forms.Label
    Friend WithEvents chkNsk As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntNsk As System.Windows.Forms.Label
    Friend WithEvents chkPrd As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntPrd As System.Windows.Forms.Label
    Friend WithEvents chkCut As System.Windows.Forms.CheckBox
    Friend WithEvents lblCntCut As System.Windows.Forms.Label
End Class
