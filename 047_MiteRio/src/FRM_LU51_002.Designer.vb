<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LU51_002
    Inherits System.Windows.Forms.Form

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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LU51_002))
        Me.pnlPrinter = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cboPrinter = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblNoUsed14 = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.pnlNouhin = New System.Windows.Forms.Panel()
        Me.chkKanno = New MiteRio.Ctl_ColorCheck()
        Me.radNouhinAll = New MiteRio.Ctl_ColorRadio()
        Me.radNouhinSumi = New MiteRio.Ctl_ColorRadio()
        Me.radNouhinZan = New MiteRio.Ctl_ColorRadio()
        Me.pnlData = New System.Windows.Forms.Panel()
        Me.radTaihiJyu = New MiteRio.Ctl_ColorRadio()
        Me.radTaihiUri = New MiteRio.Ctl_ColorRadio()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlTudo = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtNoukiYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtSumiYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtNoukiYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtSumiYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblNoukiYmdTitle = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTokskKbn1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtTokskKbn2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtTokskKbn3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTokskKbnNm5 = New System.Windows.Forms.Label()
        Me.txtTokskKbn4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTokskKbnNm4 = New System.Windows.Forms.Label()
        Me.txtTokskKbn5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTokskKbnNm3 = New System.Windows.Forms.Label()
        Me.lblTokskKbnNm2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblTokskKbnNm1 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.lblHinBnrNm3To = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblHinBnrNm2To = New System.Windows.Forms.Label()
        Me.lblHinBnrNm3Fr = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblHinBnrNm2Fr = New System.Windows.Forms.Label()
        Me.lblHinBnrNm1To = New System.Windows.Forms.Label()
        Me.lblHinBnrNm1Fr = New System.Windows.Forms.Label()
        Me.txtHinBnrCd3To = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd2To = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd3Fr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTokskBnrNm = New System.Windows.Forms.Label()
        Me.txtHinBnrCd2Fr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd1To = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd1Fr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtTokBnr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTudoSitei = New System.Windows.Forms.Label()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlPrinter.SuspendLayout()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNouhin.SuspendLayout()
        Me.pnlData.SuspendLayout()
        Me.pnlTudo.SuspendLayout()
        CType(Me.txtNoukiYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSumiYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNoukiYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSumiYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokBnr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlPrinter
        '
        Me.pnlPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPrinter.Controls.Add(Me.btnCancel)
        Me.pnlPrinter.Controls.Add(Me.cboPrinter)
        Me.pnlPrinter.Controls.Add(Me.btnOk)
        Me.pnlPrinter.Controls.Add(Me.lblNoUsed14)
        Me.pnlPrinter.Controls.Add(Me.lblPrinter)
        Me.pnlPrinter.Location = New System.Drawing.Point(2, 289)
        Me.pnlPrinter.Name = "pnlPrinter"
        Me.pnlPrinter.Size = New System.Drawing.Size(687, 89)
        Me.pnlPrinter.TabIndex = 2
        Me.pnlPrinter.TabStop = True
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(578, 53)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'cboPrinter
        '
        Me.cboPrinter.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboPrinter.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter.DropDown.AllowResize = False
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.cboPrinter.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter.ListHeaderPane.Visible = False
        Me.cboPrinter.Location = New System.Drawing.Point(106, 26)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter.Size = New System.Drawing.Size(471, 19)
        Me.cboPrinter.TabIndex = 1
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(477, 53)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 18
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'lblNoUsed14
        '
        Me.lblNoUsed14.AutoSize = True
        Me.lblNoUsed14.Location = New System.Drawing.Point(6, 9)
        Me.lblNoUsed14.Name = "lblNoUsed14"
        Me.lblNoUsed14.Size = New System.Drawing.Size(63, 13)
        Me.lblNoUsed14.TabIndex = 0
        Me.lblNoUsed14.Text = "印刷設定"
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.Color.Black
        Me.lblPrinter.Location = New System.Drawing.Point(22, 26)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(84, 19)
        Me.lblPrinter.TabIndex = 0
        Me.lblPrinter.Text = "プリンタ"
        Me.lblPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlNouhin
        '
        Me.pnlNouhin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNouhin.Controls.Add(Me.chkKanno)
        Me.pnlNouhin.Controls.Add(Me.radNouhinAll)
        Me.pnlNouhin.Controls.Add(Me.radNouhinSumi)
        Me.pnlNouhin.Controls.Add(Me.radNouhinZan)
        Me.pnlNouhin.Location = New System.Drawing.Point(100, 44)
        Me.pnlNouhin.Name = "pnlNouhin"
        Me.pnlNouhin.Size = New System.Drawing.Size(303, 19)
        Me.pnlNouhin.TabIndex = 1
        '
        'chkKanno
        '
        Me.chkKanno.AutoSize = True
        Me.chkKanno.Checked = True
        Me.chkKanno.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKanno.Location = New System.Drawing.Point(232, 1)
        Me.chkKanno.Name = "chkKanno"
        Me.chkKanno.Size = New System.Drawing.Size(54, 17)
        Me.chkKanno.TabIndex = 3
        Me.chkKanno.Text = "完納"
        Me.chkKanno.UseVisualStyleBackColor = True
        '
        'radNouhinAll
        '
        Me.radNouhinAll.AutoSize = True
        Me.radNouhinAll.Location = New System.Drawing.Point(5, 1)
        Me.radNouhinAll.Name = "radNouhinAll"
        Me.radNouhinAll.Size = New System.Drawing.Size(53, 17)
        Me.radNouhinAll.TabIndex = 0
        Me.radNouhinAll.TabStop = True
        Me.radNouhinAll.Text = "全て"
        Me.radNouhinAll.UseVisualStyleBackColor = True
        '
        'radNouhinSumi
        '
        Me.radNouhinSumi.AutoSize = True
        Me.radNouhinSumi.Location = New System.Drawing.Point(150, 1)
        Me.radNouhinSumi.Name = "radNouhinSumi"
        Me.radNouhinSumi.Size = New System.Drawing.Size(81, 17)
        Me.radNouhinSumi.TabIndex = 2
        Me.radNouhinSumi.TabStop = True
        Me.radNouhinSumi.Text = "売上済み"
        Me.radNouhinSumi.UseVisualStyleBackColor = True
        '
        'radNouhinZan
        '
        Me.radNouhinZan.AutoSize = True
        Me.radNouhinZan.Location = New System.Drawing.Point(70, 1)
        Me.radNouhinZan.Name = "radNouhinZan"
        Me.radNouhinZan.Size = New System.Drawing.Size(67, 17)
        Me.radNouhinZan.TabIndex = 1
        Me.radNouhinZan.TabStop = True
        Me.radNouhinZan.Text = "受注残"
        Me.radNouhinZan.UseVisualStyleBackColor = True
        '
        'pnlData
        '
        Me.pnlData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlData.Controls.Add(Me.radTaihiJyu)
        Me.pnlData.Controls.Add(Me.radTaihiUri)
        Me.pnlData.Location = New System.Drawing.Point(100, 21)
        Me.pnlData.Name = "pnlData"
        Me.pnlData.Size = New System.Drawing.Size(229, 19)
        Me.pnlData.TabIndex = 0
        '
        'radTaihiJyu
        '
        Me.radTaihiJyu.AutoSize = True
        Me.radTaihiJyu.Location = New System.Drawing.Point(5, 1)
        Me.radTaihiJyu.Name = "radTaihiJyu"
        Me.radTaihiJyu.Size = New System.Drawing.Size(95, 17)
        Me.radTaihiJyu.TabIndex = 0
        Me.radTaihiJyu.TabStop = True
        Me.radTaihiJyu.Text = "受注：仕入"
        Me.radTaihiJyu.UseVisualStyleBackColor = True
        '
        'radTaihiUri
        '
        Me.radTaihiUri.AutoSize = True
        Me.radTaihiUri.Location = New System.Drawing.Point(117, 1)
        Me.radTaihiUri.Name = "radTaihiUri"
        Me.radTaihiUri.Size = New System.Drawing.Size(95, 17)
        Me.radTaihiUri.TabIndex = 1
        Me.radTaihiUri.TabStop = True
        Me.radTaihiUri.Text = "売上：仕入"
        Me.radTaihiUri.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(22, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "納品状況"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(22, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 19)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "データ選択"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTudo
        '
        Me.pnlTudo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTudo.Controls.Add(Me.Label7)
        Me.pnlTudo.Controls.Add(Me.Label22)
        Me.pnlTudo.Controls.Add(Me.txtNoukiYmdTo)
        Me.pnlTudo.Controls.Add(Me.txtSumiYmdTo)
        Me.pnlTudo.Controls.Add(Me.txtNoukiYmdFr)
        Me.pnlTudo.Controls.Add(Me.txtSumiYmdFr)
        Me.pnlTudo.Controls.Add(Me.lblNoukiYmdTitle)
        Me.pnlTudo.Controls.Add(Me.Label21)
        Me.pnlTudo.Controls.Add(Me.Label35)
        Me.pnlTudo.Controls.Add(Me.Label31)
        Me.pnlTudo.Controls.Add(Me.Label1)
        Me.pnlTudo.Controls.Add(Me.Label27)
        Me.pnlTudo.Controls.Add(Me.Label2)
        Me.pnlTudo.Controls.Add(Me.pnlNouhin)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn1)
        Me.pnlTudo.Controls.Add(Me.pnlData)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn2)
        Me.pnlTudo.Controls.Add(Me.Label4)
        Me.pnlTudo.Controls.Add(Me.Label5)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn3)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm5)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn4)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm4)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn5)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm3)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm2)
        Me.pnlTudo.Controls.Add(Me.Label3)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm1)
        Me.pnlTudo.Controls.Add(Me.Label39)
        Me.pnlTudo.Controls.Add(Me.Label34)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm3To)
        Me.pnlTudo.Controls.Add(Me.Label30)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm2To)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm3Fr)
        Me.pnlTudo.Controls.Add(Me.Label25)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm2Fr)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm1To)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm1Fr)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd3To)
        Me.pnlTudo.Controls.Add(Me.Label23)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd2To)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd3Fr)
        Me.pnlTudo.Controls.Add(Me.lblTokskBnrNm)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd2Fr)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd1To)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd1Fr)
        Me.pnlTudo.Controls.Add(Me.Label15)
        Me.pnlTudo.Controls.Add(Me.txtTokBnr)
        Me.pnlTudo.Controls.Add(Me.lblTanRm)
        Me.pnlTudo.Controls.Add(Me.txtTanCd)
        Me.pnlTudo.Controls.Add(Me.lblTudoSitei)
        Me.pnlTudo.Location = New System.Drawing.Point(2, 3)
        Me.pnlTudo.Name = "pnlTudo"
        Me.pnlTudo.Size = New System.Drawing.Size(687, 280)
        Me.pnlTudo.TabIndex = 0
        Me.pnlTudo.TabStop = True
        Me.pnlTudo.Tag = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(103, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(334, 27)
        Me.Label7.TabIndex = 69
        Me.Label7.Text = "完納は全明細が売上済みの受注伝票を取得します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "受注行No別の場合は指定できません"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(22, 189)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(133, 13)
        Me.Label22.TabIndex = 69
        Me.Label22.Text = "受注行No別のみ有効"
        '
        'txtNoukiYmdTo
        '
        Me.txtNoukiYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtNoukiYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNoukiYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtNoukiYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtNoukiYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNoukiYmdTo.Location = New System.Drawing.Point(551, 141)
        Me.txtNoukiYmdTo.Name = "txtNoukiYmdTo"
        Me.txtNoukiYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ReconvertValue
        Me.txtNoukiYmdTo.orgMaxValue = "9999/12/31"
        Me.txtNoukiYmdTo.orgMinValue = "0001/01/01"
        Me.txtNoukiYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNoukiYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtNoukiYmdTo.TabIndex = 7
        Me.txtNoukiYmdTo.Value = New Date(2010, 7, 8, 18, 8, 46, 0)
        '
        'txtSumiYmdTo
        '
        Me.txtSumiYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSumiYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSumiYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtSumiYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtSumiYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSumiYmdTo.Location = New System.Drawing.Point(231, 141)
        Me.txtSumiYmdTo.Name = "txtSumiYmdTo"
        Me.txtSumiYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ReconvertValue
        Me.txtSumiYmdTo.orgMaxValue = "9999/12/31"
        Me.txtSumiYmdTo.orgMinValue = "0001/01/01"
        Me.txtSumiYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtSumiYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtSumiYmdTo.TabIndex = 5
        Me.txtSumiYmdTo.Value = New Date(2010, 7, 8, 18, 8, 46, 0)
        '
        'txtNoukiYmdFr
        '
        Me.txtNoukiYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtNoukiYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNoukiYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtNoukiYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtNoukiYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNoukiYmdFr.Location = New System.Drawing.Point(420, 141)
        Me.txtNoukiYmdFr.Name = "txtNoukiYmdFr"
        Me.txtNoukiYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ReconvertValue
        Me.txtNoukiYmdFr.orgMaxValue = "9999/12/31"
        Me.txtNoukiYmdFr.orgMinValue = "0001/01/01"
        Me.txtNoukiYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNoukiYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtNoukiYmdFr.TabIndex = 6
        Me.txtNoukiYmdFr.Value = New Date(2010, 7, 8, 18, 8, 47, 0)
        '
        'txtSumiYmdFr
        '
        Me.txtSumiYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSumiYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSumiYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtSumiYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtSumiYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSumiYmdFr.Location = New System.Drawing.Point(100, 141)
        Me.txtSumiYmdFr.Name = "txtSumiYmdFr"
        Me.txtSumiYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ReconvertValue
        Me.txtSumiYmdFr.orgMaxValue = "9999/12/31"
        Me.txtSumiYmdFr.orgMinValue = "0001/01/01"
        Me.txtSumiYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtSumiYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtSumiYmdFr.TabIndex = 4
        Me.txtSumiYmdFr.Value = New Date(2010, 7, 8, 18, 8, 47, 0)
        '
        'lblNoukiYmdTitle
        '
        Me.lblNoukiYmdTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNoukiYmdTitle.Location = New System.Drawing.Point(342, 141)
        Me.lblNoukiYmdTitle.Name = "lblNoukiYmdTitle"
        Me.lblNoukiYmdTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblNoukiYmdTitle.TabIndex = 67
        Me.lblNoukiYmdTitle.Text = "納期"
        Me.lblNoukiYmdTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(22, 141)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(77, 19)
        Me.Label21.TabIndex = 67
        Me.Label21.Text = "完納日"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(236, 251)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(21, 13)
        Me.Label35.TabIndex = 68
        Me.Label35.Text = "～"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(236, 229)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(21, 13)
        Me.Label31.TabIndex = 68
        Me.Label31.Text = "～"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(524, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 13)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "～"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(236, 207)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(21, 13)
        Me.Label27.TabIndex = 68
        Me.Label27.Text = "～"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(204, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "～"
        '
        'txtTokskKbn1
        '
        Me.txtTokskKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTokskKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtTokskKbn1.BackColor = System.Drawing.Color.White
        Me.txtTokskKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn1.DropDown.AllowDrop = False
        Me.txtTokskKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtTokskKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtTokskKbn1.Format = "H"
        Me.txtTokskKbn1.HighlightText = True
        Me.txtTokskKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn1.Location = New System.Drawing.Point(181, 163)
        Me.txtTokskKbn1.MaxLength = 1
        Me.txtTokskKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn1.Name = "txtTokskKbn1"
        Me.txtTokskKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn1.TabIndex = 8
        '
        'txtTokskKbn2
        '
        Me.txtTokskKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTokskKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtTokskKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn2.DropDown.AllowDrop = False
        Me.txtTokskKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtTokskKbn2.Format = "H"
        Me.txtTokskKbn2.HighlightText = True
        Me.txtTokskKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn2.Location = New System.Drawing.Point(291, 163)
        Me.txtTokskKbn2.MaxLength = 1
        Me.txtTokskKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn2.Name = "txtTokskKbn2"
        Me.txtTokskKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn2.TabIndex = 9
        '
        'txtTokskKbn3
        '
        Me.txtTokskKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTokskKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtTokskKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn3.DropDown.AllowDrop = False
        Me.txtTokskKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtTokskKbn3.Format = "H"
        Me.txtTokskKbn3.HighlightText = True
        Me.txtTokskKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn3.Location = New System.Drawing.Point(405, 163)
        Me.txtTokskKbn3.MaxLength = 1
        Me.txtTokskKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn3.Name = "txtTokskKbn3"
        Me.txtTokskKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn3.TabIndex = 10
        '
        'lblTokskKbnNm5
        '
        Me.lblTokskKbnNm5.AutoSize = True
        Me.lblTokskKbnNm5.Location = New System.Drawing.Point(563, 166)
        Me.lblTokskKbnNm5.Name = "lblTokskKbnNm5"
        Me.lblTokskKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm5.TabIndex = 20
        Me.lblTokskKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'txtTokskKbn4
        '
        Me.txtTokskKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTokskKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtTokskKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn4.DropDown.AllowDrop = False
        Me.txtTokskKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtTokskKbn4.Format = "H"
        Me.txtTokskKbn4.HighlightText = True
        Me.txtTokskKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn4.Location = New System.Drawing.Point(524, 163)
        Me.txtTokskKbn4.MaxLength = 1
        Me.txtTokskKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn4.Name = "txtTokskKbn4"
        Me.txtTokskKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn4.TabIndex = 11
        '
        'lblTokskKbnNm4
        '
        Me.lblTokskKbnNm4.AutoSize = True
        Me.lblTokskKbnNm4.Location = New System.Drawing.Point(441, 166)
        Me.lblTokskKbnNm4.Name = "lblTokskKbnNm4"
        Me.lblTokskKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm4.TabIndex = 22
        Me.lblTokskKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'txtTokskKbn5
        '
        Me.txtTokskKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTokskKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtTokskKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn5.DropDown.AllowDrop = False
        Me.txtTokskKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtTokskKbn5.Format = "H"
        Me.txtTokskKbn5.HighlightText = True
        Me.txtTokskKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn5.Location = New System.Drawing.Point(646, 163)
        Me.txtTokskKbn5.MaxLength = 1
        Me.txtTokskKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn5.Name = "txtTokskKbn5"
        Me.txtTokskKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn5.TabIndex = 12
        '
        'lblTokskKbnNm3
        '
        Me.lblTokskKbnNm3.AutoSize = True
        Me.lblTokskKbnNm3.Location = New System.Drawing.Point(326, 166)
        Me.lblTokskKbnNm3.Name = "lblTokskKbnNm3"
        Me.lblTokskKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm3.TabIndex = 23
        Me.lblTokskKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'lblTokskKbnNm2
        '
        Me.lblTokskKbnNm2.AutoSize = True
        Me.lblTokskKbnNm2.Location = New System.Drawing.Point(211, 166)
        Me.lblTokskKbnNm2.Name = "lblTokskKbnNm2"
        Me.lblTokskKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm2.TabIndex = 21
        Me.lblTokskKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(22, 163)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "得意先区分"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTokskKbnNm1
        '
        Me.lblTokskKbnNm1.AutoSize = True
        Me.lblTokskKbnNm1.Location = New System.Drawing.Point(103, 166)
        Me.lblTokskKbnNm1.Name = "lblTokskKbnNm1"
        Me.lblTokskKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm1.TabIndex = 19
        Me.lblTokskKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.Location = New System.Drawing.Point(22, 163)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(77, 19)
        Me.Label39.TabIndex = 15
        Me.Label39.Text = "請求先区分"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(22, 248)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(77, 19)
        Me.Label34.TabIndex = 10
        Me.Label34.Text = "商品分類３"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm3To
        '
        Me.lblHinBnrNm3To.AutoSize = True
        Me.lblHinBnrNm3To.Location = New System.Drawing.Point(317, 251)
        Me.lblHinBnrNm3To.Name = "lblHinBnrNm3To"
        Me.lblHinBnrNm3To.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm3To.TabIndex = 12
        Me.lblHinBnrNm3To.Text = "分類名ＫＫ"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label30.Location = New System.Drawing.Point(22, 226)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(77, 19)
        Me.Label30.TabIndex = 10
        Me.Label30.Text = "商品分類２"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm2To
        '
        Me.lblHinBnrNm2To.AutoSize = True
        Me.lblHinBnrNm2To.Location = New System.Drawing.Point(317, 229)
        Me.lblHinBnrNm2To.Name = "lblHinBnrNm2To"
        Me.lblHinBnrNm2To.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm2To.TabIndex = 12
        Me.lblHinBnrNm2To.Text = "分類名ＫＫ"
        '
        'lblHinBnrNm3Fr
        '
        Me.lblHinBnrNm3Fr.AutoSize = True
        Me.lblHinBnrNm3Fr.Location = New System.Drawing.Point(157, 251)
        Me.lblHinBnrNm3Fr.Name = "lblHinBnrNm3Fr"
        Me.lblHinBnrNm3Fr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm3Fr.TabIndex = 12
        Me.lblHinBnrNm3Fr.Text = "分類名ＫＫ"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(22, 204)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(77, 19)
        Me.Label25.TabIndex = 10
        Me.Label25.Text = "商品分類１"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm2Fr
        '
        Me.lblHinBnrNm2Fr.AutoSize = True
        Me.lblHinBnrNm2Fr.Location = New System.Drawing.Point(157, 229)
        Me.lblHinBnrNm2Fr.Name = "lblHinBnrNm2Fr"
        Me.lblHinBnrNm2Fr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm2Fr.TabIndex = 12
        Me.lblHinBnrNm2Fr.Text = "分類名ＫＫ"
        '
        'lblHinBnrNm1To
        '
        Me.lblHinBnrNm1To.AutoSize = True
        Me.lblHinBnrNm1To.Location = New System.Drawing.Point(317, 207)
        Me.lblHinBnrNm1To.Name = "lblHinBnrNm1To"
        Me.lblHinBnrNm1To.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm1To.TabIndex = 12
        Me.lblHinBnrNm1To.Text = "分類名ＫＫ"
        '
        'lblHinBnrNm1Fr
        '
        Me.lblHinBnrNm1Fr.AutoSize = True
        Me.lblHinBnrNm1Fr.Location = New System.Drawing.Point(157, 207)
        Me.lblHinBnrNm1Fr.Name = "lblHinBnrNm1Fr"
        Me.lblHinBnrNm1Fr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm1Fr.TabIndex = 12
        Me.lblHinBnrNm1Fr.Text = "分類名ＫＫ"
        '
        'txtHinBnrCd3To
        '
        Me.txtHinBnrCd3To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd3To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHinBnrCd3To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtHinBnrCd3To.Format = "Aa9#"
        Me.txtHinBnrCd3To.HighlightText = True
        Me.txtHinBnrCd3To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3To.Location = New System.Drawing.Point(256, 248)
        Me.txtHinBnrCd3To.MaxLength = 4
        Me.txtHinBnrCd3To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd3To.Name = "txtHinBnrCd3To"
        Me.txtHinBnrCd3To.orgInvalidCdClear = True
        Me.txtHinBnrCd3To.orgLabelNm1 = Nothing
        Me.txtHinBnrCd3To.orgLabelNm2 = Nothing
        Me.txtHinBnrCd3To.orgLabelRm = Me.lblHinBnrNm3To
        Me.txtHinBnrCd3To.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3To.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3To.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3To.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3To.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd3To.orgNeedValidCheck = True
        Me.txtHinBnrCd3To.orgNeedZaikoYou = False
        Me.txtHinBnrCd3To.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd3To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtHinBnrCd3To.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd3To.TabIndex = 18
        Me.txtHinBnrCd3To.Text = "12"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(22, 119)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(77, 19)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "得意先分類"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinBnrCd2To
        '
        Me.txtHinBnrCd2To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd2To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHinBnrCd2To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtHinBnrCd2To.Format = "Aa9#"
        Me.txtHinBnrCd2To.HighlightText = True
        Me.txtHinBnrCd2To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2To.Location = New System.Drawing.Point(256, 226)
        Me.txtHinBnrCd2To.MaxLength = 4
        Me.txtHinBnrCd2To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd2To.Name = "txtHinBnrCd2To"
        Me.txtHinBnrCd2To.orgInvalidCdClear = True
        Me.txtHinBnrCd2To.orgLabelNm1 = Nothing
        Me.txtHinBnrCd2To.orgLabelNm2 = Nothing
        Me.txtHinBnrCd2To.orgLabelRm = Me.lblHinBnrNm2To
        Me.txtHinBnrCd2To.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2To.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2To.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2To.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2To.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd2To.orgNeedValidCheck = True
        Me.txtHinBnrCd2To.orgNeedZaikoYou = False
        Me.txtHinBnrCd2To.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd2To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtHinBnrCd2To.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd2To.TabIndex = 16
        Me.txtHinBnrCd2To.Text = "12"
        '
        'txtHinBnrCd3Fr
        '
        Me.txtHinBnrCd3Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd3Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHinBnrCd3Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtHinBnrCd3Fr.Format = "Aa9#"
        Me.txtHinBnrCd3Fr.HighlightText = True
        Me.txtHinBnrCd3Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3Fr.Location = New System.Drawing.Point(100, 248)
        Me.txtHinBnrCd3Fr.MaxLength = 4
        Me.txtHinBnrCd3Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd3Fr.Name = "txtHinBnrCd3Fr"
        Me.txtHinBnrCd3Fr.orgInvalidCdClear = True
        Me.txtHinBnrCd3Fr.orgLabelNm1 = Nothing
        Me.txtHinBnrCd3Fr.orgLabelNm2 = Nothing
        Me.txtHinBnrCd3Fr.orgLabelRm = Me.lblHinBnrNm3Fr
        Me.txtHinBnrCd3Fr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3Fr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3Fr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3Fr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3Fr.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd3Fr.orgNeedValidCheck = True
        Me.txtHinBnrCd3Fr.orgNeedZaikoYou = False
        Me.txtHinBnrCd3Fr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd3Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtHinBnrCd3Fr.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd3Fr.TabIndex = 17
        Me.txtHinBnrCd3Fr.Text = "12"
        '
        'lblTokskBnrNm
        '
        Me.lblTokskBnrNm.AutoSize = True
        Me.lblTokskBnrNm.Location = New System.Drawing.Point(161, 122)
        Me.lblTokskBnrNm.Name = "lblTokskBnrNm"
        Me.lblTokskBnrNm.Size = New System.Drawing.Size(49, 13)
        Me.lblTokskBnrNm.TabIndex = 12
        Me.lblTokskBnrNm.Text = "分類名"
        '
        'txtHinBnrCd2Fr
        '
        Me.txtHinBnrCd2Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd2Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHinBnrCd2Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtHinBnrCd2Fr.Format = "Aa9#"
        Me.txtHinBnrCd2Fr.HighlightText = True
        Me.txtHinBnrCd2Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2Fr.Location = New System.Drawing.Point(100, 226)
        Me.txtHinBnrCd2Fr.MaxLength = 4
        Me.txtHinBnrCd2Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd2Fr.Name = "txtHinBnrCd2Fr"
        Me.txtHinBnrCd2Fr.orgInvalidCdClear = True
        Me.txtHinBnrCd2Fr.orgLabelNm1 = Nothing
        Me.txtHinBnrCd2Fr.orgLabelNm2 = Nothing
        Me.txtHinBnrCd2Fr.orgLabelRm = Me.lblHinBnrNm2Fr
        Me.txtHinBnrCd2Fr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2Fr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2Fr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2Fr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2Fr.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd2Fr.orgNeedValidCheck = True
        Me.txtHinBnrCd2Fr.orgNeedZaikoYou = False
        Me.txtHinBnrCd2Fr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd2Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtHinBnrCd2Fr.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd2Fr.TabIndex = 15
        Me.txtHinBnrCd2Fr.Text = "12"
        '
        'txtHinBnrCd1To
        '
        Me.txtHinBnrCd1To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd1To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHinBnrCd1To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtHinBnrCd1To.Format = "Aa9#"
        Me.txtHinBnrCd1To.HighlightText = True
        Me.txtHinBnrCd1To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1To.Location = New System.Drawing.Point(256, 204)
        Me.txtHinBnrCd1To.MaxLength = 4
        Me.txtHinBnrCd1To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd1To.Name = "txtHinBnrCd1To"
        Me.txtHinBnrCd1To.orgInvalidCdClear = True
        Me.txtHinBnrCd1To.orgLabelNm1 = Nothing
        Me.txtHinBnrCd1To.orgLabelNm2 = Nothing
        Me.txtHinBnrCd1To.orgLabelRm = Me.lblHinBnrNm1To
        Me.txtHinBnrCd1To.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1To.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1To.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1To.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1To.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd1To.orgNeedValidCheck = True
        Me.txtHinBnrCd1To.orgNeedZaikoYou = False
        Me.txtHinBnrCd1To.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd1To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd1To.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd1To.TabIndex = 14
        Me.txtHinBnrCd1To.Text = "12"
        '
        'txtHinBnrCd1Fr
        '
        Me.txtHinBnrCd1Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd1Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHinBnrCd1Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtHinBnrCd1Fr.Format = "Aa9#"
        Me.txtHinBnrCd1Fr.HighlightText = True
        Me.txtHinBnrCd1Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1Fr.Location = New System.Drawing.Point(100, 204)
        Me.txtHinBnrCd1Fr.MaxLength = 4
        Me.txtHinBnrCd1Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd1Fr.Name = "txtHinBnrCd1Fr"
        Me.txtHinBnrCd1Fr.orgInvalidCdClear = True
        Me.txtHinBnrCd1Fr.orgLabelNm1 = Nothing
        Me.txtHinBnrCd1Fr.orgLabelNm2 = Nothing
        Me.txtHinBnrCd1Fr.orgLabelRm = Me.lblHinBnrNm1Fr
        Me.txtHinBnrCd1Fr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1Fr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1Fr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1Fr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1Fr.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd1Fr.orgNeedValidCheck = True
        Me.txtHinBnrCd1Fr.orgNeedZaikoYou = False
        Me.txtHinBnrCd1Fr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd1Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd1Fr.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd1Fr.TabIndex = 13
        Me.txtHinBnrCd1Fr.Text = "12"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(22, 97)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(125, 19)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "得意先の担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokBnr
        '
        Me.txtTokBnr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTokBnr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokBnr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokBnr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokBnr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtTokBnr.Format = "Aa9#"
        Me.txtTokBnr.HighlightText = True
        Me.txtTokBnr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokBnr.Location = New System.Drawing.Point(100, 119)
        Me.txtTokBnr.MaxLength = 4
        Me.txtTokBnr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokBnr.Name = "txtTokBnr"
        Me.txtTokBnr.orgInvalidCdClear = True
        Me.txtTokBnr.orgLabelNm1 = Nothing
        Me.txtTokBnr.orgLabelNm2 = Nothing
        Me.txtTokBnr.orgLabelRm = Me.lblTokskBnrNm
        Me.txtTokBnr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokBnr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokBnr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokBnr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokBnr.orgNeedKeyDownSansyo = True
        Me.txtTokBnr.orgNeedValidCheck = True
        Me.txtTokBnr.orgNeedZaikoYou = False
        Me.txtTokBnr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokBnr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr
        Me.txtTokBnr.Size = New System.Drawing.Size(55, 19)
        Me.txtTokBnr.TabIndex = 3
        Me.txtTokBnr.Text = "12"
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Location = New System.Drawing.Point(209, 100)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRm.TabIndex = 12
        Me.lblTanRm.Text = "担当略名"
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Stylish
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(148, 97)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.orgInvalidCdClear = True
        Me.txtTanCd.orgLabelNm1 = Nothing
        Me.txtTanCd.orgLabelNm2 = Nothing
        Me.txtTanCd.orgLabelRm = Me.lblTanRm
        Me.txtTanCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCd.orgNeedKeyDownSansyo = True
        Me.txtTanCd.orgNeedValidCheck = True
        Me.txtTanCd.orgNeedZaikoYou = False
        Me.txtTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 2
        Me.txtTanCd.Text = "1234"
        '
        'lblTudoSitei
        '
        Me.lblTudoSitei.AutoSize = True
        Me.lblTudoSitei.Location = New System.Drawing.Point(22, 8)
        Me.lblTudoSitei.Name = "lblTudoSitei"
        Me.lblTudoSitei.Size = New System.Drawing.Size(63, 13)
        Me.lblTudoSitei.TabIndex = 0
        Me.lblTudoSitei.Text = "都度指定"
        '
        'FRM_LU51_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(696, 383)
        Me.Controls.Add(Me.pnlPrinter)
        Me.Controls.Add(Me.pnlTudo)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LU51_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "受注No別原価表　詳細設定"
        Me.pnlPrinter.ResumeLayout(False)
        Me.pnlPrinter.PerformLayout()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNouhin.ResumeLayout(False)
        Me.pnlNouhin.PerformLayout()
        Me.pnlData.ResumeLayout(False)
        Me.pnlData.PerformLayout()
        Me.pnlTudo.ResumeLayout(False)
        Me.pnlTudo.PerformLayout()
        CType(Me.txtNoukiYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSumiYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoukiYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSumiYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokBnr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlPrinter As System.Windows.Forms.Panel
    Friend WithEvents cboPrinter As Ctl_GcColorCombo
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblNoUsed14 As System.Windows.Forms.Label
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents pnlTudo As System.Windows.Forms.Panel
    Friend WithEvents lblTudoSitei As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents txtTanCd As Ctl_GcCdBox
    Friend WithEvents txtTokskKbn1 As Ctl_GcColorText
    Friend WithEvents txtTokskKbn2 As Ctl_GcColorText
    Friend WithEvents txtTokskKbn3 As Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm5 As System.Windows.Forms.Label
    Friend WithEvents txtTokskKbn4 As Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm4 As System.Windows.Forms.Label
    Friend WithEvents txtTokskKbn5 As Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm3 As System.Windows.Forms.Label
    Friend WithEvents lblTokskKbnNm2 As System.Windows.Forms.Label
    Friend WithEvents lblTokskKbnNm1 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents pnlNouhin As System.Windows.Forms.Panel
    Friend WithEvents radNouhinAll As Ctl_ColorRadio
    Friend WithEvents radNouhinSumi As Ctl_ColorRadio
    Friend WithEvents radNouhinZan As Ctl_ColorRadio
    Friend WithEvents pnlData As System.Windows.Forms.Panel
    Friend WithEvents radTaihiJyu As Ctl_ColorRadio
    Friend WithEvents radTaihiUri As Ctl_ColorRadio
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSumiYmdTo As Ctl_GcColorDate
    Friend WithEvents txtSumiYmdFr As Ctl_GcColorDate
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblTokskBnrNm As System.Windows.Forms.Label
    Friend WithEvents txtTokBnr As Ctl_GcCdBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnrNm1Fr As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd1Fr As Ctl_GcCdBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnrNm1To As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd1To As Ctl_GcCdBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnrNm3To As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnrNm2To As System.Windows.Forms.Label
    Friend WithEvents lblHinBnrNm3Fr As System.Windows.Forms.Label
    Friend WithEvents lblHinBnrNm2Fr As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd3To As Ctl_GcCdBox
    Friend WithEvents txtHinBnrCd2To As Ctl_GcCdBox
    Friend WithEvents txtHinBnrCd3Fr As Ctl_GcCdBox
    Friend WithEvents txtHinBnrCd2Fr As Ctl_GcCdBox
    Friend WithEvents txtNoukiYmdTo As Ctl_GcColorDate
    Friend WithEvents txtNoukiYmdFr As Ctl_GcColorDate
    Friend WithEvents lblNoukiYmdTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkKanno As Ctl_ColorCheck
End Class
