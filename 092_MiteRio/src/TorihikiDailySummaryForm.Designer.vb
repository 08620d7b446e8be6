<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TorihikiDailySummaryForm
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
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Me.pnlHeader = New System.Windows.Forms.Panel()
Me.chkRowTax = New MiteRio.Ctl_ColorCheck()
Me.lblTax = New System.Windows.Forms.Label()
Me.pnlTorihiki = New System.Windows.Forms.Panel()
Me.radTorihikiAll = New MiteRio.Ctl_ColorRadio()
Me.radTorihikiKake = New MiteRio.Ctl_ColorRadio()
Me.radTorihikiCash = New MiteRio.Ctl_ColorRadio()
Me.Label5 = New System.Windows.Forms.Label()
Me.Label2 = New System.Windows.Forms.Label()
Me.cboPrinter = New MiteRio.Ctl_GcColorCombo(Me.components)
Me.lblPrinter = New System.Windows.Forms.Label()
Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
Me.lblDenJigyo = New System.Windows.Forms.Label()
Me.txtDenYmd_T = New MiteRio.Ctl_GcColorDate(Me.components)
Me.txtDenYmd_F = New MiteRio.Ctl_GcColorDate(Me.components)
Me.chkPreview = New MiteRio.Ctl_ColorCheck()
Me.Label3 = New System.Windows.Forms.Label()
Me.Label6 = New System.Windows.Forms.Label()
Me.Label1 = New System.Windows.Forms.Label()
Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
Me.XlsxReport1 = New AdvanceSoftware.VBReport8.CellReport(Me.components)
Me.pnlFoot.SuspendLayout()
Me.pnlTitle.SuspendLayout()
Me.pnl1.SuspendLayout()
Me.pnlHeader.SuspendLayout()
Me.pnlTorihiki.SuspendLayout()
CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtDenYmd_T, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtDenYmd_F, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'pnlFoot
'
Me.pnlFoot.Location = New System.Drawing.Point(0, 255)
'
'btnF5
'
Me.btnF5.TabIndex = 9
Me.btnF5.Text = ""
'
'btnF6
'
Me.btnF6.TabIndex = 10
Me.btnF6.Text = ""
'
'btnF12
'
Me.btnF12.TabIndex = 16
'
'btnF7
'
Me.btnF7.TabIndex = 11
Me.btnF7.Text = ""
'
'btnF11
'
Me.btnF11.TabIndex = 15
Me.btnF11.Text = ""
'
'btnF8
'
Me.btnF8.TabIndex = 12
Me.btnF8.Text = ""
'
'btnF10
'
Me.btnF10.TabIndex = 14
Me.btnF10.Text = "印刷"
'
'btnF9
'
Me.btnF9.TabIndex = 13
Me.btnF9.Text = ""
'
'lblFrmTitle
'
Me.lblFrmTitle.Text = "取引日計表"
'
'pnl1
'
Me.pnl1.Controls.Add(Me.pnlHeader)
Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
Me.pnl1.Location = New System.Drawing.Point(0, 34)
Me.pnl1.Size = New System.Drawing.Size(792, 221)
'
'pnlHeader
'
Me.pnlHeader.Controls.Add(Me.chkRowTax)
Me.pnlHeader.Controls.Add(Me.lblTax)
Me.pnlHeader.Controls.Add(Me.pnlTorihiki)
Me.pnlHeader.Controls.Add(Me.Label5)
Me.pnlHeader.Controls.Add(Me.Label2)
Me.pnlHeader.Controls.Add(Me.cboPrinter)
Me.pnlHeader.Controls.Add(Me.lblPrinter)
Me.pnlHeader.Controls.Add(Me.cboJigyou)
Me.pnlHeader.Controls.Add(Me.lblDenJigyo)
Me.pnlHeader.Controls.Add(Me.txtDenYmd_T)
Me.pnlHeader.Controls.Add(Me.txtDenYmd_F)
Me.pnlHeader.Controls.Add(Me.chkPreview)
Me.pnlHeader.Controls.Add(Me.Label3)
Me.pnlHeader.Controls.Add(Me.Label6)
Me.pnlHeader.Controls.Add(Me.Label1)
Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
Me.pnlHeader.Name = "pnlHeader"
Me.pnlHeader.Size = New System.Drawing.Size(788, 218)
Me.pnlHeader.TabIndex = 0
'
'chkRowTax
'
Me.chkRowTax.Location = New System.Drawing.Point(139, 104)
Me.chkRowTax.Name = "chkRowTax"
Me.chkRowTax.Size = New System.Drawing.Size(96, 17)
Me.chkRowTax.TabIndex = 6
Me.chkRowTax.Text = "行毎税表示"
Me.chkRowTax.UseVisualStyleBackColor = True
'
'lblTax
'
Me.lblTax.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
Me.lblTax.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.lblTax.ForeColor = System.Drawing.Color.Black
Me.lblTax.Location = New System.Drawing.Point(42, 102)
Me.lblTax.Name = "lblTax"
Me.lblTax.Size = New System.Drawing.Size(96, 19)
Me.lblTax.TabIndex = 38
Me.lblTax.Text = "消費税"
Me.lblTax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
'
'pnlTorihiki
'
Me.pnlTorihiki.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.pnlTorihiki.Controls.Add(Me.radTorihikiAll)
Me.pnlTorihiki.Controls.Add(Me.radTorihikiKake)
Me.pnlTorihiki.Controls.Add(Me.radTorihikiCash)
Me.pnlTorihiki.Location = New System.Drawing.Point(139, 78)
Me.pnlTorihiki.Name = "pnlTorihiki"
Me.pnlTorihiki.Size = New System.Drawing.Size(207, 19)
Me.pnlTorihiki.TabIndex = 4
'
'radTorihikiAll
'
Me.radTorihikiAll.AutoSize = True
Me.radTorihikiAll.Checked = True
Me.radTorihikiAll.Location = New System.Drawing.Point(11, 1)
Me.radTorihikiAll.Name = "radTorihikiAll"
Me.radTorihikiAll.Size = New System.Drawing.Size(53, 17)
Me.radTorihikiAll.TabIndex = 0
Me.radTorihikiAll.TabStop = True
Me.radTorihikiAll.Text = "全て"
Me.radTorihikiAll.UseVisualStyleBackColor = True
'
'radTorihikiKake
'
Me.radTorihikiKake.AutoSize = True
Me.radTorihikiKake.Location = New System.Drawing.Point(77, 1)
Me.radTorihikiKake.Name = "radTorihikiKake"
Me.radTorihikiKake.Size = New System.Drawing.Size(39, 17)
Me.radTorihikiKake.TabIndex = 1
Me.radTorihikiKake.Text = "掛"
Me.radTorihikiKake.UseVisualStyleBackColor = True
'
'radTorihikiCash
'
Me.radTorihikiCash.AutoSize = True
Me.radTorihikiCash.ForeColor = System.Drawing.Color.Black
Me.radTorihikiCash.Location = New System.Drawing.Point(129, 1)
Me.radTorihikiCash.Name = "radTorihikiCash"
Me.radTorihikiCash.Size = New System.Drawing.Size(53, 17)
Me.radTorihikiCash.TabIndex = 2
Me.radTorihikiCash.Text = "現金"
Me.radTorihikiCash.UseVisualStyleBackColor = False
'
'Label5
'
Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
Me.Label5.Location = New System.Drawing.Point(42, 78)
Me.Label5.Name = "Label5"
Me.Label5.Size = New System.Drawing.Size(96, 19)
Me.Label5.TabIndex = 37
Me.Label5.Text = "取引対象"
Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
'
'Label2
'
Me.Label2.Location = New System.Drawing.Point(12, 128)
Me.Label2.Name = "Label2"
Me.Label2.Size = New System.Drawing.Size(77, 19)
Me.Label2.TabIndex = 21
Me.Label2.Text = "印刷設定"
Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
'
'cboPrinter
'
Me.cboPrinter.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
Me.cboPrinter.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
Me.cboPrinter.DropDown.AllowResize = False
Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cboPrinter.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
Me.cboPrinter.ImeMode = System.Windows.Forms.ImeMode.Off
Me.cboPrinter.ListHeaderPane.Visible = False
Me.cboPrinter.Location = New System.Drawing.Point(139, 170)
Me.cboPrinter.Name = "cboPrinter"
Me.cboPrinter.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
Me.cboPrinter.Size = New System.Drawing.Size(472, 19)
Me.cboPrinter.TabIndex = 8
'
'lblPrinter
'
Me.lblPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.lblPrinter.ForeColor = System.Drawing.Color.Black
Me.lblPrinter.Location = New System.Drawing.Point(42, 170)
Me.lblPrinter.Name = "lblPrinter"
Me.lblPrinter.Size = New System.Drawing.Size(96, 19)
Me.lblPrinter.TabIndex = 19
Me.lblPrinter.Text = "プリンタ"
Me.lblPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
'
'cboJigyou
'
Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
Me.cboJigyou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
Me.cboJigyou.DisabledForeColor = System.Drawing.Color.Black
Me.cboJigyou.DropDown.AllowResize = False
Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Disable
Me.cboJigyou.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
Me.cboJigyou.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
Me.cboJigyou.ListHeaderPane.Visible = False
Me.cboJigyou.Location = New System.Drawing.Point(139, 30)
Me.cboJigyou.Name = "cboJigyou"
Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
Me.cboJigyou.Size = New System.Drawing.Size(99, 19)
Me.cboJigyou.TabIndex = 1
'
'lblDenJigyo
'
Me.lblDenJigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
Me.lblDenJigyo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.lblDenJigyo.ForeColor = System.Drawing.Color.Black
Me.lblDenJigyo.Location = New System.Drawing.Point(42, 30)
Me.lblDenJigyo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
Me.lblDenJigyo.Name = "lblDenJigyo"
Me.lblDenJigyo.Size = New System.Drawing.Size(96, 19)
Me.lblDenJigyo.TabIndex = 13
Me.lblDenJigyo.Text = "伝票の事業所"
Me.lblDenJigyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
'
'txtDenYmd_T
'
Me.txtDenYmd_T.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
Me.txtDenYmd_T.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
Me.txtDenYmd_T.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
Me.txtDenYmd_T.HighlightText = GrapeCity.Win.Editors.HighlightText.All
Me.txtDenYmd_T.ImeMode = System.Windows.Forms.ImeMode.Disable
Me.txtDenYmd_T.Location = New System.Drawing.Point(271, 53)
Me.txtDenYmd_T.Name = "txtDenYmd_T"
Me.txtDenYmd_T.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Message
Me.txtDenYmd_T.orgMaxValue = "9999/12/31"
Me.txtDenYmd_T.orgMinValue = "0001/01/01"
Me.txtDenYmd_T.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
Me.txtDenYmd_T.Size = New System.Drawing.Size(97, 19)
Me.txtDenYmd_T.TabIndex = 3
Me.txtDenYmd_T.Value = New Date(2010, 7, 8, 18, 26, 20, 0)
'
'txtDenYmd_F
'
Me.txtDenYmd_F.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
Me.txtDenYmd_F.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
Me.txtDenYmd_F.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
Me.txtDenYmd_F.HighlightText = GrapeCity.Win.Editors.HighlightText.All
Me.txtDenYmd_F.ImeMode = System.Windows.Forms.ImeMode.Disable
Me.txtDenYmd_F.Location = New System.Drawing.Point(139, 53)
Me.txtDenYmd_F.Name = "txtDenYmd_F"
Me.txtDenYmd_F.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Message
Me.txtDenYmd_F.orgMaxValue = "9999/12/31"
Me.txtDenYmd_F.orgMinValue = "0001/01/01"
Me.txtDenYmd_F.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
Me.txtDenYmd_F.Size = New System.Drawing.Size(99, 19)
Me.txtDenYmd_F.TabIndex = 2
Me.txtDenYmd_F.Value = New Date(2010, 7, 8, 18, 26, 21, 0)
'
'chkPreview
'
Me.chkPreview.AutoSize = True
Me.chkPreview.Location = New System.Drawing.Point(45, 150)
Me.chkPreview.Name = "chkPreview"
Me.chkPreview.Size = New System.Drawing.Size(152, 17)
Me.chkPreview.TabIndex = 7
Me.chkPreview.Text = "印刷プレビューあり"
Me.chkPreview.UseVisualStyleBackColor = True
'
'Label3
'
Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
Me.Label3.Location = New System.Drawing.Point(42, 53)
Me.Label3.Name = "Label3"
Me.Label3.Size = New System.Drawing.Size(96, 19)
Me.Label3.TabIndex = 0
Me.Label3.Text = "伝票日付"
Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
'
'Label6
'
Me.Label6.AutoSize = True
Me.Label6.Location = New System.Drawing.Point(244, 56)
Me.Label6.Name = "Label6"
Me.Label6.Size = New System.Drawing.Size(21, 13)
Me.Label6.TabIndex = 0
Me.Label6.Text = "～"
'
'Label1
'
Me.Label1.AutoSize = True
Me.Label1.Location = New System.Drawing.Point(12, 10)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(63, 13)
Me.Label1.TabIndex = 0
Me.Label1.Text = "出力条件"
'
'XlsxReport1
'
'
'TorihikiDailySummaryForm
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
Me.ClientSize = New System.Drawing.Size(792, 297)
Me.Name = "FRM_LU44_001"
Me.Text = "取引日計表 FRM_LU44_001"
Me.pnlFoot.ResumeLayout(False)
Me.pnlTitle.ResumeLayout(False)
Me.pnlTitle.PerformLayout()
Me.pnl1.ResumeLayout(False)
Me.pnlHeader.ResumeLayout(False)
Me.pnlHeader.PerformLayout()
Me.pnlTorihiki.ResumeLayout(False)
Me.pnlTorihiki.PerformLayout()
CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtDenYmd_T, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtDenYmd_F, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlHeader As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    Friend WithEvents txtDenYmd_T As Ctl_GcColorDate
    Friend WithEvents txtDenYmd_F As Ctl_GcColorDate
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents lblDenJigyo As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents cboPrinter As Ctl_GcColorCombo
    Friend WithEvents lblPrinter As Label
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport8.CellReport
    Friend WithEvents pnlTorihiki As System.Windows.Forms.Panel
    Friend WithEvents radTorihikiAll As Ctl_ColorRadio
    Friend WithEvents radTorihikiKake As Ctl_ColorRadio
    Friend WithEvents radTorihikiCash As Ctl_ColorRadio
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkRowTax As Ctl_ColorCheck
    Friend WithEvents lblTax As System.Windows.Forms.Label
End Class
