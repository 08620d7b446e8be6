Partial Class CutDetailPrintForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CutDetailPrintForm))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnHozonSakujo = New System.Windows.Forms.Button()
        Me.btnHozonUwagaki = New System.Windows.Forms.Button()
        Me.btnHozonNamae = New System.Windows.Forms.Button()
        Me.cboJoken = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.chkKaiPage = New MiteRio.Ctl_ColorCheck()
        Me.cboKey3 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboKey2 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboKey1 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.MainTabs = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblSyukeiType = New System.Windows.Forms.Label()
        Me.lblLineCount = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.GrandTotalCheckBox = New MiteRio.Ctl_ColorCheck()
        Me.SubtotalCheckBox3 = New MiteRio.Ctl_ColorCheck()
        Me.SubtotalCheckBox2 = New MiteRio.Ctl_ColorCheck()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SubtotalCheckBox1 = New MiteRio.Ctl_ColorCheck()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlKoumokuGoukei = New System.Windows.Forms.Panel()
        Me.lblKoumokuGoukei = New System.Windows.Forms.Label()
        Me.btnDelColumn = New System.Windows.Forms.Button()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.spdOutputItem = New FarPoint.Win.Spread.FpSpread()
        Me.spdOutputItem_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spdOutputItem_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.btnMoveLeft = New System.Windows.Forms.Button()
        Me.btnAddColumn = New System.Windows.Forms.Button()
        Me.btnMoveRight = New System.Windows.Forms.Button()
        Me.btnSelectOutput = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnlTab1 = New System.Windows.Forms.Panel()
        Me.txtKikaku = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label57 = New System.Windows.Forms.Label()
        Me.lblHinNm2Title = New System.Windows.Forms.Label()
        Me.txtHinmei = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtHinCdFr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRmFr = New System.Windows.Forms.Label()
        Me.txtHinCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRmTo = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtSyuSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblSyuSoukoRm = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtDenNoFr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtDenNoTo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton12 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblJyuNoKara = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblInpmanRm = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtInpman = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.OrderNoFromBox = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton13 = New GrapeCity.Win.Editors.DropDownButton()
        Me.OrderNoToBox = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton14 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.BusinessCombo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.lblBukaRm = New System.Windows.Forms.Label()
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblJyuNoTitle = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.pnlTab2 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtKinTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton10 = New GrapeCity.Win.Editors.DropDownButton()
        Me.cboDenkuRm = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtTankaTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtInsuTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtJurFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtInsuFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtTankaFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblCaseSurKara = New System.Windows.Forms.Label()
        Me.txtKinFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblJurTitle = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.pnlTab3 = New System.Windows.Forms.Panel()
        Me.ProductNoticeLabel5 = New System.Windows.Forms.Label()
        Me.ProductNoticeLabel6 = New System.Windows.Forms.Label()
        Me.ProductNoticeNameLabel6 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd6 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.ProductNoticeNameLabel5 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd5 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.ProductNoticeNameLabel4 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd4 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.ProductNoticeLabel4 = New System.Windows.Forms.Label()
        Me.ProductNoticeLabel2 = New System.Windows.Forms.Label()
        Me.ProductNoticeLabel3 = New System.Windows.Forms.Label()
        Me.ProductNoticeNameLabel3 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd3 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.ProductNoticeNameLabel2 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd2 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.ProductNoticeNameLabel1 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd1 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.ProductNoticeLabel1 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.txtHinKbn1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinKbn2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.ProductKindName5Label = New System.Windows.Forms.Label()
        Me.txtHinKbn3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.ProductKindName4Label = New System.Windows.Forms.Label()
        Me.txtHinKbn4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.ProductKindName3Label = New System.Windows.Forms.Label()
        Me.txtHinKbn5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.ProductKindName2Label = New System.Windows.Forms.Label()
        Me.ProductKindName1Label = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.pnl6 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDesignSheetNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.btnShowDesignXls = New System.Windows.Forms.Button()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.cboPrinter = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuItemToLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemToRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtDataStartLine = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtPageRowCount = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTabs.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlKoumokuGoukei.SuspendLayout()
        CType(Me.spdOutputItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdOutputItem_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdOutputItem_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.pnlTab1.SuspendLayout()
        CType(Me.txtKikaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinmei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSyuSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderNoFromBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderNoToBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BusinessCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.pnlTab2.SuspendLayout()
        CType(Me.txtKinTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDenkuRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTankaTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInsuTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInsuFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTankaFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKinFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.pnlTab3.SuspendLayout()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.pnl6.SuspendLayout()
        CType(Me.txtDesignSheetNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.txtDataStartLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageRowCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(16, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "帳票種類"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnHozonSakujo)
        Me.Panel1.Controls.Add(Me.btnHozonUwagaki)
        Me.Panel1.Controls.Add(Me.btnHozonNamae)
        Me.Panel1.Controls.Add(Me.cboJoken)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 44)
        Me.Panel1.TabIndex = 0
        '
        'btnHozonSakujo
        '
        Me.btnHozonSakujo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHozonSakujo.ForeColor = System.Drawing.Color.White
        Me.btnHozonSakujo.Location = New System.Drawing.Point(639, 11)
        Me.btnHozonSakujo.Name = "btnHozonSakujo"
        Me.btnHozonSakujo.Size = New System.Drawing.Size(85, 25)
        Me.btnHozonSakujo.TabIndex = 3
        Me.btnHozonSakujo.Text = "削除(&D)"
        Me.btnHozonSakujo.UseVisualStyleBackColor = False
        '
        'btnHozonUwagaki
        '
        Me.btnHozonUwagaki.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHozonUwagaki.ForeColor = System.Drawing.Color.White
        Me.btnHozonUwagaki.Location = New System.Drawing.Point(338, 11)
        Me.btnHozonUwagaki.Name = "btnHozonUwagaki"
        Me.btnHozonUwagaki.Size = New System.Drawing.Size(125, 25)
        Me.btnHozonUwagaki.TabIndex = 1
        Me.btnHozonUwagaki.Text = "上書保存(&S)"
        Me.btnHozonUwagaki.UseVisualStyleBackColor = False
        '
        'btnHozonNamae
        '
        Me.btnHozonNamae.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHozonNamae.ForeColor = System.Drawing.Color.White
        Me.btnHozonNamae.Location = New System.Drawing.Point(467, 11)
        Me.btnHozonNamae.Name = "btnHozonNamae"
        Me.btnHozonNamae.Size = New System.Drawing.Size(168, 25)
        Me.btnHozonNamae.TabIndex = 2
        Me.btnHozonNamae.Text = "名前を付けて保存(&A)"
        Me.btnHozonNamae.UseVisualStyleBackColor = False
        '
        'cboJoken
        '
        Me.cboJoken.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJoken.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.cboJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJoken.DropDown.AllowResize = False
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJoken.ForeColor = System.Drawing.Color.Black
        Me.cboJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJoken.ListHeaderPane.Visible = False
        Me.cboJoken.Location = New System.Drawing.Point(94, 13)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJoken.Size = New System.Drawing.Size(238, 19)
        Me.cboJoken.TabIndex = 0
        '
        'chkKaiPage
        '
        Me.chkKaiPage.AutoSize = True
        Me.chkKaiPage.Location = New System.Drawing.Point(98, 13)
        Me.chkKaiPage.Name = "chkKaiPage"
        Me.chkKaiPage.Size = New System.Drawing.Size(222, 17)
        Me.chkKaiPage.TabIndex = 0
        Me.chkKaiPage.Text = "帳票を並べ替え1で改ﾍﾟｰｼﾞする"
        Me.chkKaiPage.UseVisualStyleBackColor = True
        '
        'cboKey3
        '
        Me.cboKey3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey3.DropDown.AllowResize = False
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey3.ListHeaderPane.Visible = False
        Me.cboKey3.Location = New System.Drawing.Point(92, 64)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey3.Size = New System.Drawing.Size(120, 19)
        Me.cboKey3.TabIndex = 4
        '
        'cboKey2
        '
        Me.cboKey2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey2.DropDown.AllowResize = False
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey2.ListHeaderPane.Visible = False
        Me.cboKey2.Location = New System.Drawing.Point(92, 43)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey2.Size = New System.Drawing.Size(120, 19)
        Me.cboKey2.TabIndex = 2
        '
        'cboKey1
        '
        Me.cboKey1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey1.DropDown.AllowResize = False
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey1.ListHeaderPane.Visible = False
        Me.cboKey1.Location = New System.Drawing.Point(92, 22)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey1.Size = New System.Drawing.Size(120, 19)
        Me.cboKey1.TabIndex = 0
        '
        'MainTabs
        '
        Me.MainTabs.Controls.Add(Me.TabPage4)
        Me.MainTabs.Controls.Add(Me.TabPage5)
        Me.MainTabs.Controls.Add(Me.TabPage1)
        Me.MainTabs.Controls.Add(Me.TabPage2)
        Me.MainTabs.Controls.Add(Me.TabPage3)
        Me.MainTabs.Controls.Add(Me.TabPage6)
        Me.MainTabs.Location = New System.Drawing.Point(3, 51)
        Me.MainTabs.Name = "MainTabs"
        Me.MainTabs.SelectedIndex = 0
        Me.MainTabs.Size = New System.Drawing.Size(775, 281)
        Me.MainTabs.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(767, 254)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "一般"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel3.Controls.Add(Me.lblSyukeiType)
        Me.Panel3.Controls.Add(Me.lblLineCount)
        Me.Panel3.Controls.Add(Me.Label50)
        Me.Panel3.Controls.Add(Me.Label46)
        Me.Panel3.Controls.Add(Me.Label51)
        Me.Panel3.Controls.Add(Me.cboKey3)
        Me.Panel3.Controls.Add(Me.Label58)
        Me.Panel3.Controls.Add(Me.cboKey2)
        Me.Panel3.Controls.Add(Me.GrandTotalCheckBox)
        Me.Panel3.Controls.Add(Me.cboKey1)
        Me.Panel3.Controls.Add(Me.SubtotalCheckBox3)
        Me.Panel3.Controls.Add(Me.SubtotalCheckBox2)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.SubtotalCheckBox1)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(767, 254)
        Me.Panel3.TabIndex = 4
        '
        'lblSyukeiType
        '
        Me.lblSyukeiType.AutoSize = True
        Me.lblSyukeiType.Location = New System.Drawing.Point(101, 97)
        Me.lblSyukeiType.Name = "lblSyukeiType"
        Me.lblSyukeiType.Size = New System.Drawing.Size(49, 13)
        Me.lblSyukeiType.TabIndex = 33
        Me.lblSyukeiType.Text = "明細表"
        '
        'lblLineCount
        '
        Me.lblLineCount.AutoSize = True
        Me.lblLineCount.Location = New System.Drawing.Point(257, 97)
        Me.lblLineCount.Name = "lblLineCount"
        Me.lblLineCount.Size = New System.Drawing.Size(63, 13)
        Me.lblLineCount.TabIndex = 7
        Me.lblLineCount.Text = "１行形式"
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label50.Location = New System.Drawing.Point(174, 94)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(77, 19)
        Me.Label50.TabIndex = 32
        Me.Label50.Text = "出力形式"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label46.Location = New System.Drawing.Point(15, 64)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(77, 19)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "並べ替え"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label51.Location = New System.Drawing.Point(15, 43)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(77, 19)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = "並べ替え"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label58.Location = New System.Drawing.Point(15, 22)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(77, 19)
        Me.Label58.TabIndex = 0
        Me.Label58.Text = "並べ替え"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GrandTotalCheckBox
        '
        Me.GrandTotalCheckBox.AutoSize = True
        Me.GrandTotalCheckBox.Location = New System.Drawing.Point(98, 138)
        Me.GrandTotalCheckBox.Name = "GrandTotalCheckBox"
        Me.GrandTotalCheckBox.Size = New System.Drawing.Size(82, 17)
        Me.GrandTotalCheckBox.TabIndex = 6
        Me.GrandTotalCheckBox.Text = "表示する"
        Me.GrandTotalCheckBox.UseVisualStyleBackColor = True
        '
        'SubtotalCheckBox3
        '
        Me.SubtotalCheckBox3.AutoSize = True
        Me.SubtotalCheckBox3.Location = New System.Drawing.Point(219, 66)
        Me.SubtotalCheckBox3.Name = "SubtotalCheckBox3"
        Me.SubtotalCheckBox3.Size = New System.Drawing.Size(82, 17)
        Me.SubtotalCheckBox3.TabIndex = 5
        Me.SubtotalCheckBox3.Text = "合計表示"
        Me.SubtotalCheckBox3.UseVisualStyleBackColor = True
        '
        'SubtotalCheckBox2
        '
        Me.SubtotalCheckBox2.AutoSize = True
        Me.SubtotalCheckBox2.Location = New System.Drawing.Point(219, 45)
        Me.SubtotalCheckBox2.Name = "SubtotalCheckBox2"
        Me.SubtotalCheckBox2.Size = New System.Drawing.Size(82, 17)
        Me.SubtotalCheckBox2.TabIndex = 3
        Me.SubtotalCheckBox2.Text = "合計表示"
        Me.SubtotalCheckBox2.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(15, 94)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 19)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "集計タイプ"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SubtotalCheckBox1
        '
        Me.SubtotalCheckBox1.AutoSize = True
        Me.SubtotalCheckBox1.Location = New System.Drawing.Point(219, 24)
        Me.SubtotalCheckBox1.Name = "SubtotalCheckBox1"
        Me.SubtotalCheckBox1.Size = New System.Drawing.Size(82, 17)
        Me.SubtotalCheckBox1.TabIndex = 1
        Me.SubtotalCheckBox1.Text = "合計表示"
        Me.SubtotalCheckBox1.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(15, 136)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 19)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "総合計"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Panel2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(767, 254)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "出力項目選択"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel2.Controls.Add(Me.pnlKoumokuGoukei)
        Me.Panel2.Controls.Add(Me.btnDelColumn)
        Me.Panel2.Controls.Add(Me.Label49)
        Me.Panel2.Controls.Add(Me.spdOutputItem)
        Me.Panel2.Controls.Add(Me.btnMoveLeft)
        Me.Panel2.Controls.Add(Me.btnAddColumn)
        Me.Panel2.Controls.Add(Me.btnMoveRight)
        Me.Panel2.Controls.Add(Me.btnSelectOutput)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(767, 254)
        Me.Panel2.TabIndex = 4
        '
        'pnlKoumokuGoukei
        '
        Me.pnlKoumokuGoukei.BackColor = System.Drawing.Color.Gray
        Me.pnlKoumokuGoukei.Controls.Add(Me.lblKoumokuGoukei)
        Me.pnlKoumokuGoukei.Location = New System.Drawing.Point(267, 209)
        Me.pnlKoumokuGoukei.Name = "pnlKoumokuGoukei"
        Me.pnlKoumokuGoukei.Size = New System.Drawing.Size(427, 100)
        Me.pnlKoumokuGoukei.TabIndex = 2
        Me.pnlKoumokuGoukei.Visible = False
        '
        'lblKoumokuGoukei
        '
        Me.lblKoumokuGoukei.ForeColor = System.Drawing.Color.White
        Me.lblKoumokuGoukei.Location = New System.Drawing.Point(3, 24)
        Me.lblKoumokuGoukei.Name = "lblKoumokuGoukei"
        Me.lblKoumokuGoukei.Size = New System.Drawing.Size(245, 13)
        Me.lblKoumokuGoukei.TabIndex = 0
        Me.lblKoumokuGoukei.Text = "合計表は出力項目の選択はできません"
        Me.lblKoumokuGoukei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDelColumn
        '
        Me.btnDelColumn.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnDelColumn.ForeColor = System.Drawing.Color.White
        Me.btnDelColumn.Location = New System.Drawing.Point(603, 143)
        Me.btnDelColumn.Name = "btnDelColumn"
        Me.btnDelColumn.Size = New System.Drawing.Size(105, 23)
        Me.btnDelColumn.TabIndex = 5
        Me.btnDelColumn.Text = "列を削除(&K)"
        Me.btnDelColumn.UseVisualStyleBackColor = False
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(15, 10)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(651, 13)
        Me.Label49.TabIndex = 3
        Me.Label49.Text = "出力項目を変更する場合は変更したい場所を選択して「出力項目変更」ボタンをクリックしてください"
        '
        'spdOutputItem
        '
        Me.spdOutputItem.AccessibleDescription = "spdOutputItem, Shteet2, Row 0, Column 0, "
        Me.spdOutputItem.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdOutputItem.Location = New System.Drawing.Point(9, 50)
        Me.spdOutputItem.Name = "spdOutputItem"
        Me.spdOutputItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdOutputItem.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdOutputItem_Sheet1, Me.spdOutputItem_Sheet2})
        Me.spdOutputItem.Size = New System.Drawing.Size(747, 80)
        Me.spdOutputItem.TabIndex = 0
        Me.spdOutputItem.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'spdOutputItem_Sheet1
        '
        Me.spdOutputItem_Sheet1.Reset()
        Me.spdOutputItem_Sheet1.SheetName = "Sheet1"
        Me.spdOutputItem_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet1.ColumnCount = 1
        Me.spdOutputItem_Sheet1.RowCount = 1
        Me.spdOutputItem_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdOutputItem_Sheet1.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet1.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.spdOutputItem_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet1.DefaultStyle.CellType = TextCellType3
        Me.spdOutputItem_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet1.DefaultStyle.Locked = True
        Me.spdOutputItem_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet1.DefaultStyle.Renderer = TextCellType3
        Me.spdOutputItem_Sheet1.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer)))
        Me.spdOutputItem_Sheet1.Protect = True
        Me.spdOutputItem_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdOutputItem_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.RowHeader.Visible = False
        Me.spdOutputItem_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdOutputItem_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.SheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet1.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdOutputItem_Sheet2
        '
        Me.spdOutputItem_Sheet2.Reset()
        Me.spdOutputItem_Sheet2.SheetName = "Sheet2"
        Me.spdOutputItem_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet2.ColumnCount = 1
        Me.spdOutputItem_Sheet2.RowCount = 2
        Me.spdOutputItem_Sheet2.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdOutputItem_Sheet2.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet2.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet2.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.spdOutputItem_Sheet2.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet2.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet2.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet2.DefaultStyle.CellType = TextCellType4
        Me.spdOutputItem_Sheet2.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet2.DefaultStyle.Locked = True
        Me.spdOutputItem_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet2.DefaultStyle.Renderer = TextCellType4
        Me.spdOutputItem_Sheet2.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet2.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.Locked = False
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdOutputItem_Sheet2.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet2.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.Protect = True
        Me.spdOutputItem_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.spdOutputItem_Sheet2.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet2.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet2.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.RowHeader.Visible = False
        Me.spdOutputItem_Sheet2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdOutputItem_Sheet2.SelectionForeColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet2.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.SheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet2.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet2.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdOutputItem_Sheet2.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveLeft.ForeColor = System.Drawing.Color.White
        Me.btnMoveLeft.Location = New System.Drawing.Point(165, 143)
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.Size = New System.Drawing.Size(151, 23)
        Me.btnMoveLeft.TabIndex = 2
        Me.btnMoveLeft.Text = "<　列を左へ移動(&L)"
        Me.btnMoveLeft.UseVisualStyleBackColor = False
        '
        'btnAddColumn
        '
        Me.btnAddColumn.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAddColumn.ForeColor = System.Drawing.Color.White
        Me.btnAddColumn.Location = New System.Drawing.Point(497, 143)
        Me.btnAddColumn.Name = "btnAddColumn"
        Me.btnAddColumn.Size = New System.Drawing.Size(105, 23)
        Me.btnAddColumn.TabIndex = 4
        Me.btnAddColumn.Text = "列を追加(&T)"
        Me.btnAddColumn.UseVisualStyleBackColor = False
        '
        'btnMoveRight
        '
        Me.btnMoveRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveRight.ForeColor = System.Drawing.Color.White
        Me.btnMoveRight.Location = New System.Drawing.Point(322, 143)
        Me.btnMoveRight.Name = "btnMoveRight"
        Me.btnMoveRight.Size = New System.Drawing.Size(151, 23)
        Me.btnMoveRight.TabIndex = 3
        Me.btnMoveRight.Text = "列を右へ移動(&R) ＞"
        Me.btnMoveRight.UseVisualStyleBackColor = False
        '
        'btnSelectOutput
        '
        Me.btnSelectOutput.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSelectOutput.ForeColor = System.Drawing.Color.White
        Me.btnSelectOutput.Location = New System.Drawing.Point(18, 136)
        Me.btnSelectOutput.Name = "btnSelectOutput"
        Me.btnSelectOutput.Size = New System.Drawing.Size(131, 36)
        Me.btnSelectOutput.TabIndex = 1
        Me.btnSelectOutput.Text = "出力項目変更(&C)"
        Me.btnSelectOutput.UseVisualStyleBackColor = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.pnlTab1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(767, 254)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "抜粋条件(基本情報)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnlTab1
        '
        Me.pnlTab1.Controls.Add(Me.txtKikaku)
        Me.pnlTab1.Controls.Add(Me.Label57)
        Me.pnlTab1.Controls.Add(Me.lblHinNm2Title)
        Me.pnlTab1.Controls.Add(Me.txtHinmei)
        Me.pnlTab1.Controls.Add(Me.Label56)
        Me.pnlTab1.Controls.Add(Me.Label25)
        Me.pnlTab1.Controls.Add(Me.txtHinCdFr)
        Me.pnlTab1.Controls.Add(Me.txtHinCdTo)
        Me.pnlTab1.Controls.Add(Me.Label73)
        Me.pnlTab1.Controls.Add(Me.Label24)
        Me.pnlTab1.Controls.Add(Me.lblHinRmTo)
        Me.pnlTab1.Controls.Add(Me.lblHinRmFr)
        Me.pnlTab1.Controls.Add(Me.txtSyuSoukoCd)
        Me.pnlTab1.Controls.Add(Me.lblSyuSoukoRm)
        Me.pnlTab1.Controls.Add(Me.Label10)
        Me.pnlTab1.Controls.Add(Me.Label12)
        Me.pnlTab1.Controls.Add(Me.txtDenNoFr)
        Me.pnlTab1.Controls.Add(Me.txtDenNoTo)
        Me.pnlTab1.Controls.Add(Me.Label6)
        Me.pnlTab1.Controls.Add(Me.lblJyuNoKara)
        Me.pnlTab1.Controls.Add(Me.Label15)
        Me.pnlTab1.Controls.Add(Me.Label16)
        Me.pnlTab1.Controls.Add(Me.lblInpmanRm)
        Me.pnlTab1.Controls.Add(Me.Label9)
        Me.pnlTab1.Controls.Add(Me.txtInpman)
        Me.pnlTab1.Controls.Add(Me.Label14)
        Me.pnlTab1.Controls.Add(Me.OrderNoFromBox)
        Me.pnlTab1.Controls.Add(Me.OrderNoToBox)
        Me.pnlTab1.Controls.Add(Me.lblTanRm)
        Me.pnlTab1.Controls.Add(Me.BusinessCombo)
        Me.pnlTab1.Controls.Add(Me.lblBukaRm)
        Me.pnlTab1.Controls.Add(Me.txtBukaCd)
        Me.pnlTab1.Controls.Add(Me.txtTanCd)
        Me.pnlTab1.Controls.Add(Me.lblJyuNoTitle)
        Me.pnlTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab1.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab1.Name = "pnlTab1"
        Me.pnlTab1.Size = New System.Drawing.Size(761, 248)
        Me.pnlTab1.TabIndex = 22
        '
        'txtKikaku
        '
        Me.txtKikaku.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikaku.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKikaku.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikaku.DropDown.AllowDrop = False
        Me.txtKikaku.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKikaku.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKikaku.HighlightText = True
        Me.txtKikaku.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKikaku.Location = New System.Drawing.Point(438, 150)
        Me.txtKikaku.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtKikaku.Name = "txtKikaku"
        Me.txtKikaku.Size = New System.Drawing.Size(150, 19)
        Me.txtKikaku.TabIndex = 11
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(596, 153)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(49, 13)
        Me.Label57.TabIndex = 43
        Me.Label57.Text = "を含む"
        '
        'lblHinNm2Title
        '
        Me.lblHinNm2Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm2Title.Location = New System.Drawing.Point(361, 150)
        Me.lblHinNm2Title.Name = "lblHinNm2Title"
        Me.lblHinNm2Title.Size = New System.Drawing.Size(77, 19)
        Me.lblHinNm2Title.TabIndex = 41
        Me.lblHinNm2Title.Text = "規格・型番"
        Me.lblHinNm2Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinmei
        '
        Me.txtHinmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinmei.DropDown.AllowDrop = False
        Me.txtHinmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinmei.HighlightText = True
        Me.txtHinmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinmei.Location = New System.Drawing.Point(84, 150)
        Me.txtHinmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinmei.Name = "txtHinmei"
        Me.txtHinmei.Size = New System.Drawing.Size(153, 19)
        Me.txtHinmei.TabIndex = 10
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(238, 153)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(49, 13)
        Me.Label56.TabIndex = 40
        Me.Label56.Text = "を含む"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(7, 150)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(77, 19)
        Me.Label25.TabIndex = 38
        Me.Label25.Text = "品名"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinCdFr
        '
        Me.txtHinCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCdFr.Format = "Aa9#"
        Me.txtHinCdFr.HighlightText = True
        Me.txtHinCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdFr.Location = New System.Drawing.Point(84, 128)
        Me.txtHinCdFr.MaxLength = 20
        Me.txtHinCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinCdFr.Name = "txtHinCdFr"
        Me.txtHinCdFr.orgInvalidCdClear = True
        Me.txtHinCdFr.orgLabelNm1 = Nothing
        Me.txtHinCdFr.orgLabelNm2 = Nothing
        Me.txtHinCdFr.orgLabelRm = Me.lblHinRmFr
        Me.txtHinCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedKeyDownSansyo = True
        Me.txtHinCdFr.orgNeedValidCheck = True
        Me.txtHinCdFr.orgNeedZaikoYou = False
        Me.txtHinCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdFr.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdFr.Size = New System.Drawing.Size(175, 19)
        Me.txtHinCdFr.TabIndex = 8
        Me.txtHinCdFr.Text = "12345678901234567890"
        '
        'lblHinRmFr
        '
        Me.lblHinRmFr.AutoSize = True
        Me.lblHinRmFr.Location = New System.Drawing.Point(264, 131)
        Me.lblHinRmFr.Name = "lblHinRmFr"
        Me.lblHinRmFr.Size = New System.Drawing.Size(147, 13)
        Me.lblHinRmFr.TabIndex = 36
        Me.lblHinRmFr.Text = "商品略名ＱＫＫＫＫＱ"
        '
        'txtHinCdTo
        '
        Me.txtHinCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCdTo.Format = "Aa9#"
        Me.txtHinCdTo.HighlightText = True
        Me.txtHinCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdTo.Location = New System.Drawing.Point(439, 128)
        Me.txtHinCdTo.MaxLength = 20
        Me.txtHinCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinCdTo.Name = "txtHinCdTo"
        Me.txtHinCdTo.orgInvalidCdClear = True
        Me.txtHinCdTo.orgLabelNm1 = Nothing
        Me.txtHinCdTo.orgLabelNm2 = Nothing
        Me.txtHinCdTo.orgLabelRm = Me.lblHinRmTo
        Me.txtHinCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdTo.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdTo.orgNeedKeyDownSansyo = True
        Me.txtHinCdTo.orgNeedValidCheck = True
        Me.txtHinCdTo.orgNeedZaikoYou = False
        Me.txtHinCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdTo.Size = New System.Drawing.Size(175, 19)
        Me.txtHinCdTo.TabIndex = 9
        Me.txtHinCdTo.Text = "12345678901234567890"
        '
        'lblHinRmTo
        '
        Me.lblHinRmTo.AutoSize = True
        Me.lblHinRmTo.Location = New System.Drawing.Point(620, 130)
        Me.lblHinRmTo.Name = "lblHinRmTo"
        Me.lblHinRmTo.Size = New System.Drawing.Size(63, 13)
        Me.lblHinRmTo.TabIndex = 35
        Me.lblHinRmTo.Text = "商品略名"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(412, 131)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(21, 13)
        Me.Label73.TabIndex = 37
        Me.Label73.Text = "～"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(7, 128)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(77, 19)
        Me.Label24.TabIndex = 33
        Me.Label24.Text = "商品"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSyuSoukoCd
        '
        Me.txtSyuSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSyuSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSyuSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSyuSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSyuSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSyuSoukoCd.Format = "Aa9#"
        Me.txtSyuSoukoCd.HighlightText = True
        Me.txtSyuSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSyuSoukoCd.Location = New System.Drawing.Point(84, 40)
        Me.txtSyuSoukoCd.MaxLength = 4
        Me.txtSyuSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtSyuSoukoCd.Name = "txtSyuSoukoCd"
        Me.txtSyuSoukoCd.orgInvalidCdClear = True
        Me.txtSyuSoukoCd.orgLabelNm1 = Nothing
        Me.txtSyuSoukoCd.orgLabelNm2 = Nothing
        Me.txtSyuSoukoCd.orgLabelRm = Me.lblSyuSoukoRm
        Me.txtSyuSoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSyuSoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSyuSoukoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSyuSoukoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSyuSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSyuSoukoCd.orgNeedValidCheck = True
        Me.txtSyuSoukoCd.orgNeedZaikoYou = False
        Me.txtSyuSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSyuSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSyuSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSyuSoukoCd.TabIndex = 2
        Me.txtSyuSoukoCd.Text = "1234"
        '
        'lblSyuSoukoRm
        '
        Me.lblSyuSoukoRm.AutoSize = True
        Me.lblSyuSoukoRm.Location = New System.Drawing.Point(141, 42)
        Me.lblSyuSoukoRm.Name = "lblSyuSoukoRm"
        Me.lblSyuSoukoRm.Size = New System.Drawing.Size(147, 13)
        Me.lblSyuSoukoRm.TabIndex = 31
        Me.lblSyuSoukoRm.Text = "倉庫名ＫＱＫＫＫＫＱ"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(7, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 19)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "伝票No"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(187, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "～"
        '
        'txtDenNoFr
        '
        Me.txtDenNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNoFr.BackColor = System.Drawing.Color.White
        Me.txtDenNoFr.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtDenNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNoFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenNoFr.ForeColor = System.Drawing.Color.Black
        Me.txtDenNoFr.Format = "9"
        Me.txtDenNoFr.HighlightText = True
        Me.txtDenNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoFr.Location = New System.Drawing.Point(84, 18)
        Me.txtDenNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtDenNoFr.Name = "txtDenNoFr"
        Me.txtDenNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtDenNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoFr.TabIndex = 0
        Me.txtDenNoFr.Text = "123456789"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'txtDenNoTo
        '
        Me.txtDenNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNoTo.BackColor = System.Drawing.Color.White
        Me.txtDenNoTo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtDenNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNoTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenNoTo.ForeColor = System.Drawing.Color.Black
        Me.txtDenNoTo.Format = "9"
        Me.txtDenNoTo.HighlightText = True
        Me.txtDenNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoTo.Location = New System.Drawing.Point(211, 18)
        Me.txtDenNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtDenNoTo.Name = "txtDenNoTo"
        Me.txtDenNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtDenNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoTo.TabIndex = 1
        Me.txtDenNoTo.Text = "123456789"
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(7, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "倉庫"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyuNoKara
        '
        Me.lblJyuNoKara.AutoSize = True
        Me.lblJyuNoKara.Location = New System.Drawing.Point(187, 87)
        Me.lblJyuNoKara.Name = "lblJyuNoKara"
        Me.lblJyuNoKara.Size = New System.Drawing.Size(21, 13)
        Me.lblJyuNoKara.TabIndex = 20
        Me.lblJyuNoKara.Text = "～"
        Me.lblJyuNoKara.Visible = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(444, 62)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 19)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(223, 62)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 19)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "部課"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInpmanRm
        '
        Me.lblInpmanRm.AutoSize = True
        Me.lblInpmanRm.Location = New System.Drawing.Point(150, 109)
        Me.lblInpmanRm.Name = "lblInpmanRm"
        Me.lblInpmanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblInpmanRm.TabIndex = 17
        Me.lblInpmanRm.Text = "入力者略名"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(7, 62)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "事業所"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(84, 106)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtInpman.Name = "txtInpman"
        Me.txtInpman.orgInvalidCdClear = True
        Me.txtInpman.orgLabelNm1 = Nothing
        Me.txtInpman.orgLabelNm2 = Nothing
        Me.txtInpman.orgLabelRm = Me.lblInpmanRm
        Me.txtInpman.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpman.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpman.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtInpman.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtInpman.orgNeedKeyDownSansyo = True
        Me.txtInpman.orgNeedValidCheck = True
        Me.txtInpman.orgNeedZaikoYou = False
        Me.txtInpman.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtInpman.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.Size = New System.Drawing.Size(55, 19)
        Me.txtInpman.TabIndex = 7
        Me.txtInpman.Text = "1234"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(7, 106)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 19)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "入力者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OrderNoFromBox
        '
        Me.OrderNoFromBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.OrderNoFromBox.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.OrderNoFromBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.OrderNoFromBox.BackColor = System.Drawing.Color.White
        Me.OrderNoFromBox.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.OrderNoFromBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.OrderNoFromBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.OrderNoFromBox.ForeColor = System.Drawing.Color.Black
        Me.OrderNoFromBox.Format = "Aa9"
        Me.OrderNoFromBox.HighlightText = True
        Me.OrderNoFromBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.OrderNoFromBox.Location = New System.Drawing.Point(84, 84)
        Me.OrderNoFromBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.OrderNoFromBox.Name = "OrderNoFromBox"
        Me.OrderNoFromBox.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton13})
        Me.OrderNoFromBox.Size = New System.Drawing.Size(99, 19)
        Me.OrderNoFromBox.TabIndex = 6
        Me.OrderNoFromBox.Text = "123456789"
        Me.OrderNoFromBox.Visible = False
        '
        'DropDownButton13
        '
        Me.DropDownButton13.Name = "DropDownButton13"
        '
        'OrderNoToBox
        '
        Me.OrderNoToBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.OrderNoToBox.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.OrderNoToBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.OrderNoToBox.BackColor = System.Drawing.Color.White
        Me.OrderNoToBox.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.OrderNoToBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.OrderNoToBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.OrderNoToBox.ForeColor = System.Drawing.Color.Black
        Me.OrderNoToBox.Format = "Aa9"
        Me.OrderNoToBox.HighlightText = True
        Me.OrderNoToBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.OrderNoToBox.Location = New System.Drawing.Point(211, 84)
        Me.OrderNoToBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.OrderNoToBox.Name = "OrderNoToBox"
        Me.OrderNoToBox.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton14})
        Me.OrderNoToBox.Size = New System.Drawing.Size(99, 19)
        Me.OrderNoToBox.TabIndex = 6
        Me.OrderNoToBox.Text = "123456789"
        Me.OrderNoToBox.Visible = False
        '
        'DropDownButton14
        '
        Me.DropDownButton14.Name = "DropDownButton14"
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Location = New System.Drawing.Point(583, 65)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRm.TabIndex = 8
        Me.lblTanRm.Text = "担当略名"
        '
        'BusinessCombo
        '
        Me.BusinessCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.BusinessCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.BusinessCombo.DropDown.AllowResize = False
        Me.BusinessCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BusinessCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.BusinessCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.BusinessCombo.ListHeaderPane.Visible = False
        Me.BusinessCombo.Location = New System.Drawing.Point(84, 62)
        Me.BusinessCombo.Name = "BusinessCombo"
        Me.BusinessCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.BusinessCombo.Size = New System.Drawing.Size(126, 19)
        Me.BusinessCombo.TabIndex = 3
        '
        'lblBukaRm
        '
        Me.lblBukaRm.AutoSize = True
        Me.lblBukaRm.Location = New System.Drawing.Point(358, 65)
        Me.lblBukaRm.Name = "lblBukaRm"
        Me.lblBukaRm.Size = New System.Drawing.Size(63, 13)
        Me.lblBukaRm.TabIndex = 8
        Me.lblBukaRm.Text = "部課略名"
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(300, 62)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtBukaCd.Name = "txtBukaCd"
        Me.txtBukaCd.orgInvalidCdClear = True
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaRm
        Me.txtBukaCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedKeyDownSansyo = True
        Me.txtBukaCd.orgNeedValidCheck = True
        Me.txtBukaCd.orgNeedZaikoYou = False
        Me.txtBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtBukaCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.Size = New System.Drawing.Size(55, 19)
        Me.txtBukaCd.TabIndex = 4
        Me.txtBukaCd.Text = "1234"
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(522, 62)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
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
        Me.txtTanCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 5
        Me.txtTanCd.Text = "1234"
        '
        'lblJyuNoTitle
        '
        Me.lblJyuNoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNoTitle.Location = New System.Drawing.Point(7, 84)
        Me.lblJyuNoTitle.Name = "lblJyuNoTitle"
        Me.lblJyuNoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblJyuNoTitle.TabIndex = 0
        Me.lblJyuNoTitle.Text = "受注No"
        Me.lblJyuNoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblJyuNoTitle.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.pnlTab2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(767, 254)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "抜粋条件(明細情報)"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlTab2
        '
        Me.pnlTab2.Controls.Add(Me.Label23)
        Me.pnlTab2.Controls.Add(Me.txtKinTo)
        Me.pnlTab2.Controls.Add(Me.cboDenkuRm)
        Me.pnlTab2.Controls.Add(Me.txtTankaTo)
        Me.pnlTab2.Controls.Add(Me.txtInsuTo)
        Me.pnlTab2.Controls.Add(Me.txtJurTo)
        Me.pnlTab2.Controls.Add(Me.Label55)
        Me.pnlTab2.Controls.Add(Me.txtJurFr)
        Me.pnlTab2.Controls.Add(Me.Label33)
        Me.pnlTab2.Controls.Add(Me.Label79)
        Me.pnlTab2.Controls.Add(Me.txtInsuFr)
        Me.pnlTab2.Controls.Add(Me.Label78)
        Me.pnlTab2.Controls.Add(Me.txtTankaFr)
        Me.pnlTab2.Controls.Add(Me.lblCaseSurKara)
        Me.pnlTab2.Controls.Add(Me.txtKinFr)
        Me.pnlTab2.Controls.Add(Me.txtBikou)
        Me.pnlTab2.Controls.Add(Me.lblJurTitle)
        Me.pnlTab2.Controls.Add(Me.Label28)
        Me.pnlTab2.Controls.Add(Me.Label29)
        Me.pnlTab2.Controls.Add(Me.Label34)
        Me.pnlTab2.Controls.Add(Me.Label82)
        Me.pnlTab2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab2.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab2.Name = "pnlTab2"
        Me.pnlTab2.Size = New System.Drawing.Size(761, 248)
        Me.pnlTab2.TabIndex = 32
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(6, 14)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(77, 19)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "伝区"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKinTo
        '
        Me.txtKinTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKinTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtKinTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKinTo.HighlightText = True
        Me.txtKinTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKinTo.Location = New System.Drawing.Point(568, 58)
        Me.txtKinTo.Name = "txtKinTo"
        Me.txtKinTo.orgDisableArrowKeys = False
        Me.txtKinTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtKinTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtKinTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtKinTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtKinTo.Size = New System.Drawing.Size(99, 19)
        Me.txtKinTo.TabIndex = 8
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'cboDenkuRm
        '
        Me.cboDenkuRm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboDenkuRm.BackColor = System.Drawing.Color.White
        Me.cboDenkuRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboDenkuRm.DropDown.AllowResize = False
        Me.cboDenkuRm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDenkuRm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboDenkuRm.ForeColor = System.Drawing.Color.Black
        Me.cboDenkuRm.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboDenkuRm.ListHeaderPane.Visible = False
        Me.cboDenkuRm.Location = New System.Drawing.Point(83, 14)
        Me.cboDenkuRm.Name = "cboDenkuRm"
        Me.cboDenkuRm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboDenkuRm.Size = New System.Drawing.Size(126, 19)
        Me.cboDenkuRm.TabIndex = 0
        '
        'txtTankaTo
        '
        Me.txtTankaTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTankaTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtTankaTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTankaTo.HighlightText = True
        Me.txtTankaTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTankaTo.Location = New System.Drawing.Point(209, 58)
        Me.txtTankaTo.Name = "txtTankaTo"
        Me.txtTankaTo.orgDisableArrowKeys = False
        Me.txtTankaTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtTankaTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtTankaTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtTankaTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtTankaTo.Size = New System.Drawing.Size(99, 19)
        Me.txtTankaTo.TabIndex = 6
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
        '
        'txtInsuTo
        '
        Me.txtInsuTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInsuTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtInsuTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInsuTo.HighlightText = True
        Me.txtInsuTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInsuTo.Location = New System.Drawing.Point(209, 36)
        Me.txtInsuTo.Name = "txtInsuTo"
        Me.txtInsuTo.orgDisableArrowKeys = False
        Me.txtInsuTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtInsuTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtInsuTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtInsuTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtInsuTo.Size = New System.Drawing.Size(99, 19)
        Me.txtInsuTo.TabIndex = 2
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'txtJurTo
        '
        Me.txtJurTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJurTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJurTo.HighlightText = True
        Me.txtJurTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurTo.Location = New System.Drawing.Point(565, 36)
        Me.txtJurTo.Name = "txtJurTo"
        Me.txtJurTo.orgDisableArrowKeys = False
        Me.txtJurTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtJurTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtJurTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtJurTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtJurTo.Size = New System.Drawing.Size(99, 19)
        Me.txtJurTo.TabIndex = 4
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(237, 83)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(49, 13)
        Me.Label55.TabIndex = 22
        Me.Label55.Text = "を含む"
        '
        'txtJurFr
        '
        Me.txtJurFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJurFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJurFr.HighlightText = True
        Me.txtJurFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurFr.Location = New System.Drawing.Point(439, 36)
        Me.txtJurFr.Name = "txtJurFr"
        Me.txtJurFr.orgDisableArrowKeys = False
        Me.txtJurFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtJurFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtJurFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtJurFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtJurFr.Size = New System.Drawing.Size(99, 19)
        Me.txtJurFr.TabIndex = 3
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(544, 61)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(21, 13)
        Me.Label33.TabIndex = 14
        Me.Label33.Text = "～"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(186, 61)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(21, 13)
        Me.Label79.TabIndex = 14
        Me.Label79.Text = "～"
        '
        'txtInsuFr
        '
        Me.txtInsuFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInsuFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtInsuFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInsuFr.HighlightText = True
        Me.txtInsuFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInsuFr.Location = New System.Drawing.Point(83, 36)
        Me.txtInsuFr.Name = "txtInsuFr"
        Me.txtInsuFr.orgDisableArrowKeys = False
        Me.txtInsuFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtInsuFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtInsuFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtInsuFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtInsuFr.Size = New System.Drawing.Size(99, 19)
        Me.txtInsuFr.TabIndex = 1
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(186, 39)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(21, 13)
        Me.Label78.TabIndex = 14
        Me.Label78.Text = "～"
        '
        'txtTankaFr
        '
        Me.txtTankaFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTankaFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtTankaFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTankaFr.HighlightText = True
        Me.txtTankaFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTankaFr.Location = New System.Drawing.Point(83, 58)
        Me.txtTankaFr.Name = "txtTankaFr"
        Me.txtTankaFr.orgDisableArrowKeys = False
        Me.txtTankaFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtTankaFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtTankaFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtTankaFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtTankaFr.Size = New System.Drawing.Size(99, 19)
        Me.txtTankaFr.TabIndex = 5
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'lblCaseSurKara
        '
        Me.lblCaseSurKara.AutoSize = True
        Me.lblCaseSurKara.Location = New System.Drawing.Point(542, 39)
        Me.lblCaseSurKara.Name = "lblCaseSurKara"
        Me.lblCaseSurKara.Size = New System.Drawing.Size(21, 13)
        Me.lblCaseSurKara.TabIndex = 14
        Me.lblCaseSurKara.Text = "～"
        '
        'txtKinFr
        '
        Me.txtKinFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKinFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtKinFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKinFr.HighlightText = True
        Me.txtKinFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKinFr.Location = New System.Drawing.Point(439, 58)
        Me.txtKinFr.Name = "txtKinFr"
        Me.txtKinFr.orgDisableArrowKeys = False
        Me.txtKinFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtKinFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtKinFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtKinFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtKinFr.Size = New System.Drawing.Size(99, 19)
        Me.txtKinFr.TabIndex = 7
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.DropDown.AllowDrop = False
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(83, 80)
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(150, 19)
        Me.txtBikou.TabIndex = 9
        '
        'lblJurTitle
        '
        Me.lblJurTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJurTitle.Location = New System.Drawing.Point(362, 36)
        Me.lblJurTitle.Name = "lblJurTitle"
        Me.lblJurTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblJurTitle.TabIndex = 1
        Me.lblJurTitle.Text = "重量"
        Me.lblJurTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(6, 36)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(77, 19)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "員数"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label29.Location = New System.Drawing.Point(6, 58)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(77, 19)
        Me.Label29.TabIndex = 1
        Me.Label29.Text = "単価"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(362, 58)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(77, 19)
        Me.Label34.TabIndex = 1
        Me.Label34.Text = "金額"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label82
        '
        Me.Label82.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label82.Location = New System.Drawing.Point(6, 80)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(77, 19)
        Me.Label82.TabIndex = 1
        Me.Label82.Text = "備考"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.pnlTab3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(767, 254)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "抜粋条件(その他)"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'pnlTab3
        '
        Me.pnlTab3.Controls.Add(Me.ProductNoticeLabel5)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeLabel6)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeNameLabel6)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd6)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeNameLabel5)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd5)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeNameLabel4)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd4)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeLabel4)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeLabel2)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeLabel3)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeNameLabel3)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd3)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeNameLabel2)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd2)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeNameLabel1)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd1)
        Me.pnlTab3.Controls.Add(Me.ProductNoticeLabel1)
        Me.pnlTab3.Controls.Add(Me.Label75)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn1)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn2)
        Me.pnlTab3.Controls.Add(Me.ProductKindName5Label)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn3)
        Me.pnlTab3.Controls.Add(Me.ProductKindName4Label)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn4)
        Me.pnlTab3.Controls.Add(Me.ProductKindName3Label)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn5)
        Me.pnlTab3.Controls.Add(Me.ProductKindName2Label)
        Me.pnlTab3.Controls.Add(Me.ProductKindName1Label)
        Me.pnlTab3.Controls.Add(Me.Label41)
        Me.pnlTab3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab3.Location = New System.Drawing.Point(0, 0)
        Me.pnlTab3.Name = "pnlTab3"
        Me.pnlTab3.Size = New System.Drawing.Size(767, 254)
        Me.pnlTab3.TabIndex = 19
        '
        'ProductNoticeLabel5
        '
        Me.ProductNoticeLabel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.ProductNoticeLabel5.Location = New System.Drawing.Point(247, 81)
        Me.ProductNoticeLabel5.Name = "ProductNoticeLabel5"
        Me.ProductNoticeLabel5.Size = New System.Drawing.Size(77, 19)
        Me.ProductNoticeLabel5.TabIndex = 79
        Me.ProductNoticeLabel5.Text = "商品分類"
        Me.ProductNoticeLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProductNoticeLabel6
        '
        Me.ProductNoticeLabel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.ProductNoticeLabel6.Location = New System.Drawing.Point(484, 81)
        Me.ProductNoticeLabel6.Name = "ProductNoticeLabel6"
        Me.ProductNoticeLabel6.Size = New System.Drawing.Size(77, 19)
        Me.ProductNoticeLabel6.TabIndex = 78
        Me.ProductNoticeLabel6.Text = "商品分類"
        Me.ProductNoticeLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProductNoticeNameLabel6
        '
        Me.ProductNoticeNameLabel6.AutoSize = True
        Me.ProductNoticeNameLabel6.Location = New System.Drawing.Point(616, 84)
        Me.ProductNoticeNameLabel6.Name = "ProductNoticeNameLabel6"
        Me.ProductNoticeNameLabel6.Size = New System.Drawing.Size(105, 13)
        Me.ProductNoticeNameLabel6.TabIndex = 77
        Me.ProductNoticeNameLabel6.Text = "商品分類名１２"
        '
        'txtHinBnrCd6
        '
        Me.txtHinBnrCd6.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd6.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd6.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd6.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd6.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd6.Format = "Aa9#"
        Me.txtHinBnrCd6.HighlightText = True
        Me.txtHinBnrCd6.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd6.Location = New System.Drawing.Point(561, 81)
        Me.txtHinBnrCd6.MaxLength = 4
        Me.txtHinBnrCd6.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinBnrCd6.Name = "txtHinBnrCd6"
        Me.txtHinBnrCd6.orgInvalidCdClear = True
        Me.txtHinBnrCd6.orgLabelNm1 = Nothing
        Me.txtHinBnrCd6.orgLabelNm2 = Nothing
        Me.txtHinBnrCd6.orgLabelRm = Me.ProductNoticeNameLabel6
        Me.txtHinBnrCd6.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd6.orgNeedValidCheck = True
        Me.txtHinBnrCd6.orgNeedZaikoYou = False
        Me.txtHinBnrCd6.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd6.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr6
        Me.txtHinBnrCd6.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd6.TabIndex = 10
        Me.txtHinBnrCd6.Text = "1234"
        '
        'ProductNoticeNameLabel5
        '
        Me.ProductNoticeNameLabel5.AutoSize = True
        Me.ProductNoticeNameLabel5.Location = New System.Drawing.Point(378, 84)
        Me.ProductNoticeNameLabel5.Name = "ProductNoticeNameLabel5"
        Me.ProductNoticeNameLabel5.Size = New System.Drawing.Size(105, 13)
        Me.ProductNoticeNameLabel5.TabIndex = 76
        Me.ProductNoticeNameLabel5.Text = "商品分類名１２"
        '
        'txtHinBnrCd5
        '
        Me.txtHinBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd5.Format = "Aa9#"
        Me.txtHinBnrCd5.HighlightText = True
        Me.txtHinBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd5.Location = New System.Drawing.Point(324, 81)
        Me.txtHinBnrCd5.MaxLength = 4
        Me.txtHinBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinBnrCd5.Name = "txtHinBnrCd5"
        Me.txtHinBnrCd5.orgInvalidCdClear = True
        Me.txtHinBnrCd5.orgLabelNm1 = Nothing
        Me.txtHinBnrCd5.orgLabelNm2 = Nothing
        Me.txtHinBnrCd5.orgLabelRm = Me.ProductNoticeNameLabel5
        Me.txtHinBnrCd5.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd5.orgNeedValidCheck = True
        Me.txtHinBnrCd5.orgNeedZaikoYou = False
        Me.txtHinBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd5.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr5
        Me.txtHinBnrCd5.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd5.TabIndex = 9
        Me.txtHinBnrCd5.Text = "1234"
        '
        'ProductNoticeNameLabel4
        '
        Me.ProductNoticeNameLabel4.AutoSize = True
        Me.ProductNoticeNameLabel4.Location = New System.Drawing.Point(147, 84)
        Me.ProductNoticeNameLabel4.Name = "ProductNoticeNameLabel4"
        Me.ProductNoticeNameLabel4.Size = New System.Drawing.Size(105, 13)
        Me.ProductNoticeNameLabel4.TabIndex = 72
        Me.ProductNoticeNameLabel4.Text = "商品分類名１２"
        '
        'txtHinBnrCd4
        '
        Me.txtHinBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd4.Format = "Aa9#"
        Me.txtHinBnrCd4.HighlightText = True
        Me.txtHinBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd4.Location = New System.Drawing.Point(92, 81)
        Me.txtHinBnrCd4.MaxLength = 4
        Me.txtHinBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinBnrCd4.Name = "txtHinBnrCd4"
        Me.txtHinBnrCd4.orgInvalidCdClear = True
        Me.txtHinBnrCd4.orgLabelNm1 = Nothing
        Me.txtHinBnrCd4.orgLabelNm2 = Nothing
        Me.txtHinBnrCd4.orgLabelRm = Me.ProductNoticeNameLabel4
        Me.txtHinBnrCd4.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd4.orgNeedValidCheck = True
        Me.txtHinBnrCd4.orgNeedZaikoYou = False
        Me.txtHinBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd4.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr4
        Me.txtHinBnrCd4.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd4.TabIndex = 8
        Me.txtHinBnrCd4.Text = "1234"
        '
        'ProductNoticeLabel4
        '
        Me.ProductNoticeLabel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.ProductNoticeLabel4.Location = New System.Drawing.Point(15, 81)
        Me.ProductNoticeLabel4.Name = "ProductNoticeLabel4"
        Me.ProductNoticeLabel4.Size = New System.Drawing.Size(77, 19)
        Me.ProductNoticeLabel4.TabIndex = 71
        Me.ProductNoticeLabel4.Text = "商品分類"
        Me.ProductNoticeLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProductNoticeLabel2
        '
        Me.ProductNoticeLabel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.ProductNoticeLabel2.Location = New System.Drawing.Point(248, 56)
        Me.ProductNoticeLabel2.Name = "ProductNoticeLabel2"
        Me.ProductNoticeLabel2.Size = New System.Drawing.Size(77, 19)
        Me.ProductNoticeLabel2.TabIndex = 70
        Me.ProductNoticeLabel2.Text = "商品分類"
        Me.ProductNoticeLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProductNoticeLabel3
        '
        Me.ProductNoticeLabel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.ProductNoticeLabel3.Location = New System.Drawing.Point(485, 56)
        Me.ProductNoticeLabel3.Name = "ProductNoticeLabel3"
        Me.ProductNoticeLabel3.Size = New System.Drawing.Size(77, 19)
        Me.ProductNoticeLabel3.TabIndex = 69
        Me.ProductNoticeLabel3.Text = "商品分類"
        Me.ProductNoticeLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProductNoticeNameLabel3
        '
        Me.ProductNoticeNameLabel3.AutoSize = True
        Me.ProductNoticeNameLabel3.Location = New System.Drawing.Point(617, 59)
        Me.ProductNoticeNameLabel3.Name = "ProductNoticeNameLabel3"
        Me.ProductNoticeNameLabel3.Size = New System.Drawing.Size(105, 13)
        Me.ProductNoticeNameLabel3.TabIndex = 68
        Me.ProductNoticeNameLabel3.Text = "商品分類名１２"
        '
        'txtHinBnrCd3
        '
        Me.txtHinBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd3.Format = "Aa9#"
        Me.txtHinBnrCd3.HighlightText = True
        Me.txtHinBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(562, 56)
        Me.txtHinBnrCd3.MaxLength = 4
        Me.txtHinBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinBnrCd3.Name = "txtHinBnrCd3"
        Me.txtHinBnrCd3.orgInvalidCdClear = True
        Me.txtHinBnrCd3.orgLabelNm1 = Nothing
        Me.txtHinBnrCd3.orgLabelNm2 = Nothing
        Me.txtHinBnrCd3.orgLabelRm = Me.ProductNoticeNameLabel3
        Me.txtHinBnrCd3.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd3.orgNeedValidCheck = True
        Me.txtHinBnrCd3.orgNeedZaikoYou = False
        Me.txtHinBnrCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd3.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtHinBnrCd3.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd3.TabIndex = 7
        Me.txtHinBnrCd3.Text = "1234"
        '
        'ProductNoticeNameLabel2
        '
        Me.ProductNoticeNameLabel2.AutoSize = True
        Me.ProductNoticeNameLabel2.Location = New System.Drawing.Point(379, 59)
        Me.ProductNoticeNameLabel2.Name = "ProductNoticeNameLabel2"
        Me.ProductNoticeNameLabel2.Size = New System.Drawing.Size(105, 13)
        Me.ProductNoticeNameLabel2.TabIndex = 67
        Me.ProductNoticeNameLabel2.Text = "商品分類名１２"
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd2.Format = "Aa9#"
        Me.txtHinBnrCd2.HighlightText = True
        Me.txtHinBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(325, 56)
        Me.txtHinBnrCd2.MaxLength = 4
        Me.txtHinBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinBnrCd2.Name = "txtHinBnrCd2"
        Me.txtHinBnrCd2.orgInvalidCdClear = True
        Me.txtHinBnrCd2.orgLabelNm1 = Nothing
        Me.txtHinBnrCd2.orgLabelNm2 = Nothing
        Me.txtHinBnrCd2.orgLabelRm = Me.ProductNoticeNameLabel2
        Me.txtHinBnrCd2.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd2.orgNeedValidCheck = True
        Me.txtHinBnrCd2.orgNeedZaikoYou = False
        Me.txtHinBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd2.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtHinBnrCd2.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd2.TabIndex = 6
        Me.txtHinBnrCd2.Text = "1234"
        '
        'ProductNoticeNameLabel1
        '
        Me.ProductNoticeNameLabel1.AutoSize = True
        Me.ProductNoticeNameLabel1.Location = New System.Drawing.Point(148, 59)
        Me.ProductNoticeNameLabel1.Name = "ProductNoticeNameLabel1"
        Me.ProductNoticeNameLabel1.Size = New System.Drawing.Size(105, 13)
        Me.ProductNoticeNameLabel1.TabIndex = 63
        Me.ProductNoticeNameLabel1.Text = "商品分類名１２"
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd1.Format = "Aa9#"
        Me.txtHinBnrCd1.HighlightText = True
        Me.txtHinBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(93, 56)
        Me.txtHinBnrCd1.MaxLength = 4
        Me.txtHinBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinBnrCd1.Name = "txtHinBnrCd1"
        Me.txtHinBnrCd1.orgInvalidCdClear = True
        Me.txtHinBnrCd1.orgLabelNm1 = Nothing
        Me.txtHinBnrCd1.orgLabelNm2 = Nothing
        Me.txtHinBnrCd1.orgLabelRm = Me.ProductNoticeNameLabel1
        Me.txtHinBnrCd1.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd1.orgNeedValidCheck = True
        Me.txtHinBnrCd1.orgNeedZaikoYou = False
        Me.txtHinBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd1.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd1.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd1.TabIndex = 5
        Me.txtHinBnrCd1.Text = "1234"
        '
        'ProductNoticeLabel1
        '
        Me.ProductNoticeLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.ProductNoticeLabel1.Location = New System.Drawing.Point(16, 56)
        Me.ProductNoticeLabel1.Name = "ProductNoticeLabel1"
        Me.ProductNoticeLabel1.Size = New System.Drawing.Size(77, 19)
        Me.ProductNoticeLabel1.TabIndex = 62
        Me.ProductNoticeLabel1.Text = "商品分類"
        Me.ProductNoticeLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(13, 18)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(105, 13)
        Me.Label75.TabIndex = 18
        Me.Label75.Text = "商品マスタ条件"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn1.BackColor = System.Drawing.Color.White
        Me.txtHinKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn1.DropDown.AllowDrop = False
        Me.txtHinKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtHinKbn1.Format = "H"
        Me.txtHinKbn1.HighlightText = True
        Me.txtHinKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn1.Location = New System.Drawing.Point(178, 31)
        Me.txtHinKbn1.MaxLength = 1
        Me.txtHinKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn1.TabIndex = 0
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn2.DropDown.AllowDrop = False
        Me.txtHinKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn2.Format = "H"
        Me.txtHinKbn2.HighlightText = True
        Me.txtHinKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn2.Location = New System.Drawing.Point(288, 31)
        Me.txtHinKbn2.MaxLength = 1
        Me.txtHinKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn2.TabIndex = 1
        '
        'ProductKindName5Label
        '
        Me.ProductKindName5Label.AutoSize = True
        Me.ProductKindName5Label.Location = New System.Drawing.Point(560, 34)
        Me.ProductKindName5Label.Name = "ProductKindName5Label"
        Me.ProductKindName5Label.Size = New System.Drawing.Size(77, 13)
        Me.ProductKindName5Label.TabIndex = 9
        Me.ProductKindName5Label.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn3.DropDown.AllowDrop = False
        Me.txtHinKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn3.Format = "H"
        Me.txtHinKbn3.HighlightText = True
        Me.txtHinKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn3.Location = New System.Drawing.Point(402, 31)
        Me.txtHinKbn3.MaxLength = 1
        Me.txtHinKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn3.TabIndex = 2
        '
        'ProductKindName4Label
        '
        Me.ProductKindName4Label.AutoSize = True
        Me.ProductKindName4Label.Location = New System.Drawing.Point(438, 34)
        Me.ProductKindName4Label.Name = "ProductKindName4Label"
        Me.ProductKindName4Label.Size = New System.Drawing.Size(77, 13)
        Me.ProductKindName4Label.TabIndex = 9
        Me.ProductKindName4Label.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn4.DropDown.AllowDrop = False
        Me.txtHinKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn4.Format = "H"
        Me.txtHinKbn4.HighlightText = True
        Me.txtHinKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn4.Location = New System.Drawing.Point(521, 31)
        Me.txtHinKbn4.MaxLength = 1
        Me.txtHinKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn4.TabIndex = 3
        '
        'ProductKindName3Label
        '
        Me.ProductKindName3Label.AutoSize = True
        Me.ProductKindName3Label.Location = New System.Drawing.Point(323, 34)
        Me.ProductKindName3Label.Name = "ProductKindName3Label"
        Me.ProductKindName3Label.Size = New System.Drawing.Size(77, 13)
        Me.ProductKindName3Label.TabIndex = 9
        Me.ProductKindName3Label.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn5.DropDown.AllowDrop = False
        Me.txtHinKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn5.Format = "H"
        Me.txtHinKbn5.HighlightText = True
        Me.txtHinKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn5.Location = New System.Drawing.Point(643, 31)
        Me.txtHinKbn5.MaxLength = 1
        Me.txtHinKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn5.TabIndex = 4
        '
        'ProductKindName2Label
        '
        Me.ProductKindName2Label.AutoSize = True
        Me.ProductKindName2Label.Location = New System.Drawing.Point(208, 34)
        Me.ProductKindName2Label.Name = "ProductKindName2Label"
        Me.ProductKindName2Label.Size = New System.Drawing.Size(77, 13)
        Me.ProductKindName2Label.TabIndex = 9
        Me.ProductKindName2Label.Text = "ＫＫＫＫＱ"
        '
        'ProductKindName1Label
        '
        Me.ProductKindName1Label.AutoSize = True
        Me.ProductKindName1Label.Location = New System.Drawing.Point(100, 34)
        Me.ProductKindName1Label.Name = "ProductKindName1Label"
        Me.ProductKindName1Label.Size = New System.Drawing.Size(77, 13)
        Me.ProductKindName1Label.TabIndex = 0
        Me.ProductKindName1Label.Text = "ＫＫＫＫＱ"
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label41.Location = New System.Drawing.Point(17, 31)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(77, 19)
        Me.Label41.TabIndex = 2
        Me.Label41.Text = "商品区分"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.pnl6)
        Me.TabPage6.Location = New System.Drawing.Point(4, 23)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(767, 254)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "帳票設定"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'pnl6
        '
        Me.pnl6.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnl6.Controls.Add(Me.Label22)
        Me.pnl6.Controls.Add(Me.Label20)
        Me.pnl6.Controls.Add(Me.txtDataStartLine)
        Me.pnl6.Controls.Add(Me.txtPageRowCount)
        Me.pnl6.Controls.Add(Me.Label19)
        Me.pnl6.Controls.Add(Me.Label1)
        Me.pnl6.Controls.Add(Me.Label5)
        Me.pnl6.Controls.Add(Me.txtDesignSheetNm)
        Me.pnl6.Controls.Add(Me.chkKaiPage)
        Me.pnl6.Controls.Add(Me.btnShowDesignXls)
        Me.pnl6.Controls.Add(Me.Label62)
        Me.pnl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl6.Location = New System.Drawing.Point(0, 0)
        Me.pnl6.Name = "pnl6"
        Me.pnl6.Size = New System.Drawing.Size(767, 254)
        Me.pnl6.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(15, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 19)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "改ページ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDesignSheetNm
        '
        Me.txtDesignSheetNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDesignSheetNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDesignSheetNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDesignSheetNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDesignSheetNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDesignSheetNm.HighlightText = True
        Me.txtDesignSheetNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtDesignSheetNm.Location = New System.Drawing.Point(150, 33)
        Me.txtDesignSheetNm.MaxLength = 30
        Me.txtDesignSheetNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtDesignSheetNm.Name = "txtDesignSheetNm"
        Me.txtDesignSheetNm.Size = New System.Drawing.Size(224, 19)
        Me.txtDesignSheetNm.TabIndex = 1
        Me.txtDesignSheetNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'btnShowDesignXls
        '
        Me.btnShowDesignXls.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnShowDesignXls.ForeColor = System.Drawing.Color.White
        Me.btnShowDesignXls.Location = New System.Drawing.Point(380, 30)
        Me.btnShowDesignXls.Name = "btnShowDesignXls"
        Me.btnShowDesignXls.Size = New System.Drawing.Size(205, 25)
        Me.btnShowDesignXls.TabIndex = 2
        Me.btnShowDesignXls.Text = "デザインファイルを表示(&H)"
        Me.btnShowDesignXls.UseVisualStyleBackColor = False
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label62.Location = New System.Drawing.Point(14, 33)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(135, 19)
        Me.Label62.TabIndex = 28
        Me.Label62.Text = "デザインシート名"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(631, 342)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(ESC)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(531, 342)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(16, 345)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(77, 19)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "プリンタ"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter
        '
        Me.cboPrinter.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboPrinter.BackColor = System.Drawing.Color.White
        Me.cboPrinter.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter.DropDown.AllowResize = False
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboPrinter.ForeColor = System.Drawing.Color.Black
        Me.cboPrinter.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter.ListHeaderPane.Visible = False
        Me.cboPrinter.Location = New System.Drawing.Point(94, 345)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter.Size = New System.Drawing.Size(400, 19)
        Me.cboPrinter.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemToLeft, Me.menuItemToRight, Me.menuItemChange})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(147, 70)
        '
        'menuItemToLeft
        '
        Me.menuItemToLeft.Name = "menuItemToLeft"
        Me.menuItemToLeft.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToLeft.Text = "列を左に移動"
        '
        'menuItemToRight
        '
        Me.menuItemToRight.Name = "menuItemToRight"
        Me.menuItemToRight.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToRight.Text = "列を右移動"
        '
        'menuItemChange
        '
        Me.menuItemChange.Name = "menuItemChange"
        Me.menuItemChange.Size = New System.Drawing.Size(146, 22)
        Me.menuItemChange.Text = "出力項目変更"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(220, 97)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 13)
        Me.Label22.TabIndex = 35
        Me.Label22.Text = "行目から"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(220, 75)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(21, 13)
        Me.Label20.TabIndex = 36
        Me.Label20.Text = "行"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDataStartLine
        '
        Me.txtDataStartLine.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDataStartLine.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDataStartLine.DropDown.AllowDrop = False
        Me.txtDataStartLine.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDataStartLine.HighlightText = True
        Me.txtDataStartLine.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDataStartLine.Location = New System.Drawing.Point(151, 94)
        Me.txtDataStartLine.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtDataStartLine.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDataStartLine.Name = "txtDataStartLine"
        Me.txtDataStartLine.orgDisableArrowKeys = False
        Me.txtDataStartLine.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtDataStartLine.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtDataStartLine.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtDataStartLine.Size = New System.Drawing.Size(63, 19)
        Me.txtDataStartLine.Spin.AllowSpin = False
        Me.txtDataStartLine.Spin.SpinOnKeys = False
        Me.txtDataStartLine.Spin.SpinOnWheel = False
        Me.txtDataStartLine.Spin.Wrap = False
        Me.txtDataStartLine.TabIndex = 4
        Me.txtDataStartLine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtPageRowCount
        '
        Me.txtPageRowCount.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtPageRowCount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtPageRowCount.DropDown.AllowDrop = False
        Me.txtPageRowCount.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtPageRowCount.HighlightText = True
        Me.txtPageRowCount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPageRowCount.Location = New System.Drawing.Point(151, 72)
        Me.txtPageRowCount.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtPageRowCount.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtPageRowCount.Name = "txtPageRowCount"
        Me.txtPageRowCount.orgDisableArrowKeys = False
        Me.txtPageRowCount.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.[Default]
        Me.txtPageRowCount.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtPageRowCount.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtPageRowCount.Size = New System.Drawing.Size(63, 19)
        Me.txtPageRowCount.Spin.AllowSpin = False
        Me.txtPageRowCount.Spin.SpinOnKeys = False
        Me.txtPageRowCount.Spin.SpinOnWheel = False
        Me.txtPageRowCount.Spin.Wrap = False
        Me.txtPageRowCount.TabIndex = 3
        Me.txtPageRowCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(15, 94)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(135, 19)
        Me.Label19.TabIndex = 33
        Me.Label19.Text = "データ開始行"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(15, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 19)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "１ﾍﾟｰｼﾞ行数"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CutDetailPrintForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(780, 376)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.MainTabs)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ63_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "切断明細表　詳細設定"
        Me.Panel1.ResumeLayout(False)
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabs.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlKoumokuGoukei.ResumeLayout(False)
        CType(Me.spdOutputItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdOutputItem_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdOutputItem_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.pnlTab1.ResumeLayout(False)
        Me.pnlTab1.PerformLayout()
        CType(Me.txtKikaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSyuSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrderNoFromBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrderNoToBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BusinessCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.pnlTab2.ResumeLayout(False)
        Me.pnlTab2.PerformLayout()
        CType(Me.txtKinTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDenkuRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTankaTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInsuTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInsuFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTankaFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKinFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.pnlTab3.ResumeLayout(False)
        Me.pnlTab3.PerformLayout()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.pnl6.ResumeLayout(False)
        Me.pnl6.PerformLayout()
        CType(Me.txtDesignSheetNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.txtDataStartLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageRowCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
