<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SkipSettingsForm
    Inherits FRM_COM01_001

    'Form は dispose をオーバーライドしてコンポーネントリストをクリーンアップします。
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
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("111")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("222")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("333")
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("444")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("555")
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("666")
        Me.btnAllCheck = New System.Windows.Forms.Button
        Me.btnAllClear = New System.Windows.Forms.Button
        Me.radBunruiHtu = New System.Windows.Forms.RadioButton
        Me.radBunruiSir = New System.Windows.Forms.RadioButton
        Me.radBunruiSha = New System.Windows.Forms.RadioButton
        Me.radBunruiJyu = New System.Windows.Forms.RadioButton
        Me.radBunruiUri = New System.Windows.Forms.RadioButton
        Me.radBunruiNyk = New System.Windows.Forms.RadioButton
        Me.radBunruiNsk = New System.Windows.Forms.RadioButton
        Me.pnlBunrui = New System.Windows.Forms.Panel
        Me.radBunruiPrd = New System.Windows.Forms.RadioButton
        Me.radBunruiMit = New System.Windows.Forms.RadioButton
        Me.lstView = New System.Windows.Forms.ListView
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker
        Me.Ani_ProgressRev1 = New Ani_ProgressRev
        Me.pnlSentaku = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker
        Me.radBunruiMac = New System.Windows.Forms.RadioButton
        Me.radBunruiCut = New System.Windows.Forms.RadioButton
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlBunrui.SuspendLayout()
        Me.pnlSentaku.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 727)
        Me.pnlFoot.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.pnlFoot.Size = New System.Drawing.Size(1018, 57)
        '
        'btnF5
        '
        Me.btnF5.TabIndex = 8
        Me.btnF5.Text = "更新"
        '
        'btnF6
        '
        Me.btnF6.TabIndex = 9
        '
        'btnF12
        '
        Me.btnF12.TabIndex = 15
        '
        'btnF7
        '
        Me.btnF7.TabIndex = 10
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.TabIndex = 14
        Me.btnF11.Text = ""
        '
        'btnF8
        '
        Me.btnF8.TabIndex = 11
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.TabIndex = 13
        Me.btnF10.Text = ""
        '
        'btnF9
        '
        Me.btnF9.TabIndex = 12
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.pnlTitle.Size = New System.Drawing.Size(1018, 47)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblFrmTitle.Size = New System.Drawing.Size(523, 47)
        Me.lblFrmTitle.Text = "項目スキップ設定"
        '
        'Pnl1
        '
        Me.pnl1.Controls.Add(Me.lstView)
        Me.pnl1.Controls.Add(Me.pnlBunrui)
        Me.pnl1.Controls.Add(Me.pnlSentaku)
        Me.Pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pnl1.Location = New System.Drawing.Point(0, 47)
        Me.Pnl1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Pnl1.Size = New System.Drawing.Size(1018, 680)
        '
        'btnAllCheck
        '
        Me.btnAllCheck.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllCheck.ForeColor = System.Drawing.Color.White
        Me.btnAllCheck.Location = New System.Drawing.Point(666, 6)
        Me.btnAllCheck.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAllCheck.Name = "btnAllCheck"
        Me.btnAllCheck.Size = New System.Drawing.Size(129, 42)
        Me.btnAllCheck.TabIndex = 16
        Me.btnAllCheck.Text = "全て選択(&A)"
        Me.btnAllCheck.UseVisualStyleBackColor = False
        '
        'btnAllClear
        '
        Me.btnAllClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllClear.ForeColor = System.Drawing.Color.White
        Me.btnAllClear.Location = New System.Drawing.Point(802, 6)
        Me.btnAllClear.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAllClear.Name = "btnAllClear"
        Me.btnAllClear.Size = New System.Drawing.Size(129, 42)
        Me.btnAllClear.TabIndex = 17
        Me.btnAllClear.Text = "全て解除(&C)"
        Me.btnAllClear.UseVisualStyleBackColor = False
        '
        'radBunruiHtu
        '
        Me.radBunruiHtu.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiHtu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiHtu.ForeColor = System.Drawing.Color.White
        Me.radBunruiHtu.Location = New System.Drawing.Point(8, 22)
        Me.radBunruiHtu.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.radBunruiHtu.Name = "radBunruiHtu"
        Me.radBunruiHtu.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiHtu.TabIndex = 0
        Me.radBunruiHtu.TabStop = True
        Me.radBunruiHtu.Tag = "0"
        Me.radBunruiHtu.Text = "発注"
        Me.radBunruiHtu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiHtu.UseVisualStyleBackColor = False
        '
        'radBunruiSir
        '
        Me.radBunruiSir.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiSir.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiSir.ForeColor = System.Drawing.Color.White
        Me.radBunruiSir.Location = New System.Drawing.Point(8, 76)
        Me.radBunruiSir.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.radBunruiSir.Name = "radBunruiSir"
        Me.radBunruiSir.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiSir.TabIndex = 1
        Me.radBunruiSir.TabStop = True
        Me.radBunruiSir.Text = "仕入"
        Me.radBunruiSir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiSir.UseVisualStyleBackColor = False
        '
        'radBunruiSha
        '
        Me.radBunruiSha.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiSha.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiSha.ForeColor = System.Drawing.Color.White
        Me.radBunruiSha.Location = New System.Drawing.Point(8, 130)
        Me.radBunruiSha.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.radBunruiSha.Name = "radBunruiSha"
        Me.radBunruiSha.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiSha.TabIndex = 2
        Me.radBunruiSha.TabStop = True
        Me.radBunruiSha.Text = "支払"
        Me.radBunruiSha.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiSha.UseVisualStyleBackColor = False
        '
        'radBunruiJyu
        '
        Me.radBunruiJyu.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiJyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiJyu.ForeColor = System.Drawing.Color.White
        Me.radBunruiJyu.Location = New System.Drawing.Point(8, 238)
        Me.radBunruiJyu.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.radBunruiJyu.Name = "radBunruiJyu"
        Me.radBunruiJyu.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiJyu.TabIndex = 4
        Me.radBunruiJyu.TabStop = True
        Me.radBunruiJyu.Text = "受注"
        Me.radBunruiJyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiJyu.UseVisualStyleBackColor = False
        '
        'radBunruiUri
        '
        Me.radBunruiUri.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiUri.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiUri.ForeColor = System.Drawing.Color.White
        Me.radBunruiUri.Location = New System.Drawing.Point(8, 292)
        Me.radBunruiUri.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.radBunruiUri.Name = "radBunruiUri"
        Me.radBunruiUri.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiUri.TabIndex = 5
        Me.radBunruiUri.TabStop = True
        Me.radBunruiUri.Text = "売上"
        Me.radBunruiUri.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiUri.UseVisualStyleBackColor = False
        '
        'radBunruiNyk
        '
        Me.radBunruiNyk.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiNyk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiNyk.ForeColor = System.Drawing.Color.White
        Me.radBunruiNyk.Location = New System.Drawing.Point(8, 346)
        Me.radBunruiNyk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.radBunruiNyk.Name = "radBunruiNyk"
        Me.radBunruiNyk.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiNyk.TabIndex = 6
        Me.radBunruiNyk.TabStop = True
        Me.radBunruiNyk.Text = "入金"
        Me.radBunruiNyk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiNyk.UseVisualStyleBackColor = False
        '
        'radBunruiNsk
        '
        Me.radBunruiNsk.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiNsk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiNsk.ForeColor = System.Drawing.Color.White
        Me.radBunruiNsk.Location = New System.Drawing.Point(8, 400)
        Me.radBunruiNsk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.radBunruiNsk.Name = "radBunruiNsk"
        Me.radBunruiNsk.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiNsk.TabIndex = 7
        Me.radBunruiNsk.TabStop = True
        Me.radBunruiNsk.Text = "入出庫"
        Me.radBunruiNsk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiNsk.UseVisualStyleBackColor = False
        '
        'pnlBunrui
        '
        Me.pnlBunrui.Controls.Add(Me.radBunruiCut)
        Me.pnlBunrui.Controls.Add(Me.radBunruiMac)
        Me.pnlBunrui.Controls.Add(Me.radBunruiPrd)
        Me.pnlBunrui.Controls.Add(Me.radBunruiMit)
        Me.pnlBunrui.Controls.Add(Me.radBunruiHtu)
        Me.pnlBunrui.Controls.Add(Me.radBunruiSir)
        Me.pnlBunrui.Controls.Add(Me.radBunruiSha)
        Me.pnlBunrui.Controls.Add(Me.radBunruiNsk)
        Me.pnlBunrui.Controls.Add(Me.radBunruiJyu)
        Me.pnlBunrui.Controls.Add(Me.radBunruiNyk)
        Me.pnlBunrui.Controls.Add(Me.radBunruiUri)
        Me.pnlBunrui.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlBunrui.Location = New System.Drawing.Point(0, 57)
        Me.pnlBunrui.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pnlBunrui.Name = "pnlBunrui"
        Me.pnlBunrui.Size = New System.Drawing.Size(211, 619)
        Me.pnlBunrui.TabIndex = 1
        '
        'radBunruiPrd
        '
        Me.radBunruiPrd.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiPrd.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiPrd.ForeColor = System.Drawing.Color.White
        Me.radBunruiPrd.Location = New System.Drawing.Point(8, 454)
        Me.radBunruiPrd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.radBunruiPrd.Name = "radBunruiPrd"
        Me.radBunruiPrd.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiPrd.TabIndex = 8
        Me.radBunruiPrd.TabStop = True
        Me.radBunruiPrd.Text = "生産"
        Me.radBunruiPrd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiPrd.UseVisualStyleBackColor = False
        '
        'radBunruiMit
        '
        Me.radBunruiMit.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiMit.ForeColor = System.Drawing.Color.White
        Me.radBunruiMit.Location = New System.Drawing.Point(8, 184)
        Me.radBunruiMit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.radBunruiMit.Name = "radBunruiMit"
        Me.radBunruiMit.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiMit.TabIndex = 3
        Me.radBunruiMit.TabStop = True
        Me.radBunruiMit.Text = "見積"
        Me.radBunruiMit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiMit.UseVisualStyleBackColor = False
        '
        'lstView
        '
        Me.lstView.CheckBoxes = True
        Me.lstView.Dock = System.Windows.Forms.DockStyle.Fill
        ListViewItem1.Checked = True
        ListViewItem1.StateImageIndex = 1
        ListViewItem2.Checked = True
        ListViewItem2.StateImageIndex = 1
        ListViewItem3.StateImageIndex = 0
        ListViewItem4.StateImageIndex = 0
        ListViewItem5.StateImageIndex = 0
        ListViewItem6.StateImageIndex = 0
        Me.lstView.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6})
        Me.lstView.Location = New System.Drawing.Point(211, 57)
        Me.lstView.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstView.Name = "lstView"
        Me.lstView.Size = New System.Drawing.Size(803, 619)
        Me.lstView.TabIndex = 7
        Me.lstView.UseCompatibleStateImageBehavior = False
        Me.lstView.View = System.Windows.Forms.View.List
        '
        'bgWorkerHyoji
        '
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(686, 17)
        Me.Ani_ProgressRev1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(129, 21)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'pnlSentaku
        '
        Me.pnlSentaku.Controls.Add(Me.Label1)
        Me.pnlSentaku.Controls.Add(Me.btnAllCheck)
        Me.pnlSentaku.Controls.Add(Me.btnAllClear)
        Me.pnlSentaku.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSentaku.Location = New System.Drawing.Point(0, 0)
        Me.pnlSentaku.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pnlSentaku.Name = "pnlSentaku"
        Me.pnlSentaku.Size = New System.Drawing.Size(1014, 57)
        Me.pnlSentaku.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(96, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(526, 42)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "チェックをONにした項目はEnterキーで進む場合にスキップされます(マウスでクリックすれば入力可能で" & _
            "す）"
        '
        'bgWorkerKousin
        '
        '
        'radBunruiMac
        '
        Me.radBunruiMac.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiMac.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiMac.ForeColor = System.Drawing.Color.White
        Me.radBunruiMac.Location = New System.Drawing.Point(8, 562)
        Me.radBunruiMac.Margin = New System.Windows.Forms.Padding(4)
        Me.radBunruiMac.Name = "radBunruiMac"
        Me.radBunruiMac.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiMac.TabIndex = 10
        Me.radBunruiMac.TabStop = True
        Me.radBunruiMac.Text = "加工"
        Me.radBunruiMac.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiMac.UseVisualStyleBackColor = False
        '
        'radBunruiCut
        '
        Me.radBunruiCut.Appearance = System.Windows.Forms.Appearance.Button
        Me.radBunruiCut.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radBunruiCut.ForeColor = System.Drawing.Color.White
        Me.radBunruiCut.Location = New System.Drawing.Point(8, 508)
        Me.radBunruiCut.Margin = New System.Windows.Forms.Padding(4)
        Me.radBunruiCut.Name = "radBunruiCut"
        Me.radBunruiCut.Size = New System.Drawing.Size(177, 44)
        Me.radBunruiCut.TabIndex = 9
        Me.radBunruiCut.TabStop = True
        Me.radBunruiCut.Text = "切断"
        Me.radBunruiCut.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radBunruiCut.UseVisualStyleBackColor = False
        '
        'SkipSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.ClientSize = New System.Drawing.Size(1018, 784)
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Name = "FRM_C11_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlBunrui.ResumeLayout(False)
        Me.pnlSentaku.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAllClear As System.Windows.Forms.Button
    Friend WithEvents btnAllCheck As System.Windows.Forms.Button
    Friend WithEvents radBunruiNsk As System.Windows.Forms.RadioButton
    Friend WithEvents radBunruiNyk As System.Windows.Forms.RadioButton
    Friend WithEvents radBunruiUri As System.Windows.Forms.RadioButton
    Friend WithEvents radBunruiJyu As System.Windows.Forms.RadioButton
    Friend WithEvents radBunruiSha As System.Windows.Forms.RadioButton
    Friend WithEvents radBunruiSir As System.Windows.Forms.RadioButton
    Friend WithEvents radBunruiHtu As System.Windows.Forms.RadioButton
    Friend WithEvents pnlBunrui As System.Windows.Forms.Panel
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents pnlSentaku As System.Windows.Forms.Panel
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents lstView As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radBunruiMit As System.Windows.Forms.RadioButton
    Friend WithEvents radBunruiPrd As System.Windows.Forms.RadioButton
    Friend WithEvents radBunruiCut As System.Windows.Forms.RadioButton
    Friend WithEvents radBunruiMac As System.Windows.Forms.RadioButton
End Class
