Partial Class FRM_LS03_002
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListItem13 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem
        Dim SubItem13 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem
        Dim ListItem14 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem
        Dim SubItem14 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnHozonSakujo = New System.Windows.Forms.Button
        Me.btnHozonUwagaki = New System.Windows.Forms.Button
        Me.btnHozonNamae = New System.Windows.Forms.Button
        Me.cboJoken = New Ctl_GcColorCombo(Me.components)
        Me.tab1 = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cboZeiSyutuHou = New Ctl_GcColorCombo(Me.components)
        Me.chkKesiZan = New Ctl_ColorCheck
        Me.chkKesiAll = New Ctl_ColorCheck
        Me.Label26 = New System.Windows.Forms.Label
        Me.chkZeiKomi = New Ctl_ColorCheck
        Me.lblSyukeiType = New System.Windows.Forms.Label
        Me.lblLineCount = New System.Windows.Forms.Label
        Me.cboKey3 = New Ctl_GcColorCombo(Me.components)
        Me.Label50 = New System.Windows.Forms.Label
        Me.cboKey2 = New Ctl_GcColorCombo(Me.components)
        Me.Label46 = New System.Windows.Forms.Label
        Me.cboKey1 = New Ctl_GcColorCombo(Me.components)
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.chkSouGokeiOn = New Ctl_ColorCheck()
        Me.chkGokeiOn3 = New Ctl_ColorCheck()
        Me.chkGokeiOn2 = New Ctl_ColorCheck()
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.chkGokeiOn1 = New Ctl_ColorCheck()
        Me.Label20 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlKoumokuGoukei = New System.Windows.Forms.Panel
        Me.lblKoumokuGoukei = New System.Windows.Forms.Label
        Me.btnDelColumn = New System.Windows.Forms.Button
        Me.Label49 = New System.Windows.Forms.Label
        Me.spdOutputItem = New FarPoint.Win.Spread.FpSpread
        Me.spdOutputItem_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.spdOutputItem_Sheet2 = New FarPoint.Win.Spread.SheetView
        Me.btnMoveLeft = New System.Windows.Forms.Button
        Me.btnAddColumn = New System.Windows.Forms.Button
        Me.btnMoveRight = New System.Windows.Forms.Button
        Me.btnSelectOutput = New System.Windows.Forms.Button
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.pnlTab1 = New System.Windows.Forms.Panel
        Me.pnlKakouKbn = New System.Windows.Forms.Panel
        Me.radKakouKbnAll = New Ctl_ColorRadio
        Me.radKakouKbnTsuu = New Ctl_ColorRadio
        Me.radKakouKbnKakou = New Ctl_ColorRadio
        Me.Label17 = New System.Windows.Forms.Label
        Me.pnlTorihiki = New System.Windows.Forms.Panel
        Me.chkTorihiki_Gen = New Ctl_ColorCheck
        Me.chkTorihiki_Miha = New Ctl_ColorCheck
        Me.chkTorihiki_Kake = New Ctl_ColorCheck
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtSimeYmd = New Ctl_GcColorDate(Me.components)
        Me.chkKeijoOff = New Ctl_ColorCheck
        Me.chkKeijoOn = New Ctl_ColorCheck
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtDenNoFr = New Ctl_GcColorText(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtDenNoTo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton13 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblJyuNoTitle = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblJyuNoKara = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.lblInpmanRm = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtInpman = New Ctl_GcCdBox(Me.components)
        Me.lblChokusoTitle = New System.Windows.Forms.Label
        Me.lblTekiyouHukumu = New System.Windows.Forms.Label
        Me.txtTekiyou = New Ctl_GcColorText(Me.components)
        Me.lblKenmeiTitle = New System.Windows.Forms.Label
        Me.lblMemoHukumu = New System.Windows.Forms.Label
        Me.lblMemoTitle = New System.Windows.Forms.Label
        Me.lblKenmeiHukumu = New System.Windows.Forms.Label
        Me.lblGotantouHukumu = New System.Windows.Forms.Label
        Me.lblGotantouTitle = New System.Windows.Forms.Label
        Me.txtMemo = New Ctl_GcColorText(Me.components)
        Me.lblTikuTitle = New System.Windows.Forms.Label
        Me.txtKenmei = New Ctl_GcColorText(Me.components)
        Me.lblTekiyouTitle = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtGotantou = New Ctl_GcColorText(Me.components)
        Me.Label70 = New System.Windows.Forms.Label
        Me.txtJyuNoFr = New Ctl_GcColorText(Me.components)
        Me.DropDownButton12 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtJyuNoTo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton14 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblTanRm = New System.Windows.Forms.Label
        Me.cboJigyou = New Ctl_GcColorCombo(Me.components)
        Me.txtTikuNm = New System.Windows.Forms.Label
        Me.txtSirskCd = New Ctl_GcCdBox(Me.components)
        Me.lblSirskRm = New System.Windows.Forms.Label
        Me.lblBukaRm = New System.Windows.Forms.Label
        Me.txtChokusoCd = New Ctl_GcCdBox(Me.components)
        Me.lblChokusoRm = New System.Windows.Forms.Label
        Me.txtBukaCd = New Ctl_GcCdBox(Me.components)
        Me.txtTikuCd = New Ctl_GcCdBox(Me.components)
        Me.txtTanCd = New Ctl_GcCdBox(Me.components)
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlTab2 = New System.Windows.Forms.Panel
        Me.pnlChokuso = New System.Windows.Forms.Panel
        Me.radChokusoAll = New Ctl_ColorRadio
        Me.radChokusoNasi = New Ctl_ColorRadio
        Me.radChokusoAri = New Ctl_ColorRadio
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSunpou2 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton32 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtSunpou1 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMillNo = New Ctl_GcColorText(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkTekiyou = New Ctl_ColorCheck
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblHtuNoKara = New System.Windows.Forms.Label
        Me.lblHtuNoTitle = New System.Windows.Forms.Label
        Me.txtHtuNoFr = New Ctl_GcColorText(Me.components)
        Me.DropDownButton15 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHtuNoTo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton16 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtKinTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton
        Me.cboDenkuRm = New Ctl_GcColorCombo(Me.components)
        Me.txtTankaTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHinCdFr = New Ctl_GcCdBox(Me.components)
        Me.lblHinRmFr = New System.Windows.Forms.Label
        Me.txtInsuTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtJurTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSoukoCd = New Ctl_GcCdBox(Me.components)
        Me.lblSoukoNm = New System.Windows.Forms.Label
        Me.pnlMark = New System.Windows.Forms.Panel
        Me.radMarkAll = New Ctl_ColorRadio
        Me.radMarkNasi = New Ctl_ColorRadio
        Me.radMarkAri = New Ctl_ColorRadio
        Me.Label55 = New System.Windows.Forms.Label
        Me.txtKikaku = New Ctl_GcColorText(Me.components)
        Me.Label57 = New System.Windows.Forms.Label
        Me.txtJurFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label33 = New System.Windows.Forms.Label
        Me.cboHinSyuRm = New Ctl_GcColorCombo(Me.components)
        Me.Label79 = New System.Windows.Forms.Label
        Me.txtInsuFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label78 = New System.Windows.Forms.Label
        Me.txtTankaFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblCaseSurKara = New System.Windows.Forms.Label
        Me.txtKinFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtBikou = New Ctl_GcColorText(Me.components)
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.lblCaseSurTitle = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.lblSoukoTitle = New System.Windows.Forms.Label
        Me.lblHinNm2Title = New System.Windows.Forms.Label
        Me.txtHinmei = New Ctl_GcColorText(Me.components)
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.pnlTab3 = New System.Windows.Forms.Panel
        Me.lblKeijouRm = New System.Windows.Forms.Label
        Me.txtKeijouCd = New Ctl_GcCdBox(Me.components)
        Me.txtKousyuCd = New Ctl_GcCdBox(Me.components)
        Me.lblKousyuRm = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.lblHinBnr5 = New System.Windows.Forms.Label
        Me.lblHinBnr6 = New System.Windows.Forms.Label
        Me.lblHinBnrNm6 = New System.Windows.Forms.Label
        Me.txtHinBnrCd6 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm5 = New System.Windows.Forms.Label
        Me.txtHinBnrCd5 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm4 = New System.Windows.Forms.Label
        Me.txtHinBnrCd4 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnr4 = New System.Windows.Forms.Label
        Me.lblHinBnr2 = New System.Windows.Forms.Label
        Me.lblHinBnr3 = New System.Windows.Forms.Label
        Me.lblHinBnrNm3 = New System.Windows.Forms.Label
        Me.txtHinBnrCd3 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm2 = New System.Windows.Forms.Label
        Me.txtHinBnrCd2 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm1 = New System.Windows.Forms.Label
        Me.txtHinBnrCd1 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnr1 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.lblSirTanRm = New System.Windows.Forms.Label
        Me.txtSirskKbn1 = New Ctl_GcColorText(Me.components)
        Me.lblSIrBukaRm = New System.Windows.Forms.Label
        Me.txtSirSime = New Ctl_GcColorText(Me.components)
        Me.Label63 = New System.Windows.Forms.Label
        Me.txtHinKbn1 = New Ctl_GcColorText(Me.components)
        Me.txtSirskKbn2 = New Ctl_GcColorText(Me.components)
        Me.txtHinKbn2 = New Ctl_GcColorText(Me.components)
        Me.lblTokBnrNm = New System.Windows.Forms.Label
        Me.txtSirskKbn3 = New Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm5 = New System.Windows.Forms.Label
        Me.txtHinKbn3 = New Ctl_GcColorText(Me.components)
        Me.lblSirskKbnNm5 = New System.Windows.Forms.Label
        Me.txtSirskKbn4 = New Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm4 = New System.Windows.Forms.Label
        Me.txtHinKbn4 = New Ctl_GcColorText(Me.components)
        Me.lblSirskKbnNm4 = New System.Windows.Forms.Label
        Me.txtSirskKbn5 = New Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm3 = New System.Windows.Forms.Label
        Me.txtHinKbn5 = New Ctl_GcColorText(Me.components)
        Me.lblSirskKbnNm3 = New System.Windows.Forms.Label
        Me.txtSirBnrCd = New Ctl_GcCdBox(Me.components)
        Me.lblHinKbnNm2 = New System.Windows.Forms.Label
        Me.lblSirskKbnNm2 = New System.Windows.Forms.Label
        Me.cboSirJigyou = New Ctl_GcColorCombo(Me.components)
        Me.lblHinKbnNm1 = New System.Windows.Forms.Label
        Me.txtSirBukaCd = New Ctl_GcCdBox(Me.components)
        Me.lblSirskKbnNm1 = New System.Windows.Forms.Label
        Me.txtSirTanCd = New Ctl_GcCdBox(Me.components)
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.pnl6 = New System.Windows.Forms.Panel
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtDesignSheetNm = New Ctl_GcColorText(Me.components)
        Me.chkKaiPage = New Ctl_ColorCheck
        Me.btnShowDesignXls = New System.Windows.Forms.Button
        Me.Label62 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.cboPrinter = New Ctl_GcColorCombo(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuItemToLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.menuItemToRight = New System.Windows.Forms.ToolStripMenuItem
        Me.menuItemChange = New System.Windows.Forms.ToolStripMenuItem
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtDataStartLine = New Ctl_GcColorNum(Me.components)
        Me.txtPageRowCount = New Ctl_GcColorNum(Me.components)
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.cboZeiSyutuHou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlKoumokuGoukei.SuspendLayout()
        CType(Me.spdOutputItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdOutputItem_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdOutputItem_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.pnlTab1.SuspendLayout()
        Me.pnlKakouKbn.SuspendLayout()
        Me.pnlTorihiki.SuspendLayout()
        CType(Me.txtSimeYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChokusoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTikuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.pnlTab2.SuspendLayout()
        Me.pnlChokuso.SuspendLayout()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMillNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHtuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHtuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKinTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDenkuRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTankaTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInsuTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMark.SuspendLayout()
        CType(Me.txtKikaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHinSyuRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInsuFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTankaFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKinFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinmei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.pnlTab3.SuspendLayout()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirSime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirBnrCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSirJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.cboJoken.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJoken.ForeColor = System.Drawing.Color.Black
        Me.cboJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJoken.ListHeaderPane.Visible = False
        Me.cboJoken.Location = New System.Drawing.Point(94, 13)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJoken.Size = New System.Drawing.Size(238, 19)
        Me.cboJoken.TabIndex = 0
        '
        'tab1
        '
        Me.tab1.Controls.Add(Me.TabPage4)
        Me.tab1.Controls.Add(Me.TabPage5)
        Me.tab1.Controls.Add(Me.TabPage1)
        Me.tab1.Controls.Add(Me.TabPage2)
        Me.tab1.Controls.Add(Me.TabPage3)
        Me.tab1.Controls.Add(Me.TabPage6)
        Me.tab1.Location = New System.Drawing.Point(0, 51)
        Me.tab1.Name = "tab1"
        Me.tab1.SelectedIndex = 0
        Me.tab1.Size = New System.Drawing.Size(775, 281)
        Me.tab1.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(767, 254)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "全般"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel3.Controls.Add(Me.cboZeiSyutuHou)
        Me.Panel3.Controls.Add(Me.chkKesiZan)
        Me.Panel3.Controls.Add(Me.chkKesiAll)
        Me.Panel3.Controls.Add(Me.Label26)
        Me.Panel3.Controls.Add(Me.chkZeiKomi)
        Me.Panel3.Controls.Add(Me.lblSyukeiType)
        Me.Panel3.Controls.Add(Me.lblLineCount)
        Me.Panel3.Controls.Add(Me.cboKey3)
        Me.Panel3.Controls.Add(Me.Label50)
        Me.Panel3.Controls.Add(Me.cboKey2)
        Me.Panel3.Controls.Add(Me.Label46)
        Me.Panel3.Controls.Add(Me.cboKey1)
        Me.Panel3.Controls.Add(Me.Label51)
        Me.Panel3.Controls.Add(Me.Label58)
        Me.Panel3.Controls.Add(Me.chkSouGokeiOn)
        Me.Panel3.Controls.Add(Me.chkGokeiOn3)
        Me.Panel3.Controls.Add(Me.chkGokeiOn2)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.chkGokeiOn1)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(767, 254)
        Me.Panel3.TabIndex = 4
        '
        'cboZeiSyutuHou
        '
        Me.cboZeiSyutuHou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboZeiSyutuHou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboZeiSyutuHou.DropDown.AllowResize = False
        Me.cboZeiSyutuHou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZeiSyutuHou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboZeiSyutuHou.ImeMode = System.Windows.Forms.ImeMode.Off
        SubItem13.Value = "一括税出力"
        ListItem13.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem13})
        SubItem14.Value = "調整税出力"
        ListItem14.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem14})
        Me.cboZeiSyutuHou.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem13, ListItem14})
        Me.cboZeiSyutuHou.ListHeaderPane.Visible = False
        Me.cboZeiSyutuHou.Location = New System.Drawing.Point(174, 136)
        Me.cboZeiSyutuHou.Name = "cboZeiSyutuHou"
        Me.cboZeiSyutuHou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboZeiSyutuHou.Size = New System.Drawing.Size(120, 19)
        Me.cboZeiSyutuHou.TabIndex = 9
        '
        'chkKesiZan
        '
        Me.chkKesiZan.AutoSize = True
        Me.chkKesiZan.Location = New System.Drawing.Point(200, 117)
        Me.chkKesiZan.Name = "chkKesiZan"
        Me.chkKesiZan.Size = New System.Drawing.Size(68, 17)
        Me.chkKesiZan.TabIndex = 7
        Me.chkKesiZan.Text = "未消込"
        Me.chkKesiZan.UseVisualStyleBackColor = True
        '
        'chkKesiAll
        '
        Me.chkKesiAll.AutoSize = True
        Me.chkKesiAll.Checked = True
        Me.chkKesiAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKesiAll.Location = New System.Drawing.Point(98, 117)
        Me.chkKesiAll.Name = "chkKesiAll"
        Me.chkKesiAll.Size = New System.Drawing.Size(96, 17)
        Me.chkKesiAll.TabIndex = 6
        Me.chkKesiAll.Text = "全額消込済"
        Me.chkKesiAll.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(15, 115)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(77, 19)
        Me.Label26.TabIndex = 34
        Me.Label26.Text = "消込"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkZeiKomi
        '
        Me.chkZeiKomi.AutoSize = True
        Me.chkZeiKomi.Checked = True
        Me.chkZeiKomi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZeiKomi.Location = New System.Drawing.Point(98, 138)
        Me.chkZeiKomi.Name = "chkZeiKomi"
        Me.chkZeiKomi.Size = New System.Drawing.Size(68, 17)
        Me.chkZeiKomi.TabIndex = 8
        Me.chkZeiKomi.Text = "税込み"
        Me.chkZeiKomi.UseVisualStyleBackColor = True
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
        'cboKey3
        '
        Me.cboKey3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey3.DropDown.AllowResize = False
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey3.ListHeaderPane.Visible = False
        Me.cboKey3.Location = New System.Drawing.Point(92, 64)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey3.Size = New System.Drawing.Size(120, 19)
        Me.cboKey3.TabIndex = 4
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
        'cboKey2
        '
        Me.cboKey2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey2.DropDown.AllowResize = False
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey2.ListHeaderPane.Visible = False
        Me.cboKey2.Location = New System.Drawing.Point(92, 43)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey2.Size = New System.Drawing.Size(120, 19)
        Me.cboKey2.TabIndex = 2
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
        'cboKey1
        '
        Me.cboKey1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey1.DropDown.AllowResize = False
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey1.ListHeaderPane.Visible = False
        Me.cboKey1.Location = New System.Drawing.Point(92, 22)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey1.Size = New System.Drawing.Size(120, 19)
        Me.cboKey1.TabIndex = 0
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
        'chkSouGokeiOn
        '
        Me.chkSouGokeiOn.AutoSize = True
        Me.chkSouGokeiOn.Location = New System.Drawing.Point(98, 159)
        Me.chkSouGokeiOn.Name = "chkSouGokeiOn"
        Me.chkSouGokeiOn.Size = New System.Drawing.Size(82, 17)
        Me.chkSouGokeiOn.TabIndex = 10
        Me.chkSouGokeiOn.Text = "表示する"
        Me.chkSouGokeiOn.UseVisualStyleBackColor = True
        '
        'chkGokeiOn3
        '
        Me.chkGokeiOn3.AutoSize = True
        Me.chkGokeiOn3.Location = New System.Drawing.Point(219, 66)
        Me.chkGokeiOn3.Name = "chkGokeiOn3"
        Me.chkGokeiOn3.Size = New System.Drawing.Size(82, 17)
        Me.chkGokeiOn3.TabIndex = 5
        Me.chkGokeiOn3.Text = "合計表示"
        Me.chkGokeiOn3.UseVisualStyleBackColor = True
        '
        'chkGokeiOn2
        '
        Me.chkGokeiOn2.AutoSize = True
        Me.chkGokeiOn2.Location = New System.Drawing.Point(219, 45)
        Me.chkGokeiOn2.Name = "chkGokeiOn2"
        Me.chkGokeiOn2.Size = New System.Drawing.Size(82, 17)
        Me.chkGokeiOn2.TabIndex = 3
        Me.chkGokeiOn2.Text = "合計表示"
        Me.chkGokeiOn2.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(15, 94)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 19)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "集計タイプ"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(15, 136)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 19)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "税出力"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkGokeiOn1
        '
        Me.chkGokeiOn1.AutoSize = True
        Me.chkGokeiOn1.Location = New System.Drawing.Point(219, 24)
        Me.chkGokeiOn1.Name = "chkGokeiOn1"
        Me.chkGokeiOn1.Size = New System.Drawing.Size(82, 17)
        Me.chkGokeiOn1.TabIndex = 1
        Me.chkGokeiOn1.Text = "合計表示"
        Me.chkGokeiOn1.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(15, 157)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 19)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "総合計"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.btnDelColumn.Location = New System.Drawing.Point(603, 161)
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
        Me.spdOutputItem.Size = New System.Drawing.Size(747, 98)
        Me.spdOutputItem.TabIndex = 0
        Me.spdOutputItem.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'spdOutputItem_Sheet1
        '
        Me.spdOutputItem_Sheet1.Reset()
        Me.spdOutputItem_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdOutputItem_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet1.ColumnCount = 1
        Me.spdOutputItem_Sheet1.RowCount = 1
        Me.spdOutputItem_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdOutputItem_Sheet1.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet1.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.spdOutputItem_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet1.DefaultStyle.CellType = TextCellType2
        Me.spdOutputItem_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet1.DefaultStyle.Locked = True
        Me.spdOutputItem_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet1.DefaultStyle.Renderer = TextCellType2
        Me.spdOutputItem_Sheet1.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dotted, System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer)))
        Me.spdOutputItem_Sheet1.Protect = True
        Me.spdOutputItem_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdOutputItem_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.RowHeader.Visible = False
        Me.spdOutputItem_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdOutputItem_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.SheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet1.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dotted, System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdOutputItem_Sheet2
        '
        Me.spdOutputItem_Sheet2.Reset()
        Me.spdOutputItem_Sheet2.SheetName = "Sheet2"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdOutputItem_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet2.ColumnCount = 1
        Me.spdOutputItem_Sheet2.RowCount = 2
        Me.spdOutputItem_Sheet2.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdOutputItem_Sheet2.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

End Class
