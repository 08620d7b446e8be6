Partial Class FRM_LU42_002
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LU42_002))
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblTanRmFr = New System.Windows.Forms.Label()
        Me.lblJyuNoKara = New System.Windows.Forms.Label()
        Me.lblJyuNoTitle = New System.Windows.Forms.Label()
        Me.lblHinBnrNm3Fr = New System.Windows.Forms.Label()
        Me.lblHinBnrNm2Fr = New System.Windows.Forms.Label()
        Me.lblHinBnrNm1Fr = New System.Windows.Forms.Label()
        Me.lblTokBnrNm = New System.Windows.Forms.Label()
        Me.lblHinKbnNm5 = New System.Windows.Forms.Label()
        Me.lblTokskKbnNm5 = New System.Windows.Forms.Label()
        Me.lblHinKbnNm4 = New System.Windows.Forms.Label()
        Me.lblTokskKbnNm4 = New System.Windows.Forms.Label()
        Me.lblHinKbnNm3 = New System.Windows.Forms.Label()
        Me.lblTokskKbnNm3 = New System.Windows.Forms.Label()
        Me.lblHinKbnNm2 = New System.Windows.Forms.Label()
        Me.lblTokskKbnNm2 = New System.Windows.Forms.Label()
        Me.lblHinKbnNm1 = New System.Windows.Forms.Label()
        Me.lblTokskKbnNm1 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.lblHinBnr1 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.pnlPrinter = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.pnlTudo = New System.Windows.Forms.Panel()
        Me.lblHinBnrNm6To = New System.Windows.Forms.Label()
        Me.lblHinBnrNm6Fr = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd6To = New Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd6Fr = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm5To = New System.Windows.Forms.Label()
        Me.lblHinBnrNm5Fr = New System.Windows.Forms.Label()
        Me.txtHinBnrCd5To = New Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd5Fr = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm4To = New System.Windows.Forms.Label()
        Me.lblHinBnrNm4Fr = New System.Windows.Forms.Label()
        Me.txtHinBnrCd4To = New Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd4Fr = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnr6 = New System.Windows.Forms.Label()
        Me.lblHinBnr5 = New System.Windows.Forms.Label()
        Me.lblHinBnr4 = New System.Windows.Forms.Label()
        Me.lblHinBnrNm3To = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd3To = New Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd3Fr = New Ctl_GcCdBox(Me.components)
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblHinBnrNm2To = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd2To = New Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd2Fr = New Ctl_GcCdBox(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHtuNoFr = New Ctl_GcColorText(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtHinKbn1 = New Ctl_GcColorText(Me.components)
        Me.lblHinBnrNm1To = New System.Windows.Forms.Label()
        Me.txtSirskKbn1 = New Ctl_GcColorText(Me.components)
        Me.txtHinKbn2 = New Ctl_GcColorText(Me.components)
        Me.txtTokskKbn1 = New Ctl_GcColorText(Me.components)
        Me.txtHtuNoTo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHinKbn3 = New Ctl_GcColorText(Me.components)
        Me.txtDenNoFr = New Ctl_GcColorText(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHinKbn4 = New Ctl_GcColorText(Me.components)
        Me.txtDenNoTo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHinKbn5 = New Ctl_GcColorText(Me.components)
        Me.txtSirskKbn2 = New Ctl_GcColorText(Me.components)
        Me.txtTokskKbn2 = New Ctl_GcColorText(Me.components)
        Me.txtHinBnrCd1To = New Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd1Fr = New Ctl_GcCdBox(Me.components)
        Me.txtJyuNoFr = New Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJyuNoTo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblTudoSitei = New System.Windows.Forms.Label()
        Me.txtSirTanCdTo = New Ctl_GcCdBox(Me.components)
        Me.lblSirTanRmTo = New System.Windows.Forms.Label()
        Me.txtTokTanCdTo = New Ctl_GcCdBox(Me.components)
        Me.lblTokTanRmTo = New System.Windows.Forms.Label()
        Me.lblSirBnrNm = New System.Windows.Forms.Label()
        Me.txtTanCdTo = New Ctl_GcCdBox(Me.components)
        Me.lblTanRmTo = New System.Windows.Forms.Label()
        Me.lblHinBnr3 = New System.Windows.Forms.Label()
        Me.lblHinBnr2 = New System.Windows.Forms.Label()
        Me.txtSirskKbn3 = New Ctl_GcColorText(Me.components)
        Me.txtTokskKbn3 = New Ctl_GcColorText(Me.components)
        Me.txtSirTanCdFr = New Ctl_GcCdBox(Me.components)
        Me.lblSirTanRmFr = New System.Windows.Forms.Label()
        Me.txtTokTanCdFr = New Ctl_GcCdBox(Me.components)
        Me.lblTokTanRmFr = New System.Windows.Forms.Label()
        Me.txtTanCdFr = New Ctl_GcCdBox(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblSirskKbnNm5 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtSirskKbn4 = New Ctl_GcColorText(Me.components)
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtTokskKbn4 = New Ctl_GcColorText(Me.components)
        Me.lblSirskKbnNm1 = New System.Windows.Forms.Label()
        Me.lblSirskKbnNm2 = New System.Windows.Forms.Label()
        Me.lblSirskKbnNm4 = New System.Windows.Forms.Label()
        Me.txtSirBnrCd = New Ctl_GcCdBox(Me.components)
        Me.txtSirskKbn5 = New Ctl_GcColorText(Me.components)
        Me.txtTokBnrCd = New Ctl_GcCdBox(Me.components)
        Me.lblSirskKbnNm3 = New System.Windows.Forms.Label()
        Me.txtTokskKbn5 = New Ctl_GcColorText(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlPrinter.SuspendLayout()
        Me.pnlTudo.SuspendLayout()
        CType(Me.txtHinBnrCd6To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd6Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd5To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd5Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd4To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd4Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHtuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHtuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirTanCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokTanCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirTanCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokTanCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirBnrCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokBnrCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(20, 43)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 19)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "伝票No"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(200, 46)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "～"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(20, 65)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(109, 19)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "伝票の担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanRmFr
        '
        Me.lblTanRmFr.AutoSize = True
        Me.lblTanRmFr.Location = New System.Drawing.Point(186, 68)
        Me.lblTanRmFr.Name = "lblTanRmFr"
        Me.lblTanRmFr.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRmFr.TabIndex = 8
        Me.lblTanRmFr.Text = "担当略名"
        '
        'lblJyuNoKara
        '
        Me.lblJyuNoKara.AutoSize = True
        Me.lblJyuNoKara.Location = New System.Drawing.Point(200, 24)
        Me.lblJyuNoKara.Name = "lblJyuNoKara"
        Me.lblJyuNoKara.Size = New System.Drawing.Size(21, 13)
        Me.lblJyuNoKara.TabIndex = 26
        Me.lblJyuNoKara.Text = "～"
        '
        'lblJyuNoTitle
        '
        Me.lblJyuNoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNoTitle.Location = New System.Drawing.Point(20, 21)
        Me.lblJyuNoTitle.Name = "lblJyuNoTitle"
        Me.lblJyuNoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblJyuNoTitle.TabIndex = 23
        Me.lblJyuNoTitle.Text = "受注No"
        Me.lblJyuNoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm3Fr
        '
        Me.lblHinBnrNm3Fr.AutoSize = True
        Me.lblHinBnrNm3Fr.Location = New System.Drawing.Point(158, 322)
        Me.lblHinBnrNm3Fr.Name = "lblHinBnrNm3Fr"
        Me.lblHinBnrNm3Fr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm3Fr.TabIndex = 25
        Me.lblHinBnrNm3Fr.Text = "商品分類名"
        '
        'lblHinBnrNm2Fr
        '
        Me.lblHinBnrNm2Fr.AutoSize = True
        Me.lblHinBnrNm2Fr.Location = New System.Drawing.Point(158, 300)
        Me.lblHinBnrNm2Fr.Name = "lblHinBnrNm2Fr"
        Me.lblHinBnrNm2Fr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm2Fr.TabIndex = 24
        Me.lblHinBnrNm2Fr.Text = "商品分類名"
        '
        'lblHinBnrNm1Fr
        '
        Me.lblHinBnrNm1Fr.AutoSize = True
        Me.lblHinBnrNm1Fr.Location = New System.Drawing.Point(158, 278)
        Me.lblHinBnrNm1Fr.Name = "lblHinBnrNm1Fr"
        Me.lblHinBnrNm1Fr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm1Fr.TabIndex = 12
        Me.lblHinBnrNm1Fr.Text = "商品分類名"
        '
        'lblTokBnrNm
        '
        Me.lblTokBnrNm.AutoSize = True
        Me.lblTokBnrNm.Location = New System.Drawing.Point(565, 136)
        Me.lblTokBnrNm.Name = "lblTokBnrNm"
        Me.lblTokBnrNm.Size = New System.Drawing.Size(77, 13)
        Me.lblTokBnrNm.TabIndex = 12
        Me.lblTokBnrNm.Text = "分類名ＫＱ"
        '
        'lblHinKbnNm5
        '
        Me.lblHinKbnNm5.AutoSize = True
        Me.lblHinKbnNm5.Location = New System.Drawing.Point(563, 256)
        Me.lblHinKbnNm5.Name = "lblHinKbnNm5"
        Me.lblHinKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm5.TabIndex = 9
        Me.lblHinKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'lblTokskKbnNm5
        '
        Me.lblTokskKbnNm5.AutoSize = True
        Me.lblTokskKbnNm5.Location = New System.Drawing.Point(563, 114)
        Me.lblTokskKbnNm5.Name = "lblTokskKbnNm5"
        Me.lblTokskKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm5.TabIndex = 9
        Me.lblTokskKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'lblHinKbnNm4
        '
        Me.lblHinKbnNm4.AutoSize = True
        Me.lblHinKbnNm4.Location = New System.Drawing.Point(441, 256)
        Me.lblHinKbnNm4.Name = "lblHinKbnNm4"
        Me.lblHinKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm4.TabIndex = 9
        Me.lblHinKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'lblTokskKbnNm4
        '
        Me.lblTokskKbnNm4.AutoSize = True
        Me.lblTokskKbnNm4.Location = New System.Drawing.Point(441, 114)
        Me.lblTokskKbnNm4.Name = "lblTokskKbnNm4"
        Me.lblTokskKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm4.TabIndex = 9
        Me.lblTokskKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'lblHinKbnNm3
        '
        Me.lblHinKbnNm3.AutoSize = True
        Me.lblHinKbnNm3.Location = New System.Drawing.Point(326, 256)
        Me.lblHinKbnNm3.Name = "lblHinKbnNm3"
        Me.lblHinKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm3.TabIndex = 9
        Me.lblHinKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'lblTokskKbnNm3
        '
        Me.lblTokskKbnNm3.AutoSize = True
        Me.lblTokskKbnNm3.Location = New System.Drawing.Point(326, 114)
        Me.lblTokskKbnNm3.Name = "lblTokskKbnNm3"
        Me.lblTokskKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm3.TabIndex = 9
        Me.lblTokskKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'lblHinKbnNm2
        '
        Me.lblHinKbnNm2.AutoSize = True
        Me.lblHinKbnNm2.Location = New System.Drawing.Point(211, 256)
        Me.lblHinKbnNm2.Name = "lblHinKbnNm2"
        Me.lblHinKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm2.TabIndex = 9
        Me.lblHinKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'lblTokskKbnNm2
        '
        Me.lblTokskKbnNm2.AutoSize = True
        Me.lblTokskKbnNm2.Location = New System.Drawing.Point(211, 114)
        Me.lblTokskKbnNm2.Name = "lblTokskKbnNm2"
        Me.lblTokskKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm2.TabIndex = 9
        Me.lblTokskKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'lblHinKbnNm1
        '
        Me.lblHinKbnNm1.AutoSize = True
        Me.lblHinKbnNm1.Location = New System.Drawing.Point(103, 256)
        Me.lblHinKbnNm1.Name = "lblHinKbnNm1"
        Me.lblHinKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm1.TabIndex = 7
        Me.lblHinKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'lblTokskKbnNm1
        '
        Me.lblTokskKbnNm1.AutoSize = True
        Me.lblTokskKbnNm1.Location = New System.Drawing.Point(103, 114)
        Me.lblTokskKbnNm1.Name = "lblTokskKbnNm1"
        Me.lblTokskKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm1.TabIndex = 7
        Me.lblTokskKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.Location = New System.Drawing.Point(20, 111)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(77, 19)
        Me.Label39.TabIndex = 2
        Me.Label39.Text = "得意先区分"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label40.Location = New System.Drawing.Point(427, 133)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(77, 19)
        Me.Label40.TabIndex = 2
        Me.Label40.Text = "得意先分類"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr1
        '
        Me.lblHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr1.Location = New System.Drawing.Point(20, 275)
        Me.lblHinBnr1.Name = "lblHinBnr1"
        Me.lblHinBnr1.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr1.TabIndex = 2
        Me.lblHinBnr1.Text = "商品分類１"
        Me.lblHinBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label41.Location = New System.Drawing.Point(20, 253)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(77, 19)
        Me.Label41.TabIndex = 2
        Me.Label41.Text = "商品区分"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPrinter
        '
        Me.pnlPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPrinter.Controls.Add(Me.btnCancel)
        Me.pnlPrinter.Controls.Add(Me.btnOk)
        Me.pnlPrinter.Location = New System.Drawing.Point(5, 433)
        Me.pnlPrinter.Name = "pnlPrinter"
        Me.pnlPrinter.Size = New System.Drawing.Size(687, 62)
        Me.pnlPrinter.TabIndex = 1
        Me.pnlPrinter.TabStop = True
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(573, 18)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(472, 18)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'pnlTudo
        '
        Me.pnlTudo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm6To)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm6Fr)
        Me.pnlTudo.Controls.Add(Me.Label9)
        Me.pnlTudo.Controls.Add(Me.Label13)
        Me.pnlTudo.Controls.Add(Me.Label18)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd6To)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd6Fr)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm5To)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm5Fr)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd5To)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd5Fr)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm4To)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm4Fr)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd4To)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd4Fr)
        Me.pnlTudo.Controls.Add(Me.lblHinBnr6)
        Me.pnlTudo.Controls.Add(Me.lblHinBnr5)
        Me.pnlTudo.Controls.Add(Me.lblHinBnr4)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm3To)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm3Fr)
        Me.pnlTudo.Controls.Add(Me.Label25)
        Me.pnlTudo.Controls.Add(Me.Label16)
        Me.pnlTudo.Controls.Add(Me.Label11)
        Me.pnlTudo.Controls.Add(Me.Label46)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd3To)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd3Fr)
        Me.pnlTudo.Controls.Add(Me.Label17)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm2To)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm2Fr)
        Me.pnlTudo.Controls.Add(Me.Label7)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd2To)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd2Fr)
        Me.pnlTudo.Controls.Add(Me.Label2)
        Me.pnlTudo.Controls.Add(Me.Label5)
        Me.pnlTudo.Controls.Add(Me.Label10)
        Me.pnlTudo.Controls.Add(Me.txtHtuNoFr)
        Me.pnlTudo.Controls.Add(Me.Label12)
        Me.pnlTudo.Controls.Add(Me.Label35)
        Me.pnlTudo.Controls.Add(Me.Label4)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn1)
        Me.pnlTudo.Controls.Add(Me.Label15)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm1To)
        Me.pnlTudo.Controls.Add(Me.lblHinBnrNm1Fr)
        Me.pnlTudo.Controls.Add(Me.txtSirskKbn1)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn2)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn1)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm5)
        Me.pnlTudo.Controls.Add(Me.txtHtuNoTo)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn3)
        Me.pnlTudo.Controls.Add(Me.lblJyuNoKara)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm4)
        Me.pnlTudo.Controls.Add(Me.txtDenNoFr)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn4)
        Me.pnlTudo.Controls.Add(Me.txtDenNoTo)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm3)
        Me.pnlTudo.Controls.Add(Me.lblJyuNoTitle)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn5)
        Me.pnlTudo.Controls.Add(Me.txtSirskKbn2)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm2)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn2)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd1To)
        Me.pnlTudo.Controls.Add(Me.txtHinBnrCd1Fr)
        Me.pnlTudo.Controls.Add(Me.txtJyuNoFr)
        Me.pnlTudo.Controls.Add(Me.txtJyuNoTo)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm1)
        Me.pnlTudo.Controls.Add(Me.lblTudoSitei)
        Me.pnlTudo.Controls.Add(Me.txtSirTanCdTo)
        Me.pnlTudo.Controls.Add(Me.txtTokTanCdTo)
        Me.pnlTudo.Controls.Add(Me.lblSirBnrNm)
        Me.pnlTudo.Controls.Add(Me.lblTokBnrNm)
        Me.pnlTudo.Controls.Add(Me.txtTanCdTo)
        Me.pnlTudo.Controls.Add(Me.lblSirTanRmTo)
        Me.pnlTudo.Controls.Add(Me.lblHinBnr3)
        Me.pnlTudo.Controls.Add(Me.lblHinBnr2)
        Me.pnlTudo.Controls.Add(Me.lblHinBnr1)
        Me.pnlTudo.Controls.Add(Me.lblTokTanRmTo)
        Me.pnlTudo.Controls.Add(Me.Label41)
        Me.pnlTudo.Controls.Add(Me.txtSirskKbn3)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn3)
        Me.pnlTudo.Controls.Add(Me.txtSirTanCdFr)
        Me.pnlTudo.Controls.Add(Me.txtTokTanCdFr)
        Me.pnlTudo.Controls.Add(Me.lblTanRmTo)
        Me.pnlTudo.Controls.Add(Me.lblSirTanRmFr)
        Me.pnlTudo.Controls.Add(Me.lblTokTanRmFr)
        Me.pnlTudo.Controls.Add(Me.txtTanCdFr)
        Me.pnlTudo.Controls.Add(Me.Label8)
        Me.pnlTudo.Controls.Add(Me.Label6)
        Me.pnlTudo.Controls.Add(Me.lblTanRmFr)
        Me.pnlTudo.Controls.Add(Me.lblSirskKbnNm5)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm5)
        Me.pnlTudo.Controls.Add(Me.Label27)
        Me.pnlTudo.Controls.Add(Me.txtSirskKbn4)
        Me.pnlTudo.Controls.Add(Me.Label39)
        Me.pnlTudo.Controls.Add(Me.Label26)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn4)
        Me.pnlTudo.Controls.Add(Me.lblSirskKbnNm1)
        Me.pnlTudo.Controls.Add(Me.Label40)
        Me.pnlTudo.Controls.Add(Me.lblSirskKbnNm2)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm1)
        Me.pnlTudo.Controls.Add(Me.lblSirskKbnNm4)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm2)
        Me.pnlTudo.Controls.Add(Me.txtSirBnrCd)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm4)
        Me.pnlTudo.Controls.Add(Me.txtSirskKbn5)
        Me.pnlTudo.Controls.Add(Me.txtTokBnrCd)
        Me.pnlTudo.Controls.Add(Me.lblSirskKbnNm3)
        Me.pnlTudo.Controls.Add(Me.txtTokskKbn5)
        Me.pnlTudo.Controls.Add(Me.lblTokskKbnNm3)
        Me.pnlTudo.Location = New System.Drawing.Point(5, 3)
        Me.pnlTudo.Name = "pnlTudo"
        Me.pnlTudo.Size = New System.Drawing.Size(687, 424)
        Me.pnlTudo.TabIndex = 0
        Me.pnlTudo.TabStop = True
        Me.pnlTudo.Tag = ""
        '
        'lblHinBnrNm6To
        '
        Me.lblHinBnrNm6To.AutoSize = True
        Me.lblHinBnrNm6To.Location = New System.Drawing.Point(336, 388)
        Me.lblHinBnrNm6To.Name = "lblHinBnrNm6To"
        Me.lblHinBnrNm6To.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm6To.TabIndex = 43
        Me.lblHinBnrNm6To.Text = "商品分類名"
        '
        'lblHinBnrNm6Fr
        '
        Me.lblHinBnrNm6Fr.AutoSize = True
        Me.lblHinBnrNm6Fr.Location = New System.Drawing.Point(158, 388)
        Me.lblHinBnrNm6Fr.Name = "lblHinBnrNm6Fr"
        Me.lblHinBnrNm6Fr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm6Fr.TabIndex = 42
        Me.lblHinBnrNm6Fr.Text = "商品分類名"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(248, 388)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "～"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(248, 366)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 47
        Me.Label13.Text = "～"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(248, 344)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(21, 13)
        Me.Label18.TabIndex = 49
        Me.Label18.Text = "～"
        '
        'txtHinBnrCd6To
        '
        Me.txtHinBnrCd6To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd6To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd6To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd6To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd6To.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd6To.Format = "Aa9#"
        Me.txtHinBnrCd6To.HighlightText = True
        Me.txtHinBnrCd6To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd6To.Location = New System.Drawing.Point(275, 385)
        Me.txtHinBnrCd6To.MaxLength = 4
        Me.txtHinBnrCd6To.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinBnrCd6To.Name = "txtHinBnrCd6To"
        Me.txtHinBnrCd6To.orgInvalidCdClear = True
        Me.txtHinBnrCd6To.orgLabelNm1 = Nothing
        Me.txtHinBnrCd6To.orgLabelNm2 = Nothing
        Me.txtHinBnrCd6To.orgLabelRm = Me.lblHinBnrNm6To
        Me.txtHinBnrCd6To.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6To.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6To.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6To.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6To.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd6To.orgNeedValidCheck = True
        Me.txtHinBnrCd6To.orgNeedZaikoYou = False
        Me.txtHinBnrCd6To.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd6To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
        Me.txtHinBnrCd6To.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd6To.TabIndex = 52
        Me.txtHinBnrCd6To.Text = "1234"
        '
        'txtHinBnrCd6Fr
        '
        Me.txtHinBnrCd6Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd6Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd6Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd6Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd6Fr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd6Fr.Format = "Aa9#"
        Me.txtHinBnrCd6Fr.HighlightText = True
        Me.txtHinBnrCd6Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd6Fr.Location = New System.Drawing.Point(97, 385)
        Me.txtHinBnrCd6Fr.MaxLength = 4
        Me.txtHinBnrCd6Fr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinBnrCd6Fr.Name = "txtHinBnrCd6Fr"
        Me.txtHinBnrCd6Fr.orgInvalidCdClear = True
        Me.txtHinBnrCd6Fr.orgLabelNm1 = Nothing
        Me.txtHinBnrCd6Fr.orgLabelNm2 = Nothing
        Me.txtHinBnrCd6Fr.orgLabelRm = Me.lblHinBnrNm6Fr
        Me.txtHinBnrCd6Fr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6Fr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6Fr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6Fr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6Fr.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd6Fr.orgNeedValidCheck = True
        Me.txtHinBnrCd6Fr.orgNeedZaikoYou = False
        Me.txtHinBnrCd6Fr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd6Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
        Me.txtHinBnrCd6Fr.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd6Fr.TabIndex = 51
        Me.txtHinBnrCd6Fr.Text = "1234"
        '
        'lblHinBnrNm5To
        '
        Me.lblHinBnrNm5To.AutoSize = True
        Me.lblHinBnrNm5To.Location = New System.Drawing.Point(336, 366)
        Me.lblHinBnrNm5To.Name = "lblHinBnrNm5To"
        Me.lblHinBnrNm5To.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm5To.TabIndex = 40
        Me.lblHinBnrNm5To.Text = "商品分類名"
        '
        'lblHinBnrNm5Fr
        '
        Me.lblHinBnrNm5Fr.AutoSize = True
        Me.lblHinBnrNm5Fr.Location = New System.Drawing.Point(158, 366)
        Me.lblHinBnrNm5Fr.Name = "lblHinBnrNm5Fr"
        Me.lblHinBnrNm5Fr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm5Fr.TabIndex = 41
        Me.lblHinBnrNm5Fr.Text = "商品分類名"
        '
        'txtHinBnrCd5To
        '
        Me.txtHinBnrCd5To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd5To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd5To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd5To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd5To.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd5To.Format = "Aa9#"
        Me.txtHinBnrCd5To.HighlightText = True
        Me.txtHinBnrCd5To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd5To.Location = New System.Drawing.Point(275, 363)
        Me.txtHinBnrCd5To.MaxLength = 4
        Me.txtHinBnrCd5To.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinBnrCd5To.Name = "txtHinBnrCd5To"
        Me.txtHinBnrCd5To.orgInvalidCdClear = True
        Me.txtHinBnrCd5To.orgLabelNm1 = Nothing
        Me.txtHinBnrCd5To.orgLabelNm2 = Nothing
        Me.txtHinBnrCd5To.orgLabelRm = Me.lblHinBnrNm5To
        Me.txtHinBnrCd5To.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5To.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5To.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5To.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5To.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd5To.orgNeedValidCheck = True
        Me.txtHinBnrCd5To.orgNeedZaikoYou = False
        Me.txtHinBnrCd5To.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd5To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
        Me.txtHinBnrCd5To.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd5To.TabIndex = 50
        Me.txtHinBnrCd5To.Text = "1234"
        '
        'txtHinBnrCd5Fr
        '
        Me.txtHinBnrCd5Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd5Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd5Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd5Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd5Fr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd5Fr.Format = "Aa9#"
        Me.txtHinBnrCd5Fr.HighlightText = True
        Me.txtHinBnrCd5Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd5Fr.Location = New System.Drawing.Point(97, 363)
        Me.txtHinBnrCd5Fr.MaxLength = 4
        Me.txtHinBnrCd5Fr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinBnrCd5Fr.Name = "txtHinBnrCd5Fr"
        Me.txtHinBnrCd5Fr.orgInvalidCdClear = True
        Me.txtHinBnrCd5Fr.orgLabelNm1 = Nothing
        Me.txtHinBnrCd5Fr.orgLabelNm2 = Nothing
        Me.txtHinBnrCd5Fr.orgLabelRm = Me.lblHinBnrNm5Fr
        Me.txtHinBnrCd5Fr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5Fr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5Fr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5Fr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5Fr.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd5Fr.orgNeedValidCheck = True
        Me.txtHinBnrCd5Fr.orgNeedZaikoYou = False
        Me.txtHinBnrCd5Fr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd5Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
        Me.txtHinBnrCd5Fr.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd5Fr.TabIndex = 48
        Me.txtHinBnrCd5Fr.Text = "1234"
        '
        'lblHinBnrNm4To
        '
        Me.lblHinBnrNm4To.AutoSize = True
        Me.lblHinBnrNm4To.Location = New System.Drawing.Point(336, 344)
        Me.lblHinBnrNm4To.Name = "lblHinBnrNm4To"
        Me.lblHinBnrNm4To.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm4To.TabIndex = 38
        Me.lblHinBnrNm4To.Text = "商品分類名"
        '
        'lblHinBnrNm4Fr
        '
        Me.lblHinBnrNm4Fr.AutoSize = True
        Me.lblHinBnrNm4Fr.Location = New System.Drawing.Point(158, 344)
        Me.lblHinBnrNm4Fr.Name = "lblHinBnrNm4Fr"
        Me.lblHinBnrNm4Fr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm4Fr.TabIndex = 39
        Me.lblHinBnrNm4Fr.Text = "商品分類名"
        '
        'txtHinBnrCd4To
        '
        Me.txtHinBnrCd4To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd4To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd4To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd4To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd4To.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd4To.Format = "Aa9#"
        Me.txtHinBnrCd4To.HighlightText = True
        Me.txtHinBnrCd4To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd4To.Location = New System.Drawing.Point(275, 341)
        Me.txtHinBnrCd4To.MaxLength = 4
        Me.txtHinBnrCd4To.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinBnrCd4To.Name = "txtHinBnrCd4To"
        Me.txtHinBnrCd4To.orgInvalidCdClear = True
        Me.txtHinBnrCd4To.orgLabelNm1 = Nothing
        Me.txtHinBnrCd4To.orgLabelNm2 = Nothing
        Me.txtHinBnrCd4To.orgLabelRm = Me.lblHinBnrNm4To
        Me.txtHinBnrCd4To.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4To.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4To.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4To.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4To.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd4To.orgNeedValidCheck = True
        Me.txtHinBnrCd4To.orgNeedZaikoYou = False
        Me.txtHinBnrCd4To.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd4To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
        Me.txtHinBnrCd4To.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd4To.TabIndex = 45
        Me.txtHinBnrCd4To.Text = "1234"
        '
        'txtHinBnrCd4Fr
        '
        Me.txtHinBnrCd4Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd4Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd4Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd4Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd4Fr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd4Fr.Format = "Aa9#"
        Me.txtHinBnrCd4Fr.HighlightText = True
        Me.txtHinBnrCd4Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd4Fr.Location = New System.Drawing.Point(97, 341)
        Me.txtHinBnrCd4Fr.MaxLength = 4
        Me.txtHinBnrCd4Fr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinBnrCd4Fr.Name = "txtHinBnrCd4Fr"
        Me.txtHinBnrCd4Fr.orgInvalidCdClear = True
        Me.txtHinBnrCd4Fr.orgLabelNm1 = Nothing
        Me.txtHinBnrCd4Fr.orgLabelNm2 = Nothing
        Me.txtHinBnrCd4Fr.orgLabelRm = Me.lblHinBnrNm4Fr
        Me.txtHinBnrCd4Fr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4Fr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4Fr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4Fr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4Fr.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd4Fr.orgNeedValidCheck = True
        Me.txtHinBnrCd4Fr.orgNeedZaikoYou = False
        Me.txtHinBnrCd4Fr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd4Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
        Me.txtHinBnrCd4Fr.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd4Fr.TabIndex = 44
        Me.txtHinBnrCd4Fr.Text = "1234"
        '
        'lblHinBnr6
        '
        Me.lblHinBnr6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr6.Location = New System.Drawing.Point(20, 385)
        Me.lblHinBnr6.Name = "lblHinBnr6"
        Me.lblHinBnr6.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr6.TabIndex = 35
        Me.lblHinBnr6.Text = "商品分類６"
        Me.lblHinBnr6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr5
        '
        Me.lblHinBnr5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr5.Location = New System.Drawing.Point(20, 363)
        Me.lblHinBnr5.Name = "lblHinBnr5"
        Me.lblHinBnr5.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr5.TabIndex = 36
        Me.lblHinBnr5.Text = "商品分類５"
        Me.lblHinBnr5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr4
        '
        Me.lblHinBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr4.Location = New System.Drawing.Point(20, 341)
        Me.lblHinBnr4.Name = "lblHinBnr4"
        Me.lblHinBnr4.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr4.TabIndex = 37
        Me.lblHinBnr4.Text = "商品分類４"
        Me.lblHinBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm3To
        '
        Me.lblHinBnrNm3To.AutoSize = True
        Me.lblHinBnrNm3To.Location = New System.Drawing.Point(336, 322)
        Me.lblHinBnrNm3To.Name = "lblHinBnrNm3To"
        Me.lblHinBnrNm3To.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm3To.TabIndex = 25
        Me.lblHinBnrNm3To.Text = "商品分類名"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(248, 322)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(21, 13)
        Me.Label25.TabIndex = 31
        Me.Label25.Text = "～"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(248, 300)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(21, 13)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "～"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(248, 278)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 13)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "～"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(261, 214)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(21, 13)
        Me.Label46.TabIndex = 31
        Me.Label46.Text = "～"
        '
        'txtHinBnrCd3To
        '
        Me.txtHinBnrCd3To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd3To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd3To.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd3To.Format = "Aa9#"
        Me.txtHinBnrCd3To.HighlightText = True
        Me.txtHinBnrCd3To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3To.Location = New System.Drawing.Point(275, 319)
        Me.txtHinBnrCd3To.MaxLength = 4
        Me.txtHinBnrCd3To.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtHinBnrCd3To.TabIndex = 34
        Me.txtHinBnrCd3To.Text = "1234"
        '
        'txtHinBnrCd3Fr
        '
        Me.txtHinBnrCd3Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd3Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd3Fr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd3Fr.Format = "Aa9#"
        Me.txtHinBnrCd3Fr.HighlightText = True
        Me.txtHinBnrCd3Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3Fr.Location = New System.Drawing.Point(97, 319)
        Me.txtHinBnrCd3Fr.MaxLength = 4
        Me.txtHinBnrCd3Fr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtHinBnrCd3Fr.TabIndex = 33
        Me.txtHinBnrCd3Fr.Text = "1234"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(261, 136)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(21, 13)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "～"
        '
        'lblHinBnrNm2To
        '
        Me.lblHinBnrNm2To.AutoSize = True
        Me.lblHinBnrNm2To.Location = New System.Drawing.Point(336, 300)
        Me.lblHinBnrNm2To.Name = "lblHinBnrNm2To"
        Me.lblHinBnrNm2To.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm2To.TabIndex = 24
        Me.lblHinBnrNm2To.Text = "商品分類名"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(261, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "～"
        '
        'txtHinBnrCd2To
        '
        Me.txtHinBnrCd2To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd2To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd2To.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd2To.Format = "Aa9#"
        Me.txtHinBnrCd2To.HighlightText = True
        Me.txtHinBnrCd2To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2To.Location = New System.Drawing.Point(275, 297)
        Me.txtHinBnrCd2To.MaxLength = 4
        Me.txtHinBnrCd2To.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtHinBnrCd2To.TabIndex = 32
        Me.txtHinBnrCd2To.Text = "1234"
        '
        'txtHinBnrCd2Fr
        '
        Me.txtHinBnrCd2Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd2Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd2Fr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd2Fr.Format = "Aa9#"
        Me.txtHinBnrCd2Fr.HighlightText = True
        Me.txtHinBnrCd2Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2Fr.Location = New System.Drawing.Point(97, 297)
        Me.txtHinBnrCd2Fr.MaxLength = 4
        Me.txtHinBnrCd2Fr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtHinBnrCd2Fr.TabIndex = 31
        Me.txtHinBnrCd2Fr.Text = "1234"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(519, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "～"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(339, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 19)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "発注No"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHtuNoFr
        '
        Me.txtHtuNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHtuNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHtuNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHtuNoFr.BackColor = System.Drawing.Color.White
        Me.txtHtuNoFr.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtHtuNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHtuNoFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHtuNoFr.ForeColor = System.Drawing.Color.Black
        Me.txtHtuNoFr.Format = "Aa9"
        Me.txtHtuNoFr.HighlightText = True
        Me.txtHtuNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHtuNoFr.Location = New System.Drawing.Point(416, 21)
        Me.txtHtuNoFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHtuNoFr.Name = "txtHtuNoFr"
        Me.txtHtuNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtHtuNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHtuNoFr.TabIndex = 2
        Me.txtHtuNoFr.Text = "123456789"
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label35.Location = New System.Drawing.Point(20, 211)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(109, 19)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "仕入先の担当者"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(20, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "得意先の担当者"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn1.BackColor = System.Drawing.Color.White
        Me.txtHinKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn1.DropDown.AllowDrop = False
        Me.txtHinKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtHinKbn1.Format = "H"
        Me.txtHinKbn1.HighlightText = True
        Me.txtHinKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn1.Location = New System.Drawing.Point(181, 253)
        Me.txtHinKbn1.MaxLength = 1
        Me.txtHinKbn1.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn1.TabIndex = 24
        '
        'lblHinBnrNm1To
        '
        Me.lblHinBnrNm1To.AutoSize = True
        Me.lblHinBnrNm1To.Location = New System.Drawing.Point(336, 278)
        Me.lblHinBnrNm1To.Name = "lblHinBnrNm1To"
        Me.lblHinBnrNm1To.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm1To.TabIndex = 12
        Me.lblHinBnrNm1To.Text = "商品分類名"
        '
        'txtSirskKbn1
        '
        Me.txtSirskKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn1.BackColor = System.Drawing.Color.White
        Me.txtSirskKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn1.DropDown.AllowDrop = False
        Me.txtSirskKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirskKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtSirskKbn1.Format = "H"
        Me.txtSirskKbn1.HighlightText = True
        Me.txtSirskKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirskKbn1.Location = New System.Drawing.Point(181, 189)
        Me.txtSirskKbn1.MaxLength = 1
        Me.txtSirskKbn1.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSirskKbn1.Name = "txtSirskKbn1"
        Me.txtSirskKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtSirskKbn1.TabIndex = 16
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn2.DropDown.AllowDrop = False
        Me.txtHinKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinKbn2.Format = "H"
        Me.txtHinKbn2.HighlightText = True
        Me.txtHinKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn2.Location = New System.Drawing.Point(291, 253)
        Me.txtHinKbn2.MaxLength = 1
        Me.txtHinKbn2.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn2.TabIndex = 25
        '
        'txtTokskKbn1
        '
        Me.txtTokskKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn1.BackColor = System.Drawing.Color.White
        Me.txtTokskKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn1.DropDown.AllowDrop = False
        Me.txtTokskKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtTokskKbn1.Format = "H"
        Me.txtTokskKbn1.HighlightText = True
        Me.txtTokskKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn1.Location = New System.Drawing.Point(181, 111)
        Me.txtTokskKbn1.MaxLength = 1
        Me.txtTokskKbn1.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskKbn1.Name = "txtTokskKbn1"
        Me.txtTokskKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn1.TabIndex = 8
        '
        'txtHtuNoTo
        '
        Me.txtHtuNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHtuNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHtuNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHtuNoTo.BackColor = System.Drawing.Color.White
        Me.txtHtuNoTo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtHtuNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHtuNoTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHtuNoTo.ForeColor = System.Drawing.Color.Black
        Me.txtHtuNoTo.Format = "Aa9"
        Me.txtHtuNoTo.HighlightText = True
        Me.txtHtuNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHtuNoTo.Location = New System.Drawing.Point(543, 21)
        Me.txtHtuNoTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHtuNoTo.Name = "txtHtuNoTo"
        Me.txtHtuNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtHtuNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHtuNoTo.TabIndex = 3
        Me.txtHtuNoTo.Text = "123456789"
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn3.DropDown.AllowDrop = False
        Me.txtHinKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinKbn3.Format = "H"
        Me.txtHinKbn3.HighlightText = True
        Me.txtHinKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn3.Location = New System.Drawing.Point(405, 253)
        Me.txtHinKbn3.MaxLength = 1
        Me.txtHinKbn3.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn3.TabIndex = 26
        '
        'txtDenNoFr
        '
        Me.txtDenNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNoFr.BackColor = System.Drawing.Color.White
        Me.txtDenNoFr.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtDenNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNoFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDenNoFr.ForeColor = System.Drawing.Color.Black
        Me.txtDenNoFr.Format = "9"
        Me.txtDenNoFr.HighlightText = True
        Me.txtDenNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoFr.Location = New System.Drawing.Point(97, 43)
        Me.txtDenNoFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDenNoFr.Name = "txtDenNoFr"
        Me.txtDenNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtDenNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoFr.TabIndex = 4
        Me.txtDenNoFr.Text = "123456789"
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn4.DropDown.AllowDrop = False
        Me.txtHinKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn4.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinKbn4.Format = "H"
        Me.txtHinKbn4.HighlightText = True
        Me.txtHinKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn4.Location = New System.Drawing.Point(524, 253)
        Me.txtHinKbn4.MaxLength = 1
        Me.txtHinKbn4.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn4.TabIndex = 27
        '
        'txtDenNoTo
        '
        Me.txtDenNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNoTo.BackColor = System.Drawing.Color.White
        Me.txtDenNoTo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtDenNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNoTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDenNoTo.ForeColor = System.Drawing.Color.Black
        Me.txtDenNoTo.Format = "9"
        Me.txtDenNoTo.HighlightText = True
        Me.txtDenNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoTo.Location = New System.Drawing.Point(224, 43)
        Me.txtDenNoTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDenNoTo.Name = "txtDenNoTo"
        Me.txtDenNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtDenNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoTo.TabIndex = 5
        Me.txtDenNoTo.Text = "123456789"
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn5.DropDown.AllowDrop = False
        Me.txtHinKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn5.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinKbn5.Format = "H"
        Me.txtHinKbn5.HighlightText = True
        Me.txtHinKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn5.Location = New System.Drawing.Point(646, 253)
        Me.txtHinKbn5.MaxLength = 1
        Me.txtHinKbn5.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn5.TabIndex = 28
        '
        'txtSirskKbn2
        '
        Me.txtSirskKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn2.DropDown.AllowDrop = False
        Me.txtSirskKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirskKbn2.Format = "H"
        Me.txtSirskKbn2.HighlightText = True
        Me.txtSirskKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirskKbn2.Location = New System.Drawing.Point(291, 189)
        Me.txtSirskKbn2.MaxLength = 1
        Me.txtSirskKbn2.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSirskKbn2.Name = "txtSirskKbn2"
        Me.txtSirskKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtSirskKbn2.TabIndex = 17
        '
        'txtTokskKbn2
        '
        Me.txtTokskKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn2.DropDown.AllowDrop = False
        Me.txtTokskKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskKbn2.Format = "H"
        Me.txtTokskKbn2.HighlightText = True
        Me.txtTokskKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn2.Location = New System.Drawing.Point(291, 111)
        Me.txtTokskKbn2.MaxLength = 1
        Me.txtTokskKbn2.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskKbn2.Name = "txtTokskKbn2"
        Me.txtTokskKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn2.TabIndex = 9
        '
        'txtHinBnrCd1To
        '
        Me.txtHinBnrCd1To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd1To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd1To.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd1To.Format = "Aa9#"
        Me.txtHinBnrCd1To.HighlightText = True
        Me.txtHinBnrCd1To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1To.Location = New System.Drawing.Point(275, 275)
        Me.txtHinBnrCd1To.MaxLength = 4
        Me.txtHinBnrCd1To.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtHinBnrCd1To.TabIndex = 30
        Me.txtHinBnrCd1To.Text = "1234"
        '
        'txtHinBnrCd1Fr
        '
        Me.txtHinBnrCd1Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd1Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd1Fr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd1Fr.Format = "Aa9#"
        Me.txtHinBnrCd1Fr.HighlightText = True
        Me.txtHinBnrCd1Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1Fr.Location = New System.Drawing.Point(97, 275)
        Me.txtHinBnrCd1Fr.MaxLength = 4
        Me.txtHinBnrCd1Fr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtHinBnrCd1Fr.TabIndex = 29
        Me.txtHinBnrCd1Fr.Text = "1234"
        '
        'txtJyuNoFr
        '
        Me.txtJyuNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJyuNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJyuNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNoFr.BackColor = System.Drawing.Color.White
        Me.txtJyuNoFr.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtJyuNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJyuNoFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNoFr.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNoFr.Format = "Aa9"
        Me.txtJyuNoFr.HighlightText = True
        Me.txtJyuNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNoFr.Location = New System.Drawing.Point(97, 21)
        Me.txtJyuNoFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNoFr.Name = "txtJyuNoFr"
        Me.txtJyuNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtJyuNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtJyuNoFr.TabIndex = 0
        Me.txtJyuNoFr.Text = "123456789"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'txtJyuNoTo
        '
        Me.txtJyuNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJyuNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJyuNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNoTo.BackColor = System.Drawing.Color.White
        Me.txtJyuNoTo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtJyuNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJyuNoTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNoTo.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNoTo.Format = "Aa9"
        Me.txtJyuNoTo.HighlightText = True
        Me.txtJyuNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNoTo.Location = New System.Drawing.Point(224, 21)
        Me.txtJyuNoTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNoTo.Name = "txtJyuNoTo"
        Me.txtJyuNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtJyuNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtJyuNoTo.TabIndex = 1
        Me.txtJyuNoTo.Text = "123456789"
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'lblTudoSitei
        '
        Me.lblTudoSitei.AutoSize = True
        Me.lblTudoSitei.Location = New System.Drawing.Point(6, 8)
        Me.lblTudoSitei.Name = "lblTudoSitei"
        Me.lblTudoSitei.Size = New System.Drawing.Size(63, 13)
        Me.lblTudoSitei.TabIndex = 0
        Me.lblTudoSitei.Text = "都度指定"
        '
        'txtSirTanCdTo
        '
        Me.txtSirTanCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirTanCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirTanCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirTanCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirTanCdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirTanCdTo.Format = "Aa9#"
        Me.txtSirTanCdTo.HighlightText = True
        Me.txtSirTanCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirTanCdTo.Location = New System.Drawing.Point(288, 211)
        Me.txtSirTanCdTo.MaxLength = 4
        Me.txtSirTanCdTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSirTanCdTo.Name = "txtSirTanCdTo"
        Me.txtSirTanCdTo.orgInvalidCdClear = True
        Me.txtSirTanCdTo.orgLabelNm1 = Nothing
        Me.txtSirTanCdTo.orgLabelNm2 = Nothing
        Me.txtSirTanCdTo.orgLabelRm = Me.lblSirTanRmTo
        Me.txtSirTanCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirTanCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirTanCdTo.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSirTanCdTo.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSirTanCdTo.orgNeedKeyDownSansyo = True
        Me.txtSirTanCdTo.orgNeedValidCheck = True
        Me.txtSirTanCdTo.orgNeedZaikoYou = False
        Me.txtSirTanCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirTanCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtSirTanCdTo.Size = New System.Drawing.Size(55, 19)
        Me.txtSirTanCdTo.TabIndex = 22
        Me.txtSirTanCdTo.Text = "1234"
        '
        'lblSirTanRmTo
        '
        Me.lblSirTanRmTo.AutoSize = True
        Me.lblSirTanRmTo.Location = New System.Drawing.Point(343, 214)
        Me.lblSirTanRmTo.Name = "lblSirTanRmTo"
        Me.lblSirTanRmTo.Size = New System.Drawing.Size(63, 13)
        Me.lblSirTanRmTo.TabIndex = 8
        Me.lblSirTanRmTo.Text = "担当略名"
        '
        'txtTokTanCdTo
        '
        Me.txtTokTanCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokTanCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokTanCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokTanCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokTanCdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokTanCdTo.Format = "Aa9#"
        Me.txtTokTanCdTo.HighlightText = True
        Me.txtTokTanCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokTanCdTo.Location = New System.Drawing.Point(288, 133)
        Me.txtTokTanCdTo.MaxLength = 4
        Me.txtTokTanCdTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokTanCdTo.Name = "txtTokTanCdTo"
        Me.txtTokTanCdTo.orgInvalidCdClear = True
        Me.txtTokTanCdTo.orgLabelNm1 = Nothing
        Me.txtTokTanCdTo.orgLabelNm2 = Nothing
        Me.txtTokTanCdTo.orgLabelRm = Me.lblTokTanRmTo
        Me.txtTokTanCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokTanCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokTanCdTo.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokTanCdTo.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokTanCdTo.orgNeedKeyDownSansyo = True
        Me.txtTokTanCdTo.orgNeedValidCheck = True
        Me.txtTokTanCdTo.orgNeedZaikoYou = False
        Me.txtTokTanCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokTanCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTokTanCdTo.Size = New System.Drawing.Size(55, 19)
        Me.txtTokTanCdTo.TabIndex = 14
        Me.txtTokTanCdTo.Text = "1234"
        '
        'lblTokTanRmTo
        '
        Me.lblTokTanRmTo.AutoSize = True
        Me.lblTokTanRmTo.Location = New System.Drawing.Point(343, 136)
        Me.lblTokTanRmTo.Name = "lblTokTanRmTo"
        Me.lblTokTanRmTo.Size = New System.Drawing.Size(63, 13)
        Me.lblTokTanRmTo.TabIndex = 8
        Me.lblTokTanRmTo.Text = "担当略名"
        '
        'lblSirBnrNm
        '
        Me.lblSirBnrNm.AutoSize = True
        Me.lblSirBnrNm.Location = New System.Drawing.Point(565, 214)
        Me.lblSirBnrNm.Name = "lblSirBnrNm"
        Me.lblSirBnrNm.Size = New System.Drawing.Size(77, 13)
        Me.lblSirBnrNm.TabIndex = 12
        Me.lblSirBnrNm.Text = "分類名ＫＱ"
        '
        'txtTanCdTo
        '
        Me.txtTanCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTanCdTo.Format = "Aa9#"
        Me.txtTanCdTo.HighlightText = True
        Me.txtTanCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCdTo.Location = New System.Drawing.Point(288, 65)
        Me.txtTanCdTo.MaxLength = 4
        Me.txtTanCdTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTanCdTo.Name = "txtTanCdTo"
        Me.txtTanCdTo.orgInvalidCdClear = True
        Me.txtTanCdTo.orgLabelNm1 = Nothing
        Me.txtTanCdTo.orgLabelNm2 = Nothing
        Me.txtTanCdTo.orgLabelRm = Me.lblTanRmTo
        Me.txtTanCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCdTo.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCdTo.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCdTo.orgNeedKeyDownSansyo = True
        Me.txtTanCdTo.orgNeedValidCheck = True
        Me.txtTanCdTo.orgNeedZaikoYou = False
        Me.txtTanCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCdTo.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCdTo.TabIndex = 7
        Me.txtTanCdTo.Text = "1234"
        '
        'lblTanRmTo
        '
        Me.lblTanRmTo.AutoSize = True
        Me.lblTanRmTo.Location = New System.Drawing.Point(343, 68)
        Me.lblTanRmTo.Name = "lblTanRmTo"
        Me.lblTanRmTo.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRmTo.TabIndex = 8
        Me.lblTanRmTo.Text = "担当略名"
        '
        'lblHinBnr3
        '
        Me.lblHinBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr3.Location = New System.Drawing.Point(20, 319)
        Me.lblHinBnr3.Name = "lblHinBnr3"
        Me.lblHinBnr3.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr3.TabIndex = 2
        Me.lblHinBnr3.Text = "商品分類３"
        Me.lblHinBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr2
        '
        Me.lblHinBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr2.Location = New System.Drawing.Point(20, 297)
        Me.lblHinBnr2.Name = "lblHinBnr2"
        Me.lblHinBnr2.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr2.TabIndex = 2
        Me.lblHinBnr2.Text = "商品分類２"
        Me.lblHinBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSirskKbn3
        '
        Me.txtSirskKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn3.DropDown.AllowDrop = False
        Me.txtSirskKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirskKbn3.Format = "H"
        Me.txtSirskKbn3.HighlightText = True
        Me.txtSirskKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirskKbn3.Location = New System.Drawing.Point(405, 189)
        Me.txtSirskKbn3.MaxLength = 1
        Me.txtSirskKbn3.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSirskKbn3.Name = "txtSirskKbn3"
        Me.txtSirskKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtSirskKbn3.TabIndex = 18
        '
        'txtTokskKbn3
        '
        Me.txtTokskKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn3.DropDown.AllowDrop = False
        Me.txtTokskKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskKbn3.Format = "H"
        Me.txtTokskKbn3.HighlightText = True
        Me.txtTokskKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn3.Location = New System.Drawing.Point(405, 111)
        Me.txtTokskKbn3.MaxLength = 1
        Me.txtTokskKbn3.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskKbn3.Name = "txtTokskKbn3"
        Me.txtTokskKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn3.TabIndex = 10
        '
        'txtSirTanCdFr
        '
        Me.txtSirTanCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirTanCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirTanCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirTanCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirTanCdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirTanCdFr.Format = "Aa9#"
        Me.txtSirTanCdFr.HighlightText = True
        Me.txtSirTanCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirTanCdFr.Location = New System.Drawing.Point(130, 211)
        Me.txtSirTanCdFr.MaxLength = 4
        Me.txtSirTanCdFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSirTanCdFr.Name = "txtSirTanCdFr"
        Me.txtSirTanCdFr.orgInvalidCdClear = True
        Me.txtSirTanCdFr.orgLabelNm1 = Nothing
        Me.txtSirTanCdFr.orgLabelNm2 = Nothing
        Me.txtSirTanCdFr.orgLabelRm = Me.lblSirTanRmFr
        Me.txtSirTanCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirTanCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirTanCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSirTanCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSirTanCdFr.orgNeedKeyDownSansyo = True
        Me.txtSirTanCdFr.orgNeedValidCheck = True
        Me.txtSirTanCdFr.orgNeedZaikoYou = False
        Me.txtSirTanCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirTanCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtSirTanCdFr.Size = New System.Drawing.Size(55, 19)
        Me.txtSirTanCdFr.TabIndex = 21
        Me.txtSirTanCdFr.Text = "1234"
        '
        'lblSirTanRmFr
        '
        Me.lblSirTanRmFr.AutoSize = True
        Me.lblSirTanRmFr.Location = New System.Drawing.Point(186, 214)
        Me.lblSirTanRmFr.Name = "lblSirTanRmFr"
        Me.lblSirTanRmFr.Size = New System.Drawing.Size(63, 13)
        Me.lblSirTanRmFr.TabIndex = 8
        Me.lblSirTanRmFr.Text = "担当略名"
        '
        'txtTokTanCdFr
        '
        Me.txtTokTanCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokTanCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokTanCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokTanCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokTanCdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokTanCdFr.Format = "Aa9#"
        Me.txtTokTanCdFr.HighlightText = True
        Me.txtTokTanCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokTanCdFr.Location = New System.Drawing.Point(130, 133)
        Me.txtTokTanCdFr.MaxLength = 4
        Me.txtTokTanCdFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokTanCdFr.Name = "txtTokTanCdFr"
        Me.txtTokTanCdFr.orgInvalidCdClear = True
        Me.txtTokTanCdFr.orgLabelNm1 = Nothing
        Me.txtTokTanCdFr.orgLabelNm2 = Nothing
        Me.txtTokTanCdFr.orgLabelRm = Me.lblTokTanRmFr
        Me.txtTokTanCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokTanCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokTanCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokTanCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokTanCdFr.orgNeedKeyDownSansyo = True
        Me.txtTokTanCdFr.orgNeedValidCheck = True
        Me.txtTokTanCdFr.orgNeedZaikoYou = False
        Me.txtTokTanCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokTanCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTokTanCdFr.Size = New System.Drawing.Size(55, 19)
        Me.txtTokTanCdFr.TabIndex = 13
        Me.txtTokTanCdFr.Text = "1234"
        '
        'lblTokTanRmFr
        '
        Me.lblTokTanRmFr.AutoSize = True
        Me.lblTokTanRmFr.Location = New System.Drawing.Point(186, 136)
        Me.lblTokTanRmFr.Name = "lblTokTanRmFr"
        Me.lblTokTanRmFr.Size = New System.Drawing.Size(63, 13)
        Me.lblTokTanRmFr.TabIndex = 8
        Me.lblTokTanRmFr.Text = "担当略名"
        '
        'txtTanCdFr
        '
        Me.txtTanCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTanCdFr.Format = "Aa9#"
        Me.txtTanCdFr.HighlightText = True
        Me.txtTanCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCdFr.Location = New System.Drawing.Point(130, 65)
        Me.txtTanCdFr.MaxLength = 4
        Me.txtTanCdFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTanCdFr.Name = "txtTanCdFr"
        Me.txtTanCdFr.orgInvalidCdClear = True
        Me.txtTanCdFr.orgLabelNm1 = Nothing
        Me.txtTanCdFr.orgLabelNm2 = Nothing
        Me.txtTanCdFr.orgLabelRm = Me.lblTanRmFr
        Me.txtTanCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCdFr.orgNeedKeyDownSansyo = True
        Me.txtTanCdFr.orgNeedValidCheck = True
        Me.txtTanCdFr.orgNeedZaikoYou = False
        Me.txtTanCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCdFr.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCdFr.TabIndex = 6
        Me.txtTanCdFr.Text = "1234"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 173)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(399, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "仕入先の条件指定は対象伝票が発注、仕入の場合のみ有効です"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 95)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(399, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "得意先の条件指定は対象伝票が受注、売上の場合のみ有効です"
        '
        'lblSirskKbnNm5
        '
        Me.lblSirskKbnNm5.AutoSize = True
        Me.lblSirskKbnNm5.Location = New System.Drawing.Point(563, 192)
        Me.lblSirskKbnNm5.Name = "lblSirskKbnNm5"
        Me.lblSirskKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm5.TabIndex = 9
        Me.lblSirskKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(20, 189)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(77, 19)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "仕入先区分"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSirskKbn4
        '
        Me.txtSirskKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn4.DropDown.AllowDrop = False
        Me.txtSirskKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn4.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirskKbn4.Format = "H"
        Me.txtSirskKbn4.HighlightText = True
        Me.txtSirskKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirskKbn4.Location = New System.Drawing.Point(524, 189)
        Me.txtSirskKbn4.MaxLength = 1
        Me.txtSirskKbn4.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSirskKbn4.Name = "txtSirskKbn4"
        Me.txtSirskKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtSirskKbn4.TabIndex = 19
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(427, 211)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(77, 19)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "仕入先分類"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokskKbn4
        '
        Me.txtTokskKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn4.DropDown.AllowDrop = False
        Me.txtTokskKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn4.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskKbn4.Format = "H"
        Me.txtTokskKbn4.HighlightText = True
        Me.txtTokskKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn4.Location = New System.Drawing.Point(524, 111)
        Me.txtTokskKbn4.MaxLength = 1
        Me.txtTokskKbn4.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskKbn4.Name = "txtTokskKbn4"
        Me.txtTokskKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn4.TabIndex = 11
        '
        'lblSirskKbnNm1
        '
        Me.lblSirskKbnNm1.AutoSize = True
        Me.lblSirskKbnNm1.Location = New System.Drawing.Point(103, 192)
        Me.lblSirskKbnNm1.Name = "lblSirskKbnNm1"
        Me.lblSirskKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm1.TabIndex = 7
        Me.lblSirskKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'lblSirskKbnNm2
        '
        Me.lblSirskKbnNm2.AutoSize = True
        Me.lblSirskKbnNm2.Location = New System.Drawing.Point(211, 192)
        Me.lblSirskKbnNm2.Name = "lblSirskKbnNm2"
        Me.lblSirskKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm2.TabIndex = 9
        Me.lblSirskKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'lblSirskKbnNm4
        '
        Me.lblSirskKbnNm4.AutoSize = True
        Me.lblSirskKbnNm4.Location = New System.Drawing.Point(441, 192)
        Me.lblSirskKbnNm4.Name = "lblSirskKbnNm4"
        Me.lblSirskKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm4.TabIndex = 9
        Me.lblSirskKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'txtSirBnrCd
        '
        Me.txtSirBnrCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirBnrCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirBnrCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirBnrCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirBnrCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirBnrCd.Format = "Aa9#"
        Me.txtSirBnrCd.HighlightText = True
        Me.txtSirBnrCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirBnrCd.Location = New System.Drawing.Point(504, 211)
        Me.txtSirBnrCd.MaxLength = 4
        Me.txtSirBnrCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSirBnrCd.Name = "txtSirBnrCd"
        Me.txtSirBnrCd.orgInvalidCdClear = True
        Me.txtSirBnrCd.orgLabelNm1 = Nothing
        Me.txtSirBnrCd.orgLabelNm2 = Nothing
        Me.txtSirBnrCd.orgLabelRm = Me.lblSirBnrNm
        Me.txtSirBnrCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirBnrCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirBnrCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSirBnrCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSirBnrCd.orgNeedKeyDownSansyo = True
        Me.txtSirBnrCd.orgNeedValidCheck = True
        Me.txtSirBnrCd.orgNeedZaikoYou = False
        Me.txtSirBnrCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirBnrCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr
        Me.txtSirBnrCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSirBnrCd.TabIndex = 23
        Me.txtSirBnrCd.Text = "1234"
        '
        'txtSirskKbn5
        '
        Me.txtSirskKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn5.DropDown.AllowDrop = False
        Me.txtSirskKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn5.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirskKbn5.Format = "H"
        Me.txtSirskKbn5.HighlightText = True
        Me.txtSirskKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirskKbn5.Location = New System.Drawing.Point(646, 189)
        Me.txtSirskKbn5.MaxLength = 1
        Me.txtSirskKbn5.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSirskKbn5.Name = "txtSirskKbn5"
        Me.txtSirskKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtSirskKbn5.TabIndex = 20
        '
        'txtTokBnrCd
        '
        Me.txtTokBnrCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokBnrCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokBnrCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokBnrCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokBnrCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokBnrCd.Format = "Aa9#"
        Me.txtTokBnrCd.HighlightText = True
        Me.txtTokBnrCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokBnrCd.Location = New System.Drawing.Point(504, 133)
        Me.txtTokBnrCd.MaxLength = 4
        Me.txtTokBnrCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokBnrCd.Name = "txtTokBnrCd"
        Me.txtTokBnrCd.orgInvalidCdClear = True
        Me.txtTokBnrCd.orgLabelNm1 = Nothing
        Me.txtTokBnrCd.orgLabelNm2 = Nothing
        Me.txtTokBnrCd.orgLabelRm = Me.lblTokBnrNm
        Me.txtTokBnrCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokBnrCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokBnrCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokBnrCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokBnrCd.orgNeedKeyDownSansyo = True
        Me.txtTokBnrCd.orgNeedValidCheck = True
        Me.txtTokBnrCd.orgNeedZaikoYou = False
        Me.txtTokBnrCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokBnrCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr
        Me.txtTokBnrCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTokBnrCd.TabIndex = 15
        Me.txtTokBnrCd.Text = "1234"
        '
        'lblSirskKbnNm3
        '
        Me.lblSirskKbnNm3.AutoSize = True
        Me.lblSirskKbnNm3.Location = New System.Drawing.Point(326, 192)
        Me.lblSirskKbnNm3.Name = "lblSirskKbnNm3"
        Me.lblSirskKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm3.TabIndex = 9
        Me.lblSirskKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'txtTokskKbn5
        '
        Me.txtTokskKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn5.DropDown.AllowDrop = False
        Me.txtTokskKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn5.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskKbn5.Format = "H"
        Me.txtTokskKbn5.HighlightText = True
        Me.txtTokskKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn5.Location = New System.Drawing.Point(646, 111)
        Me.txtTokskKbn5.MaxLength = 1
        Me.txtTokskKbn5.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskKbn5.Name = "txtTokskKbn5"
        Me.txtTokskKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn5.TabIndex = 12
        '
        'FRM_LU42_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(700, 507)
        Me.Controls.Add(Me.pnlPrinter)
        Me.Controls.Add(Me.pnlTudo)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LU42_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "合計集計表　詳細設定"
        Me.pnlPrinter.ResumeLayout(False)
        Me.pnlTudo.ResumeLayout(False)
        Me.pnlTudo.PerformLayout()
        CType(Me.txtHinBnrCd6To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd6Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd5To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd5Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd4To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd4Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHtuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHtuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirTanCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokTanCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirTanCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokTanCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirBnrCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokBnrCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
