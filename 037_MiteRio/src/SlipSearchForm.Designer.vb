Partial Class SlipSearchForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SlipSearchForm))
        Me.tlpFoot = New System.Windows.Forms.TableLayoutPanel()
        Me.btnDenpyo = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.pnl1 = New System.Windows.Forms.Panel()
        Me.grpKekka = New System.Windows.Forms.GroupBox()
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.btnSyousai = New System.Windows.Forms.Button()
        Me.btnJokenInit = New System.Windows.Forms.Button()
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.pnlJoken2 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlCheckMk = New System.Windows.Forms.Panel()
        Me.radCheckMk_Off = New MiteRio.Ctl_ColorRadio()
        Me.radCheckMk_On = New MiteRio.Ctl_ColorRadio()
        Me.radCheckMk_Any = New MiteRio.Ctl_ColorRadio()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtInpmanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblInpmanRm = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboHinSyu = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtBikou_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pnlJoken2Line_7 = New System.Windows.Forms.Panel()
        Me.lblHinBnrNm6 = New System.Windows.Forms.Label()
        Me.lblHinBnr4_Title = New System.Windows.Forms.Label()
        Me.txtHinBnrCd6 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd4 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm4 = New System.Windows.Forms.Label()
        Me.lblHinBnr6_Title = New System.Windows.Forms.Label()
        Me.lblHinBnrNm5 = New System.Windows.Forms.Label()
        Me.lblHinBnr5_Title = New System.Windows.Forms.Label()
        Me.txtHinBnrCd5 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.pnlJoken2Line_6 = New System.Windows.Forms.Panel()
        Me.lblHinBnrNm3 = New System.Windows.Forms.Label()
        Me.lblHinBnr1_Title = New System.Windows.Forms.Label()
        Me.txtHinBnrCd3 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd1 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm1 = New System.Windows.Forms.Label()
        Me.lblHinBnr3_Title = New System.Windows.Forms.Label()
        Me.lblHinBnrNm2 = New System.Windows.Forms.Label()
        Me.lblHinBnr2_Title = New System.Windows.Forms.Label()
        Me.txtHinBnrCd2 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.pnlJoken2Line_5 = New System.Windows.Forms.Panel()
        Me.txtSunpou4_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtSunpou4_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtSunpou3_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtSunpou3_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label34 = New System.Windows.Forms.Label()
        Me.pnlJoken2Line_4 = New System.Windows.Forms.Panel()
        Me.txtSunpou2_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSunpou2_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtSunpou1_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtSunpou1_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label15 = New System.Windows.Forms.Label()
        Me.pnlJoken2Line_3 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtHinNm_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblHinRm = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label18 = New System.Windows.Forms.Label()
        Me.pnlJoken2Line_2 = New System.Windows.Forms.Panel()
        Me.txtJyuNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblJyuNo_Title = New System.Windows.Forms.Label()
        Me.lblTekiNm_Fukumu = New System.Windows.Forms.Label()
        Me.txtTekiNm_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTekiNm_Title = New System.Windows.Forms.Label()
        Me.pnlJoken2Line_1 = New System.Windows.Forms.Panel()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblBukaRm = New System.Windows.Forms.Label()
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.pnlJoken1 = New System.Windows.Forms.Panel()
        Me.lblSrsrchTop = New System.Windows.Forms.Label()
        Me.pnlLogData = New System.Windows.Forms.Panel()
        Me.radLogData_Declude = New MiteRio.Ctl_ColorRadio()
        Me.radLogData_Include = New MiteRio.Ctl_ColorRadio()
        Me.lblLogData_Title = New System.Windows.Forms.Label()
        Me.lblNyuSoukoRm = New System.Windows.Forms.Label()
        Me.txtNyuSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblSyuSoukoRm = New System.Windows.Forms.Label()
        Me.txtSyuSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboNskKbn = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.pnlSortOrder = New System.Windows.Forms.Panel()
        Me.radSortOrder_Asc = New MiteRio.Ctl_ColorRadio()
        Me.radSortOrder_Desc = New MiteRio.Ctl_ColorRadio()
        Me.pnlSortField = New System.Windows.Forms.Panel()
        Me.radSortField_DenNo = New MiteRio.Ctl_ColorRadio()
        Me.radSortField_DenYmd = New MiteRio.Ctl_ColorRadio()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtNshYmd_To = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNshYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDenNo_To = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtDenNo_Fr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bgwKnsk = New System.ComponentModel.BackgroundWorker()
        Me.bgwKick = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.tlpFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKekka.SuspendLayout()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken2.SuspendLayout()
        Me.pnlJoken2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlCheckMk.SuspendLayout()
        CType(Me.txtInpmanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.cboHinSyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_7.SuspendLayout()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_6.SuspendLayout()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_5.SuspendLayout()
        CType(Me.txtSunpou4_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou4_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_4.SuspendLayout()
        CType(Me.txtSunpou2_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou2_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_3.SuspendLayout()
        CType(Me.txtHinNm_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_2.SuspendLayout()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiNm_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_1.SuspendLayout()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken1.SuspendLayout()
        Me.pnlJoken1.SuspendLayout()
        Me.pnlLogData.SuspendLayout()
        CType(Me.txtNyuSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSyuSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboNskKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSortOrder.SuspendLayout()
        Me.pnlSortField.SuspendLayout()
        CType(Me.txtNshYmd_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNshYmd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNo_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNo_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpFoot
        '
        Me.tlpFoot.BackColor = System.Drawing.Color.Transparent
        Me.tlpFoot.ColumnCount = 7
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.Controls.Add(Me.btnDenpyo, 0, 0)
        Me.tlpFoot.Controls.Add(Me.btnAll, 2, 0)
        Me.tlpFoot.Controls.Add(Me.btnNone, 3, 0)
        Me.tlpFoot.Controls.Add(Me.btnSelect, 5, 0)
        Me.tlpFoot.Controls.Add(Me.btnCancel, 6, 0)
        Me.tlpFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFoot.Location = New System.Drawing.Point(0, 529)
        Me.tlpFoot.Name = "tlpFoot"
        Me.tlpFoot.RowCount = 1
        Me.tlpFoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.Size = New System.Drawing.Size(784, 34)
        Me.tlpFoot.TabIndex = 2
        '
        'btnDenpyo
        '
        Me.btnDenpyo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDenpyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnDenpyo.ForeColor = System.Drawing.Color.White
        Me.btnDenpyo.Location = New System.Drawing.Point(3, 3)
        Me.btnDenpyo.Name = "btnDenpyo"
        Me.btnDenpyo.Size = New System.Drawing.Size(117, 27)
        Me.btnDenpyo.TabIndex = 1
        Me.btnDenpyo.Text = "伝票表示(F10)"
        Me.btnDenpyo.UseVisualStyleBackColor = False
        '
        'btnAll
        '
        Me.btnAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAll.ForeColor = System.Drawing.Color.White
        Me.btnAll.Location = New System.Drawing.Point(151, 3)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(117, 27)
        Me.btnAll.TabIndex = 2
        Me.btnAll.Text = "全選択(Alt+A)"
        Me.btnAll.UseVisualStyleBackColor = False
        '
        'btnNone
        '
        Me.btnNone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNone.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnNone.ForeColor = System.Drawing.Color.White
        Me.btnNone.Location = New System.Drawing.Point(275, 3)
        Me.btnNone.Name = "btnNone"
        Me.btnNone.Size = New System.Drawing.Size(117, 27)
        Me.btnNone.TabIndex = 3
        Me.btnNone.Text = "全解除(Alt+C)"
        Me.btnNone.UseVisualStyleBackColor = False
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSelect.ForeColor = System.Drawing.Color.White
        Me.btnSelect.Location = New System.Drawing.Point(539, 3)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(117, 27)
        Me.btnSelect.TabIndex = 4
        Me.btnSelect.Text = "選択(F5)"
        Me.btnSelect.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(663, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 27)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.Transparent
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(784, 22)
        Me.pnlTitle.TabIndex = 0
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(680, 4)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 2
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.grpKekka)
        Me.pnl1.Controls.Add(Me.btnSyousai)
        Me.pnl1.Controls.Add(Me.btnJokenInit)
        Me.pnl1.Controls.Add(Me.grpJoken2)
        Me.pnl1.Controls.Add(Me.grpJoken1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 22)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(784, 507)
        Me.pnl1.TabIndex = 1
        '
        'grpKekka
        '
        Me.grpKekka.Controls.Add(Me.spd1)
        Me.grpKekka.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKekka.Location = New System.Drawing.Point(0, 332)
        Me.grpKekka.Name = "grpKekka"
        Me.grpKekka.Size = New System.Drawing.Size(784, 175)
        Me.grpKekka.TabIndex = 4
        Me.grpKekka.TabStop = False
        Me.grpKekka.Text = "検索結果"
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0, □"
        Me.spd1.AllowUserZoom = False
        Me.spd1.AutoClipboard = False
        Me.spd1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(3, 16)
        Me.spd1.Name = "spd1"
        Me.spd1.RetainSelectionBlock = False
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Columns
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(778, 156)
        Me.spd1.TabIndex = 17
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1.SetViewportLeftColumn(0, 0, 4)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 50
        Me.spd1_Main.RowCount = 50
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Horizontal, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).Value = "□"
        Me.spd1_Main.Cells.Get(0, 1).Value = "XXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 2).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 3).Value = "ＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 5).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 6).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 7).Value = "XXXXQXXXXQXXXXQXXXXQ"
        Me.spd1_Main.Cells.Get(0, 8).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 8).Value = 999
        Me.spd1_Main.Cells.Get(0, 9).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "伝票No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "入出庫日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "伝区"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "入庫先倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "出庫元倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "担当者略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "摘要１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "明細数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "入力者略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.Columns.Get(0).CellType = TextCellType1
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Label = "削除"
        Me.spd1_Main.Columns.Get(0).Locked = True
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 45.0!
        Me.spd1_Main.Columns.Get(1).CellType = TextCellType2
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(1).Label = "伝票No"
        Me.spd1_Main.Columns.Get(1).Locked = True
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 75.0!
        Me.spd1_Main.Columns.Get(2).CellType = TextCellType3
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Label = "入出庫日"
        Me.spd1_Main.Columns.Get(2).Locked = True
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 90.0!
        Me.spd1_Main.Columns.Get(3).CellType = TextCellType4
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(3).Label = "伝区"
        Me.spd1_Main.Columns.Get(3).Locked = True
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 50.0!
        Me.spd1_Main.Columns.Get(4).CellType = TextCellType5
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(4).Label = "入庫先倉庫"
        Me.spd1_Main.Columns.Get(4).Locked = True
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 85.0!
        Me.spd1_Main.Columns.Get(5).CellType = TextCellType6
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(5).Label = "出庫元倉庫"
        Me.spd1_Main.Columns.Get(5).Locked = True
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 85.0!
        Me.spd1_Main.Columns.Get(6).CellType = TextCellType7
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(6).Label = "担当者略名"
        Me.spd1_Main.Columns.Get(6).Locked = True
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(6).Width = 85.0!
        Me.spd1_Main.Columns.Get(7).CellType = TextCellType8
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(7).Label = "摘要１"
        Me.spd1_Main.Columns.Get(7).Locked = True
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Width = 150.0!
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(8).Label = "明細数"
        Me.spd1_Main.Columns.Get(8).Locked = True
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).CellType = TextCellType9
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(9).Label = "入力者略名"
        Me.spd1_Main.Columns.Get(9).Locked = True
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 85.0!
        Me.spd1_Main.Columns.Get(10).Locked = True
        Me.spd1_Main.Columns.Get(11).Locked = True
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FrozenColumnCount = 4
        Me.spd1_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spd1_Main.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Cells.Get(2, 0).Value = "3"
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.RowHeader.Rows.Default.Resizable = False
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.Rows.Default.Height = 21.0!
        Me.spd1_Main.Rows.Default.Resizable = False
        Me.spd1_Main.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spd1_Main.SelectionForeColor = System.Drawing.Color.White
        Me.spd1_Main.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.None)
        '
        'btnSyousai
        '
        Me.btnSyousai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyousai.ForeColor = System.Drawing.Color.White
        Me.btnSyousai.Location = New System.Drawing.Point(67, 118)
        Me.btnSyousai.Name = "btnSyousai"
        Me.btnSyousai.Size = New System.Drawing.Size(61, 22)
        Me.btnSyousai.TabIndex = 2
        Me.btnSyousai.Text = "－(F8)"
        Me.btnSyousai.UseVisualStyleBackColor = False
        '
        'btnJokenInit
        '
        Me.btnJokenInit.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnJokenInit.ForeColor = System.Drawing.Color.White
        Me.btnJokenInit.Location = New System.Drawing.Point(131, 118)
        Me.btnJokenInit.Name = "btnJokenInit"
        Me.btnJokenInit.Size = New System.Drawing.Size(135, 22)
        Me.btnJokenInit.TabIndex = 184
        Me.btnJokenInit.Text = "条件初期化(&I)"
        Me.btnJokenInit.UseVisualStyleBackColor = False
        '
        'grpJoken2
        '
        Me.grpJoken2.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken2.Controls.Add(Me.pnlJoken2)
        Me.grpJoken2.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken2.Location = New System.Drawing.Point(0, 124)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(784, 208)
        Me.grpJoken2.TabIndex = 3
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "詳細条件"
        '
        'pnlJoken2
        '
        Me.pnlJoken2.Controls.Add(Me.Panel2)
        Me.pnlJoken2.Controls.Add(Me.Panel1)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_7)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_6)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_5)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_4)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_3)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_2)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_1)
        Me.pnlJoken2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken2.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken2.Name = "pnlJoken2"
        Me.pnlJoken2.Size = New System.Drawing.Size(778, 189)
        Me.pnlJoken2.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.pnlCheckMk)
        Me.Panel2.Controls.Add(Me.Label27)
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.txtInpmanCd)
        Me.Panel2.Controls.Add(Me.lblInpmanRm)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 168)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(778, 21)
        Me.Panel2.TabIndex = 9
        '
        'pnlCheckMk
        '
        Me.pnlCheckMk.BackColor = System.Drawing.Color.Transparent
        Me.pnlCheckMk.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCheckMk.Controls.Add(Me.radCheckMk_Off)
        Me.pnlCheckMk.Controls.Add(Me.radCheckMk_On)
        Me.pnlCheckMk.Controls.Add(Me.radCheckMk_Any)
        Me.pnlCheckMk.Location = New System.Drawing.Point(480, 1)
        Me.pnlCheckMk.Name = "pnlCheckMk"
        Me.pnlCheckMk.Size = New System.Drawing.Size(180, 19)
        Me.pnlCheckMk.TabIndex = 6
        '
        'radCheckMk_Off
        '
        Me.radCheckMk_Off.AutoSize = True
        Me.radCheckMk_Off.Location = New System.Drawing.Point(120, 0)
        Me.radCheckMk_Off.Name = "radCheckMk_Off"
        Me.radCheckMk_Off.Size = New System.Drawing.Size(46, 17)
        Me.radCheckMk_Off.TabIndex = 2
        Me.radCheckMk_Off.Text = "OFF"
        Me.radCheckMk_Off.UseVisualStyleBackColor = True
        '
        'radCheckMk_On
        '
        Me.radCheckMk_On.AutoSize = True
        Me.radCheckMk_On.Location = New System.Drawing.Point(63, 0)
        Me.radCheckMk_On.Name = "radCheckMk_On"
        Me.radCheckMk_On.Size = New System.Drawing.Size(39, 17)
        Me.radCheckMk_On.TabIndex = 1
        Me.radCheckMk_On.Text = "ON"
        Me.radCheckMk_On.UseVisualStyleBackColor = True
        '
        'radCheckMk_Any
        '
        Me.radCheckMk_Any.AutoSize = True
        Me.radCheckMk_Any.Checked = True
        Me.radCheckMk_Any.Location = New System.Drawing.Point(3, 0)
        Me.radCheckMk_Any.Name = "radCheckMk_Any"
        Me.radCheckMk_Any.Size = New System.Drawing.Size(53, 17)
        Me.radCheckMk_Any.TabIndex = 0
        Me.radCheckMk_Any.TabStop = True
        Me.radCheckMk_Any.Text = "全て"
        Me.radCheckMk_Any.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(6, 1)
        Me.Label27.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 19)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "入力者"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(400, 1)
        Me.Label25.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 19)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "マーク"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInpmanCd
        '
        Me.txtInpmanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtInpmanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtInpmanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpmanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtInpmanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtInpmanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtInpmanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInpmanCd.Format = "Aa9#"
        Me.txtInpmanCd.HighlightText = True
        Me.txtInpmanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpmanCd.Location = New System.Drawing.Point(86, 1)
        Me.txtInpmanCd.MaxLength = 4
        Me.txtInpmanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtInpmanCd.Name = "txtInpmanCd"
        Me.txtInpmanCd.orgInvalidCdClear = True
        Me.txtInpmanCd.orgLabelNm1 = Nothing
        Me.txtInpmanCd.orgLabelNm2 = Nothing
        Me.txtInpmanCd.orgLabelRm = Me.lblInpmanRm
        Me.txtInpmanCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtInpmanCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtInpmanCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtInpmanCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtInpmanCd.orgNeedKeyDownSansyo = True
        Me.txtInpmanCd.orgNeedValidCheck = True
        Me.txtInpmanCd.orgNeedZaikoYou = False
        Me.txtInpmanCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtInpmanCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpmanCd.Size = New System.Drawing.Size(54, 19)
        Me.txtInpmanCd.TabIndex = 1
        Me.txtInpmanCd.Text = "XXXX"
        '
        'lblInpmanRm
        '
        Me.lblInpmanRm.BackColor = System.Drawing.Color.Transparent
        Me.lblInpmanRm.ForeColor = System.Drawing.Color.Black
        Me.lblInpmanRm.Location = New System.Drawing.Point(140, 1)
        Me.lblInpmanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblInpmanRm.Name = "lblInpmanRm"
        Me.lblInpmanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblInpmanRm.TabIndex = 2
        Me.lblInpmanRm.Text = "ＫＫＫＫＱ"
        Me.lblInpmanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cboHinSyu)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.txtBikou_Like)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 147)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(778, 21)
        Me.Panel1.TabIndex = 8
        '
        'cboHinSyu
        '
        Me.cboHinSyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboHinSyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHinSyu.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboHinSyu.DisabledForeColor = System.Drawing.Color.Black
        Me.cboHinSyu.DropDown.AllowResize = False
        Me.cboHinSyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboHinSyu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboHinSyu.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboHinSyu.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboHinSyu.ListHeaderPane.Visible = False
        Me.cboHinSyu.Location = New System.Drawing.Point(480, 1)
        Me.cboHinSyu.Name = "cboHinSyu"
        Me.cboHinSyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyu.Size = New System.Drawing.Size(54, 19)
        Me.cboHinSyu.Spin.Wrap = False
        Me.cboHinSyu.TabIndex = 6
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(6, 1)
        Me.Label24.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 19)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "備考"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label22.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(400, 1)
        Me.Label22.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 19)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "商品種別"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou_Like
        '
        Me.txtBikou_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtBikou_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtBikou_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtBikou_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtBikou_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou_Like.HighlightText = True
        Me.txtBikou_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou_Like.Location = New System.Drawing.Point(86, 1)
        Me.txtBikou_Like.MaxLength = 20
        Me.txtBikou_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou_Like.Name = "txtBikou_Like"
        Me.txtBikou_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtBikou_Like.TabIndex = 1
        Me.txtBikou_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(236, 1)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(49, 19)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "を含む"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlJoken2Line_7
        '
        Me.pnlJoken2Line_7.Controls.Add(Me.lblHinBnrNm6)
        Me.pnlJoken2Line_7.Controls.Add(Me.lblHinBnr4_Title)
        Me.pnlJoken2Line_7.Controls.Add(Me.txtHinBnrCd6)
        Me.pnlJoken2Line_7.Controls.Add(Me.txtHinBnrCd4)
        Me.pnlJoken2Line_7.Controls.Add(Me.lblHinBnr6_Title)
        Me.pnlJoken2Line_7.Controls.Add(Me.lblHinBnrNm4)
        Me.pnlJoken2Line_7.Controls.Add(Me.lblHinBnrNm5)
        Me.pnlJoken2Line_7.Controls.Add(Me.lblHinBnr5_Title)
        Me.pnlJoken2Line_7.Controls.Add(Me.txtHinBnrCd5)
        Me.pnlJoken2Line_7.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_7.Location = New System.Drawing.Point(0, 126)
        Me.pnlJoken2Line_7.Name = "pnlJoken2Line_7"
        Me.pnlJoken2Line_7.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_7.TabIndex = 7
        '
        'lblHinBnrNm6
        '
        Me.lblHinBnrNm6.AutoEllipsis = True
        Me.lblHinBnrNm6.BackColor = System.Drawing.Color.Transparent
        Me.lblHinBnrNm6.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnrNm6.Location = New System.Drawing.Point(654, 1)
        Me.lblHinBnrNm6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnrNm6.Name = "lblHinBnrNm6"
        Me.lblHinBnrNm6.Size = New System.Drawing.Size(110, 19)
        Me.lblHinBnrNm6.TabIndex = 95
        Me.lblHinBnrNm6.Text = "ＫＫＫＫＱＫＫ"
        Me.lblHinBnrNm6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinBnr4_Title
        '
        Me.lblHinBnr4_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr4_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinBnr4_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr4_Title.Location = New System.Drawing.Point(6, 1)
        Me.lblHinBnr4_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnr4_Title.Name = "lblHinBnr4_Title"
        Me.lblHinBnr4_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr4_Title.TabIndex = 87
        Me.lblHinBnr4_Title.Text = "商品分類４"
        Me.lblHinBnr4_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinBnrCd6
        '
        Me.txtHinBnrCd6.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd6.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd6.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd6.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinBnrCd6.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinBnrCd6.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd6.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd6.Format = "Aa9#"
        Me.txtHinBnrCd6.HighlightText = True
        Me.txtHinBnrCd6.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd6.Location = New System.Drawing.Point(600, 1)
        Me.txtHinBnrCd6.MaxLength = 4
        Me.txtHinBnrCd6.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd6.Name = "txtHinBnrCd6"
        Me.txtHinBnrCd6.orgInvalidCdClear = True
        Me.txtHinBnrCd6.orgLabelNm1 = Nothing
        Me.txtHinBnrCd6.orgLabelNm2 = Nothing
        Me.txtHinBnrCd6.orgLabelRm = Me.lblHinBnrNm6
        Me.txtHinBnrCd6.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd6.orgNeedValidCheck = True
        Me.txtHinBnrCd6.orgNeedZaikoYou = False
        Me.txtHinBnrCd6.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd6.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr6
        Me.txtHinBnrCd6.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd6.TabIndex = 94
        Me.txtHinBnrCd6.Text = "XXXX"
        '
        'txtHinBnrCd4
        '
        Me.txtHinBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinBnrCd4.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd4.Format = "Aa9#"
        Me.txtHinBnrCd4.HighlightText = True
        Me.txtHinBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd4.Location = New System.Drawing.Point(86, 1)
        Me.txtHinBnrCd4.MaxLength = 4
        Me.txtHinBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd4.Name = "txtHinBnrCd4"
        Me.txtHinBnrCd4.orgInvalidCdClear = True
        Me.txtHinBnrCd4.orgLabelNm1 = Nothing
        Me.txtHinBnrCd4.orgLabelNm2 = Nothing
        Me.txtHinBnrCd4.orgLabelRm = Me.lblHinBnrNm4
        Me.txtHinBnrCd4.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd4.orgNeedValidCheck = True
        Me.txtHinBnrCd4.orgNeedZaikoYou = False
        Me.txtHinBnrCd4.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd4.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr4
        Me.txtHinBnrCd4.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd4.TabIndex = 88
        Me.txtHinBnrCd4.Text = "XXXX"
        '
        'lblHinBnrNm4
        '
        Me.lblHinBnrNm4.AutoEllipsis = True
        Me.lblHinBnrNm4.BackColor = System.Drawing.Color.Transparent
        Me.lblHinBnrNm4.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnrNm4.Location = New System.Drawing.Point(140, 1)
        Me.lblHinBnrNm4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnrNm4.Name = "lblHinBnrNm4"
        Me.lblHinBnrNm4.Size = New System.Drawing.Size(110, 19)
        Me.lblHinBnrNm4.TabIndex = 89
        Me.lblHinBnrNm4.Text = "ＫＫＫＫＱＫＫ"
        Me.lblHinBnrNm4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinBnr6_Title
        '
        Me.lblHinBnr6_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr6_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinBnr6_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr6_Title.Location = New System.Drawing.Point(520, 1)
        Me.lblHinBnr6_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnr6_Title.Name = "lblHinBnr6_Title"
        Me.lblHinBnr6_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr6_Title.TabIndex = 93
        Me.lblHinBnr6_Title.Text = "商品分類６"
        Me.lblHinBnr6_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm5
        '
        Me.lblHinBnrNm5.AutoEllipsis = True
        Me.lblHinBnrNm5.BackColor = System.Drawing.Color.Transparent
        Me.lblHinBnrNm5.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnrNm5.Location = New System.Drawing.Point(394, 1)
        Me.lblHinBnrNm5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnrNm5.Name = "lblHinBnrNm5"
        Me.lblHinBnrNm5.Size = New System.Drawing.Size(110, 19)
        Me.lblHinBnrNm5.TabIndex = 92
        Me.lblHinBnrNm5.Text = "ＫＫＫＫＱＫＫ"
        Me.lblHinBnrNm5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinBnr5_Title
        '
        Me.lblHinBnr5_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr5_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinBnr5_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr5_Title.Location = New System.Drawing.Point(260, 1)
        Me.lblHinBnr5_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnr5_Title.Name = "lblHinBnr5_Title"
        Me.lblHinBnr5_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr5_Title.TabIndex = 90
        Me.lblHinBnr5_Title.Text = "商品分類５"
        Me.lblHinBnr5_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinBnrCd5
        '
        Me.txtHinBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinBnrCd5.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd5.Format = "Aa9#"
        Me.txtHinBnrCd5.HighlightText = True
        Me.txtHinBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd5.Location = New System.Drawing.Point(340, 1)
        Me.txtHinBnrCd5.MaxLength = 4
        Me.txtHinBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd5.Name = "txtHinBnrCd5"
        Me.txtHinBnrCd5.orgInvalidCdClear = True
        Me.txtHinBnrCd5.orgLabelNm1 = Nothing
        Me.txtHinBnrCd5.orgLabelNm2 = Nothing
        Me.txtHinBnrCd5.orgLabelRm = Me.lblHinBnrNm5
        Me.txtHinBnrCd5.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd5.orgNeedValidCheck = True
        Me.txtHinBnrCd5.orgNeedZaikoYou = False
        Me.txtHinBnrCd5.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd5.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr5
        Me.txtHinBnrCd5.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd5.TabIndex = 91
        Me.txtHinBnrCd5.Text = "XXXX"
        '
        'pnlJoken2Line_6
        '
        Me.pnlJoken2Line_6.Controls.Add(Me.lblHinBnrNm3)
        Me.pnlJoken2Line_6.Controls.Add(Me.lblHinBnr1_Title)
        Me.pnlJoken2Line_6.Controls.Add(Me.txtHinBnrCd3)
        Me.pnlJoken2Line_6.Controls.Add(Me.txtHinBnrCd1)
        Me.pnlJoken2Line_6.Controls.Add(Me.lblHinBnr3_Title)
        Me.pnlJoken2Line_6.Controls.Add(Me.lblHinBnrNm1)
        Me.pnlJoken2Line_6.Controls.Add(Me.lblHinBnrNm2)
        Me.pnlJoken2Line_6.Controls.Add(Me.lblHinBnr2_Title)
        Me.pnlJoken2Line_6.Controls.Add(Me.txtHinBnrCd2)
        Me.pnlJoken2Line_6.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_6.Location = New System.Drawing.Point(0, 105)
        Me.pnlJoken2Line_6.Name = "pnlJoken2Line_6"
        Me.pnlJoken2Line_6.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_6.TabIndex = 6
        '
        'lblHinBnrNm3
        '
        Me.lblHinBnrNm3.AutoEllipsis = True
        Me.lblHinBnrNm3.BackColor = System.Drawing.Color.Transparent
        Me.lblHinBnrNm3.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnrNm3.Location = New System.Drawing.Point(654, 1)
        Me.lblHinBnrNm3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnrNm3.Name = "lblHinBnrNm3"
        Me.lblHinBnrNm3.Size = New System.Drawing.Size(110, 19)
        Me.lblHinBnrNm3.TabIndex = 86
        Me.lblHinBnrNm3.Text = "ＫＫＫＫＱＫＫ"
        Me.lblHinBnrNm3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinBnr1_Title
        '
        Me.lblHinBnr1_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr1_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinBnr1_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr1_Title.Location = New System.Drawing.Point(6, 1)
        Me.lblHinBnr1_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnr1_Title.Name = "lblHinBnr1_Title"
        Me.lblHinBnr1_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr1_Title.TabIndex = 78
        Me.lblHinBnr1_Title.Text = "商品分類１"
        Me.lblHinBnr1_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinBnrCd3
        '
        Me.txtHinBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinBnrCd3.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd3.Format = "Aa9#"
        Me.txtHinBnrCd3.HighlightText = True
        Me.txtHinBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(600, 1)
        Me.txtHinBnrCd3.MaxLength = 4
        Me.txtHinBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd3.Name = "txtHinBnrCd3"
        Me.txtHinBnrCd3.orgInvalidCdClear = True
        Me.txtHinBnrCd3.orgLabelNm1 = Nothing
        Me.txtHinBnrCd3.orgLabelNm2 = Nothing
        Me.txtHinBnrCd3.orgLabelRm = Me.lblHinBnrNm3
        Me.txtHinBnrCd3.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd3.orgNeedValidCheck = True
        Me.txtHinBnrCd3.orgNeedZaikoYou = False
        Me.txtHinBnrCd3.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd3.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtHinBnrCd3.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd3.TabIndex = 85
        Me.txtHinBnrCd3.Text = "XXXX"
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinBnrCd1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd1.Format = "Aa9#"
        Me.txtHinBnrCd1.HighlightText = True
        Me.txtHinBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(86, 1)
        Me.txtHinBnrCd1.MaxLength = 4
        Me.txtHinBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd1.Name = "txtHinBnrCd1"
        Me.txtHinBnrCd1.orgInvalidCdClear = True
        Me.txtHinBnrCd1.orgLabelNm1 = Nothing
        Me.txtHinBnrCd1.orgLabelNm2 = Nothing
        Me.txtHinBnrCd1.orgLabelRm = Me.lblHinBnrNm1
        Me.txtHinBnrCd1.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd1.orgNeedValidCheck = True
        Me.txtHinBnrCd1.orgNeedZaikoYou = False
        Me.txtHinBnrCd1.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd1.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd1.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd1.TabIndex = 79
        Me.txtHinBnrCd1.Text = "XXXX"
        '
        'lblHinBnrNm1
        '
        Me.lblHinBnrNm1.AutoEllipsis = True
        Me.lblHinBnrNm1.BackColor = System.Drawing.Color.Transparent
        Me.lblHinBnrNm1.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnrNm1.Location = New System.Drawing.Point(140, 1)
        Me.lblHinBnrNm1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnrNm1.Name = "lblHinBnrNm1"
        Me.lblHinBnrNm1.Size = New System.Drawing.Size(110, 19)
        Me.lblHinBnrNm1.TabIndex = 80
        Me.lblHinBnrNm1.Text = "ＫＫＫＫＱＫＫ"
        Me.lblHinBnrNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinBnr3_Title
        '
        Me.lblHinBnr3_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr3_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinBnr3_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr3_Title.Location = New System.Drawing.Point(520, 1)
        Me.lblHinBnr3_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnr3_Title.Name = "lblHinBnr3_Title"
        Me.lblHinBnr3_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr3_Title.TabIndex = 84
        Me.lblHinBnr3_Title.Text = "商品分類３"
        Me.lblHinBnr3_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm2
        '
        Me.lblHinBnrNm2.AutoEllipsis = True
        Me.lblHinBnrNm2.BackColor = System.Drawing.Color.Transparent
        Me.lblHinBnrNm2.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnrNm2.Location = New System.Drawing.Point(394, 1)
        Me.lblHinBnrNm2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnrNm2.Name = "lblHinBnrNm2"
        Me.lblHinBnrNm2.Size = New System.Drawing.Size(110, 19)
        Me.lblHinBnrNm2.TabIndex = 83
        Me.lblHinBnrNm2.Text = "ＫＫＫＫＱＫＫ"
        Me.lblHinBnrNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinBnr2_Title
        '
        Me.lblHinBnr2_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr2_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinBnr2_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr2_Title.Location = New System.Drawing.Point(260, 1)
        Me.lblHinBnr2_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnr2_Title.Name = "lblHinBnr2_Title"
        Me.lblHinBnr2_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr2_Title.TabIndex = 81
        Me.lblHinBnr2_Title.Text = "商品分類２"
        Me.lblHinBnr2_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinBnrCd2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd2.Format = "Aa9#"
        Me.txtHinBnrCd2.HighlightText = True
        Me.txtHinBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(340, 1)
        Me.txtHinBnrCd2.MaxLength = 4
        Me.txtHinBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd2.Name = "txtHinBnrCd2"
        Me.txtHinBnrCd2.orgInvalidCdClear = True
        Me.txtHinBnrCd2.orgLabelNm1 = Nothing
        Me.txtHinBnrCd2.orgLabelNm2 = Nothing
        Me.txtHinBnrCd2.orgLabelRm = Me.lblHinBnrNm2
        Me.txtHinBnrCd2.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd2.orgNeedValidCheck = True
        Me.txtHinBnrCd2.orgNeedZaikoYou = False
        Me.txtHinBnrCd2.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd2.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtHinBnrCd2.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd2.TabIndex = 82
        Me.txtHinBnrCd2.Text = "XXXX"
        '
        'pnlJoken2Line_5
        '
        Me.pnlJoken2Line_5.Controls.Add(Me.txtSunpou4_To)
        Me.pnlJoken2Line_5.Controls.Add(Me.Label31)
        Me.pnlJoken2Line_5.Controls.Add(Me.txtSunpou4_Fr)
        Me.pnlJoken2Line_5.Controls.Add(Me.Label32)
        Me.pnlJoken2Line_5.Controls.Add(Me.txtSunpou3_To)
        Me.pnlJoken2Line_5.Controls.Add(Me.Label33)
        Me.pnlJoken2Line_5.Controls.Add(Me.txtSunpou3_Fr)
        Me.pnlJoken2Line_5.Controls.Add(Me.Label34)
        Me.pnlJoken2Line_5.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_5.Location = New System.Drawing.Point(0, 84)
        Me.pnlJoken2Line_5.Name = "pnlJoken2Line_5"
        Me.pnlJoken2Line_5.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_5.TabIndex = 5
        '
        'txtSunpou4_To
        '
        Me.txtSunpou4_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSunpou4_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou4_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou4_To.DropDown.AllowDrop = False
        Me.txtSunpou4_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou4_To.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou4_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou4_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou4_To.HighlightText = True
        Me.txtSunpou4_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4_To.Location = New System.Drawing.Point(578, 2)
        Me.txtSunpou4_To.Name = "txtSunpou4_To"
        Me.txtSunpou4_To.orgDisableArrowKeys = False
        Me.txtSunpou4_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtSunpou4_To.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou4_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4_To.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou4_To.Spin.AllowSpin = False
        Me.txtSunpou4_To.Spin.SpinOnKeys = False
        Me.txtSunpou4_To.Spin.Wrap = False
        Me.txtSunpou4_To.TabIndex = 122
        Me.txtSunpou4_To.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(557, 4)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(20, 21)
        Me.Label31.TabIndex = 120
        Me.Label31.Text = "～"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou4_Fr
        '
        Me.txtSunpou4_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSunpou4_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou4_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou4_Fr.DropDown.AllowDrop = False
        Me.txtSunpou4_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou4_Fr.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou4_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou4_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou4_Fr.HighlightText = True
        Me.txtSunpou4_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4_Fr.Location = New System.Drawing.Point(480, 2)
        Me.txtSunpou4_Fr.Name = "txtSunpou4_Fr"
        Me.txtSunpou4_Fr.orgDisableArrowKeys = False
        Me.txtSunpou4_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtSunpou4_Fr.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou4_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou4_Fr.Spin.AllowSpin = False
        Me.txtSunpou4_Fr.Spin.SpinOnKeys = False
        Me.txtSunpou4_Fr.Spin.Wrap = False
        Me.txtSunpou4_Fr.TabIndex = 119
        Me.txtSunpou4_Fr.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label32.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(400, 2)
        Me.Label32.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(80, 19)
        Me.Label32.TabIndex = 121
        Me.Label32.Text = "長さ"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou3_To
        '
        Me.txtSunpou3_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSunpou3_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou3_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou3_To.DropDown.AllowDrop = False
        Me.txtSunpou3_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou3_To.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou3_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou3_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou3_To.HighlightText = True
        Me.txtSunpou3_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3_To.Location = New System.Drawing.Point(184, 1)
        Me.txtSunpou3_To.Name = "txtSunpou3_To"
        Me.txtSunpou3_To.orgDisableArrowKeys = False
        Me.txtSunpou3_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtSunpou3_To.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou3_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3_To.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou3_To.Spin.AllowSpin = False
        Me.txtSunpou3_To.Spin.SpinOnKeys = False
        Me.txtSunpou3_To.Spin.Wrap = False
        Me.txtSunpou3_To.TabIndex = 118
        Me.txtSunpou3_To.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(163, 3)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(20, 21)
        Me.Label33.TabIndex = 116
        Me.Label33.Text = "～"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou3_Fr
        '
        Me.txtSunpou3_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSunpou3_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou3_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou3_Fr.DropDown.AllowDrop = False
        Me.txtSunpou3_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou3_Fr.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou3_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou3_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou3_Fr.HighlightText = True
        Me.txtSunpou3_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3_Fr.Location = New System.Drawing.Point(86, 1)
        Me.txtSunpou3_Fr.Name = "txtSunpou3_Fr"
        Me.txtSunpou3_Fr.orgDisableArrowKeys = False
        Me.txtSunpou3_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtSunpou3_Fr.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou3_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou3_Fr.Spin.AllowSpin = False
        Me.txtSunpou3_Fr.Spin.SpinOnKeys = False
        Me.txtSunpou3_Fr.Spin.Wrap = False
        Me.txtSunpou3_Fr.TabIndex = 115
        Me.txtSunpou3_Fr.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(6, 1)
        Me.Label34.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(80, 19)
        Me.Label34.TabIndex = 117
        Me.Label34.Text = "寸法３"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlJoken2Line_4
        '
        Me.pnlJoken2Line_4.Controls.Add(Me.txtSunpou2_To)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label4)
        Me.pnlJoken2Line_4.Controls.Add(Me.txtSunpou2_Fr)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label30)
        Me.pnlJoken2Line_4.Controls.Add(Me.txtSunpou1_To)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label13)
        Me.pnlJoken2Line_4.Controls.Add(Me.txtSunpou1_Fr)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label15)
        Me.pnlJoken2Line_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_4.Location = New System.Drawing.Point(0, 63)
        Me.pnlJoken2Line_4.Name = "pnlJoken2Line_4"
        Me.pnlJoken2Line_4.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_4.TabIndex = 4
        '
        'txtSunpou2_To
        '
        Me.txtSunpou2_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSunpou2_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou2_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou2_To.DropDown.AllowDrop = False
        Me.txtSunpou2_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou2_To.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou2_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou2_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou2_To.HighlightText = True
        Me.txtSunpou2_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2_To.Location = New System.Drawing.Point(578, 1)
        Me.txtSunpou2_To.Name = "txtSunpou2_To"
        Me.txtSunpou2_To.orgDisableArrowKeys = False
        Me.txtSunpou2_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtSunpou2_To.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou2_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2_To.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou2_To.Spin.AllowSpin = False
        Me.txtSunpou2_To.Spin.SpinOnKeys = False
        Me.txtSunpou2_To.Spin.Wrap = False
        Me.txtSunpou2_To.TabIndex = 114
        Me.txtSunpou2_To.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(557, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 21)
        Me.Label4.TabIndex = 112
        Me.Label4.Text = "～"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou2_Fr
        '
        Me.txtSunpou2_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSunpou2_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou2_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou2_Fr.DropDown.AllowDrop = False
        Me.txtSunpou2_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou2_Fr.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou2_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou2_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou2_Fr.HighlightText = True
        Me.txtSunpou2_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2_Fr.Location = New System.Drawing.Point(480, 1)
        Me.txtSunpou2_Fr.Name = "txtSunpou2_Fr"
        Me.txtSunpou2_Fr.orgDisableArrowKeys = False
        Me.txtSunpou2_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtSunpou2_Fr.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou2_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou2_Fr.Spin.AllowSpin = False
        Me.txtSunpou2_Fr.Spin.SpinOnKeys = False
        Me.txtSunpou2_Fr.Spin.Wrap = False
        Me.txtSunpou2_Fr.TabIndex = 111
        Me.txtSunpou2_Fr.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(400, 1)
        Me.Label30.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(80, 19)
        Me.Label30.TabIndex = 113
        Me.Label30.Text = "寸法２"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1_To
        '
        Me.txtSunpou1_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSunpou1_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou1_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou1_To.DropDown.AllowDrop = False
        Me.txtSunpou1_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou1_To.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou1_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou1_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou1_To.HighlightText = True
        Me.txtSunpou1_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1_To.Location = New System.Drawing.Point(184, 1)
        Me.txtSunpou1_To.Name = "txtSunpou1_To"
        Me.txtSunpou1_To.orgDisableArrowKeys = False
        Me.txtSunpou1_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtSunpou1_To.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou1_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1_To.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou1_To.Spin.AllowSpin = False
        Me.txtSunpou1_To.Spin.SpinOnKeys = False
        Me.txtSunpou1_To.Spin.Wrap = False
        Me.txtSunpou1_To.TabIndex = 110
        Me.txtSunpou1_To.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(163, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 21)
        Me.Label13.TabIndex = 108
        Me.Label13.Text = "～"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1_Fr
        '
        Me.txtSunpou1_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSunpou1_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou1_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou1_Fr.DropDown.AllowDrop = False
        Me.txtSunpou1_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou1_Fr.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou1_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou1_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou1_Fr.HighlightText = True
        Me.txtSunpou1_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1_Fr.Location = New System.Drawing.Point(86, 1)
        Me.txtSunpou1_Fr.Name = "txtSunpou1_Fr"
        Me.txtSunpou1_Fr.orgDisableArrowKeys = False
        Me.txtSunpou1_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtSunpou1_Fr.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou1_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou1_Fr.Spin.AllowSpin = False
        Me.txtSunpou1_Fr.Spin.SpinOnKeys = False
        Me.txtSunpou1_Fr.Spin.Wrap = False
        Me.txtSunpou1_Fr.TabIndex = 107
        Me.txtSunpou1_Fr.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(6, 1)
        Me.Label15.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 19)
        Me.Label15.TabIndex = 109
        Me.Label15.Text = "寸法１"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlJoken2Line_3
        '
        Me.pnlJoken2Line_3.Controls.Add(Me.Label20)
        Me.pnlJoken2Line_3.Controls.Add(Me.txtHinNm_Like)
        Me.pnlJoken2Line_3.Controls.Add(Me.Label21)
        Me.pnlJoken2Line_3.Controls.Add(Me.lblHinRm)
        Me.pnlJoken2Line_3.Controls.Add(Me.txtHinCd)
        Me.pnlJoken2Line_3.Controls.Add(Me.Label18)
        Me.pnlJoken2Line_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_3.Location = New System.Drawing.Point(0, 42)
        Me.pnlJoken2Line_3.Name = "pnlJoken2Line_3"
        Me.pnlJoken2Line_3.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_3.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(630, 1)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(49, 19)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "を含む"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinNm_Like
        '
        Me.txtHinNm_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinNm_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtHinNm_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinNm_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinNm_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinNm_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinNm_Like.HighlightText = True
        Me.txtHinNm_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm_Like.Location = New System.Drawing.Point(480, 1)
        Me.txtHinNm_Like.MaxLength = 20
        Me.txtHinNm_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm_Like.Name = "txtHinNm_Like"
        Me.txtHinNm_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtHinNm_Like.TabIndex = 4
        Me.txtHinNm_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(400, 1)
        Me.Label21.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 19)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "品名"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinRm
        '
        Me.lblHinRm.BackColor = System.Drawing.Color.Transparent
        Me.lblHinRm.ForeColor = System.Drawing.Color.Black
        Me.lblHinRm.Location = New System.Drawing.Point(246, 1)
        Me.lblHinRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinRm.Name = "lblHinRm"
        Me.lblHinRm.Size = New System.Drawing.Size(150, 19)
        Me.lblHinRm.TabIndex = 2
        Me.lblHinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(86, 1)
        Me.txtHinCd.MaxLength = 20
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgInvalidCdClear = True
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblHinRm
        Me.txtHinCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(160, 19)
        Me.txtHinCd.TabIndex = 1
        Me.txtHinCd.Text = "XXXXQXXXXQXXXXQXXXXQ"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(6, 1)
        Me.Label18.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 19)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "商品"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlJoken2Line_2
        '
        Me.pnlJoken2Line_2.Controls.Add(Me.txtJyuNo)
        Me.pnlJoken2Line_2.Controls.Add(Me.lblJyuNo_Title)
        Me.pnlJoken2Line_2.Controls.Add(Me.lblTekiNm_Fukumu)
        Me.pnlJoken2Line_2.Controls.Add(Me.txtTekiNm_Like)
        Me.pnlJoken2Line_2.Controls.Add(Me.lblTekiNm_Title)
        Me.pnlJoken2Line_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlJoken2Line_2.Name = "pnlJoken2Line_2"
        Me.pnlJoken2Line_2.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_2.TabIndex = 2
        '
        'txtJyuNo
        '
        Me.txtJyuNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtJyuNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtJyuNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtJyuNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtJyuNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJyuNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJyuNo.Format = "Aa9"
        Me.txtJyuNo.HighlightText = True
        Me.txtJyuNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNo.Location = New System.Drawing.Point(86, 1)
        Me.txtJyuNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtJyuNo.MaxLength = 9
        Me.txtJyuNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNo.Name = "txtJyuNo"
        Me.txtJyuNo.Size = New System.Drawing.Size(74, 19)
        Me.txtJyuNo.TabIndex = 1
        Me.txtJyuNo.Text = "XXXXQXXXX"
        '
        'lblJyuNo_Title
        '
        Me.lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_Title.Location = New System.Drawing.Point(6, 1)
        Me.lblJyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo_Title.Name = "lblJyuNo_Title"
        Me.lblJyuNo_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblJyuNo_Title.TabIndex = 0
        Me.lblJyuNo_Title.Text = "明細受注No"
        Me.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTekiNm_Fukumu
        '
        Me.lblTekiNm_Fukumu.BackColor = System.Drawing.Color.Transparent
        Me.lblTekiNm_Fukumu.ForeColor = System.Drawing.Color.Black
        Me.lblTekiNm_Fukumu.Location = New System.Drawing.Point(630, 1)
        Me.lblTekiNm_Fukumu.Name = "lblTekiNm_Fukumu"
        Me.lblTekiNm_Fukumu.Size = New System.Drawing.Size(49, 19)
        Me.lblTekiNm_Fukumu.TabIndex = 4
        Me.lblTekiNm_Fukumu.Text = "を含む"
        Me.lblTekiNm_Fukumu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTekiNm_Like
        '
        Me.txtTekiNm_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTekiNm_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtTekiNm_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiNm_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTekiNm_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTekiNm_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiNm_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTekiNm_Like.HighlightText = True
        Me.txtTekiNm_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiNm_Like.Location = New System.Drawing.Point(480, 1)
        Me.txtTekiNm_Like.MaxLength = 20
        Me.txtTekiNm_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiNm_Like.Name = "txtTekiNm_Like"
        Me.txtTekiNm_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtTekiNm_Like.TabIndex = 3
        Me.txtTekiNm_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblTekiNm_Title
        '
        Me.lblTekiNm_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiNm_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTekiNm_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTekiNm_Title.Location = New System.Drawing.Point(400, 1)
        Me.lblTekiNm_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTekiNm_Title.Name = "lblTekiNm_Title"
        Me.lblTekiNm_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblTekiNm_Title.TabIndex = 2
        Me.lblTekiNm_Title.Text = "摘要"
        Me.lblTekiNm_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlJoken2Line_1
        '
        Me.pnlJoken2Line_1.Controls.Add(Me.lblTanRm)
        Me.pnlJoken2Line_1.Controls.Add(Me.txtTanCd)
        Me.pnlJoken2Line_1.Controls.Add(Me.Label14)
        Me.pnlJoken2Line_1.Controls.Add(Me.lblBukaRm)
        Me.pnlJoken2Line_1.Controls.Add(Me.txtBukaCd)
        Me.pnlJoken2Line_1.Controls.Add(Me.Label11)
        Me.pnlJoken2Line_1.Controls.Add(Me.cboJigyou)
        Me.pnlJoken2Line_1.Controls.Add(Me.Label9)
        Me.pnlJoken2Line_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlJoken2Line_1.Name = "pnlJoken2Line_1"
        Me.pnlJoken2Line_1.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_1.TabIndex = 1
        '
        'lblTanRm
        '
        Me.lblTanRm.BackColor = System.Drawing.Color.Transparent
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(534, 1)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblTanRm.TabIndex = 7
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(480, 1)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.orgInvalidCdClear = True
        Me.txtTanCd.orgLabelNm1 = Nothing
        Me.txtTanCd.orgLabelNm2 = Nothing
        Me.txtTanCd.orgLabelRm = Me.lblTanRm
        Me.txtTanCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtTanCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtTanCd.orgNeedKeyDownSansyo = True
        Me.txtTanCd.orgNeedValidCheck = True
        Me.txtTanCd.orgNeedZaikoYou = False
        Me.txtTanCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(54, 19)
        Me.txtTanCd.TabIndex = 6
        Me.txtTanCd.Text = "XXXX"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(400, 1)
        Me.Label14.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 19)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "担当者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBukaRm
        '
        Me.lblBukaRm.BackColor = System.Drawing.Color.Transparent
        Me.lblBukaRm.ForeColor = System.Drawing.Color.Black
        Me.lblBukaRm.Location = New System.Drawing.Point(290, 1)
        Me.lblBukaRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblBukaRm.Name = "lblBukaRm"
        Me.lblBukaRm.Size = New System.Drawing.Size(80, 19)
        Me.lblBukaRm.TabIndex = 4
        Me.lblBukaRm.Text = "ＫＫＫＫＱ"
        Me.lblBukaRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtBukaCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(236, 1)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBukaCd.Name = "txtBukaCd"
        Me.txtBukaCd.orgInvalidCdClear = True
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaRm
        Me.txtBukaCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedKeyDownSansyo = True
        Me.txtBukaCd.orgNeedValidCheck = True
        Me.txtBukaCd.orgNeedZaikoYou = False
        Me.txtBukaCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtBukaCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.Size = New System.Drawing.Size(54, 19)
        Me.txtBukaCd.TabIndex = 3
        Me.txtBukaCd.Text = "XXXX"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(193, 1)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 19)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "部課"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.DisabledForeColor = System.Drawing.Color.Black
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboJigyou.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(86, 1)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(95, 19)
        Me.cboJigyou.Spin.Wrap = False
        Me.cboJigyou.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(6, 1)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 19)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "事業所"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpJoken1
        '
        Me.grpJoken1.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken1.Controls.Add(Me.pnlJoken1)
        Me.grpJoken1.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken1.Location = New System.Drawing.Point(0, 0)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(784, 124)
        Me.grpJoken1.TabIndex = 1
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "検索条件"
        '
        'pnlJoken1
        '
        Me.pnlJoken1.Controls.Add(Me.lblSrsrchTop)
        Me.pnlJoken1.Controls.Add(Me.pnlLogData)
        Me.pnlJoken1.Controls.Add(Me.lblLogData_Title)
        Me.pnlJoken1.Controls.Add(Me.lblNyuSoukoRm)
        Me.pnlJoken1.Controls.Add(Me.txtNyuSoukoCd)
        Me.pnlJoken1.Controls.Add(Me.Label7)
        Me.pnlJoken1.Controls.Add(Me.lblSyuSoukoRm)
        Me.pnlJoken1.Controls.Add(Me.txtSyuSoukoCd)
        Me.pnlJoken1.Controls.Add(Me.Label5)
        Me.pnlJoken1.Controls.Add(Me.cboNskKbn)
        Me.pnlJoken1.Controls.Add(Me.pnlSortOrder)
        Me.pnlJoken1.Controls.Add(Me.pnlSortField)
        Me.pnlJoken1.Controls.Add(Me.btnSearch)
        Me.pnlJoken1.Controls.Add(Me.txtNshYmd_To)
        Me.pnlJoken1.Controls.Add(Me.Label6)
        Me.pnlJoken1.Controls.Add(Me.txtNshYmd_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label3)
        Me.pnlJoken1.Controls.Add(Me.txtDenNo_To)
        Me.pnlJoken1.Controls.Add(Me.Label12)
        Me.pnlJoken1.Controls.Add(Me.txtDenNo_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label2)
        Me.pnlJoken1.Controls.Add(Me.Label1)
        Me.pnlJoken1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken1.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken1.Name = "pnlJoken1"
        Me.pnlJoken1.Size = New System.Drawing.Size(778, 105)
        Me.pnlJoken1.TabIndex = 0
        '
        'lblSrsrchTop
        '
        Me.lblSrsrchTop.AutoSize = True
        Me.lblSrsrchTop.Location = New System.Drawing.Point(606, 85)
        Me.lblSrsrchTop.Name = "lblSrsrchTop"
        Me.lblSrsrchTop.Size = New System.Drawing.Size(168, 13)
        Me.lblSrsrchTop.TabIndex = 183
        Me.lblSrsrchTop.Text = "上位999999999件を抜粋中"
        '
        'pnlLogData
        '
        Me.pnlLogData.BackColor = System.Drawing.Color.Transparent
        Me.pnlLogData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLogData.Controls.Add(Me.radLogData_Declude)
        Me.pnlLogData.Controls.Add(Me.radLogData_Include)
        Me.pnlLogData.Location = New System.Drawing.Point(389, 1)
        Me.pnlLogData.Name = "pnlLogData"
        Me.pnlLogData.Size = New System.Drawing.Size(160, 19)
        Me.pnlLogData.TabIndex = 5
        '
        'radLogData_Declude
        '
        Me.radLogData_Declude.AutoSize = True
        Me.radLogData_Declude.Checked = True
        Me.radLogData_Declude.Location = New System.Drawing.Point(74, 0)
        Me.radLogData_Declude.Name = "radLogData_Declude"
        Me.radLogData_Declude.Size = New System.Drawing.Size(81, 17)
        Me.radLogData_Declude.TabIndex = 1
        Me.radLogData_Declude.TabStop = True
        Me.radLogData_Declude.Text = "含めない"
        Me.radLogData_Declude.UseVisualStyleBackColor = True
        '
        'radLogData_Include
        '
        Me.radLogData_Include.AutoSize = True
        Me.radLogData_Include.Location = New System.Drawing.Point(3, 0)
        Me.radLogData_Include.Name = "radLogData_Include"
        Me.radLogData_Include.Size = New System.Drawing.Size(67, 17)
        Me.radLogData_Include.TabIndex = 0
        Me.radLogData_Include.Text = "含める"
        Me.radLogData_Include.UseVisualStyleBackColor = True
        '
        'lblLogData_Title
        '
        Me.lblLogData_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblLogData_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLogData_Title.ForeColor = System.Drawing.Color.Black
        Me.lblLogData_Title.Location = New System.Drawing.Point(309, 1)
        Me.lblLogData_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblLogData_Title.Name = "lblLogData_Title"
        Me.lblLogData_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblLogData_Title.TabIndex = 4
        Me.lblLogData_Title.Text = "削除伝票"
        Me.lblLogData_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNyuSoukoRm
        '
        Me.lblNyuSoukoRm.BackColor = System.Drawing.Color.Transparent
        Me.lblNyuSoukoRm.ForeColor = System.Drawing.Color.Black
        Me.lblNyuSoukoRm.Location = New System.Drawing.Point(143, 43)
        Me.lblNyuSoukoRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNyuSoukoRm.Name = "lblNyuSoukoRm"
        Me.lblNyuSoukoRm.Size = New System.Drawing.Size(80, 19)
        Me.lblNyuSoukoRm.TabIndex = 14
        Me.lblNyuSoukoRm.Text = "ＫＫＫＫＱ"
        Me.lblNyuSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNyuSoukoCd
        '
        Me.txtNyuSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtNyuSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtNyuSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNyuSoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtNyuSoukoCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtNyuSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNyuSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtNyuSoukoCd.Format = "Aa9#"
        Me.txtNyuSoukoCd.HighlightText = True
        Me.txtNyuSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNyuSoukoCd.Location = New System.Drawing.Point(86, 43)
        Me.txtNyuSoukoCd.MaxLength = 4
        Me.txtNyuSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNyuSoukoCd.Name = "txtNyuSoukoCd"
        Me.txtNyuSoukoCd.orgInvalidCdClear = True
        Me.txtNyuSoukoCd.orgLabelNm1 = Nothing
        Me.txtNyuSoukoCd.orgLabelNm2 = Nothing
        Me.txtNyuSoukoCd.orgLabelRm = Me.lblNyuSoukoRm
        Me.txtNyuSoukoCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtNyuSoukoCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtNyuSoukoCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtNyuSoukoCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtNyuSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtNyuSoukoCd.orgNeedValidCheck = True
        Me.txtNyuSoukoCd.orgNeedZaikoYou = False
        Me.txtNyuSoukoCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtNyuSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtNyuSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtNyuSoukoCd.TabIndex = 13
        Me.txtNyuSoukoCd.Text = "XXXX"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(6, 43)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 19)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "入庫先倉庫"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSyuSoukoRm
        '
        Me.lblSyuSoukoRm.BackColor = System.Drawing.Color.Transparent
        Me.lblSyuSoukoRm.ForeColor = System.Drawing.Color.Black
        Me.lblSyuSoukoRm.Location = New System.Drawing.Point(143, 64)
        Me.lblSyuSoukoRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSyuSoukoRm.Name = "lblSyuSoukoRm"
        Me.lblSyuSoukoRm.Size = New System.Drawing.Size(80, 19)
        Me.lblSyuSoukoRm.TabIndex = 17
        Me.lblSyuSoukoRm.Text = "ＫＫＫＫＱ"
        Me.lblSyuSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSyuSoukoCd
        '
        Me.txtSyuSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSyuSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSyuSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSyuSoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSyuSoukoCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSyuSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSyuSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSyuSoukoCd.Format = "Aa9#"
        Me.txtSyuSoukoCd.HighlightText = True
        Me.txtSyuSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSyuSoukoCd.Location = New System.Drawing.Point(86, 64)
        Me.txtSyuSoukoCd.MaxLength = 4
        Me.txtSyuSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSyuSoukoCd.Name = "txtSyuSoukoCd"
        Me.txtSyuSoukoCd.orgInvalidCdClear = True
        Me.txtSyuSoukoCd.orgLabelNm1 = Nothing
        Me.txtSyuSoukoCd.orgLabelNm2 = Nothing
        Me.txtSyuSoukoCd.orgLabelRm = Me.lblSyuSoukoRm
        Me.txtSyuSoukoCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSyuSoukoCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSyuSoukoCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtSyuSoukoCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtSyuSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSyuSoukoCd.orgNeedValidCheck = True
        Me.txtSyuSoukoCd.orgNeedZaikoYou = False
        Me.txtSyuSoukoCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtSyuSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSyuSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSyuSoukoCd.TabIndex = 16
        Me.txtSyuSoukoCd.Text = "XXXX"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(6, 64)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 19)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "出庫元倉庫"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboNskKbn
        '
        Me.cboNskKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboNskKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboNskKbn.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboNskKbn.DisabledForeColor = System.Drawing.Color.Black
        Me.cboNskKbn.DropDown.AllowResize = False
        Me.cboNskKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNskKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboNskKbn.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboNskKbn.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboNskKbn.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboNskKbn.ListHeaderPane.Visible = False
        Me.cboNskKbn.Location = New System.Drawing.Point(389, 22)
        Me.cboNskKbn.Name = "cboNskKbn"
        Me.cboNskKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboNskKbn.Size = New System.Drawing.Size(95, 19)
        Me.cboNskKbn.Spin.Wrap = False
        Me.cboNskKbn.TabIndex = 11
        '
        'pnlSortOrder
        '
        Me.pnlSortOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSortOrder.BackColor = System.Drawing.Color.Transparent
        Me.pnlSortOrder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSortOrder.Controls.Add(Me.radSortOrder_Asc)
        Me.pnlSortOrder.Controls.Add(Me.radSortOrder_Desc)
        Me.pnlSortOrder.Location = New System.Drawing.Point(593, 62)
        Me.pnlSortOrder.Name = "pnlSortOrder"
        Me.pnlSortOrder.Size = New System.Drawing.Size(181, 19)
        Me.pnlSortOrder.TabIndex = 20
        '
        'radSortOrder_Asc
        '
        Me.radSortOrder_Asc.AutoSize = True
        Me.radSortOrder_Asc.Location = New System.Drawing.Point(84, 0)
        Me.radSortOrder_Asc.Name = "radSortOrder_Asc"
        Me.radSortOrder_Asc.Size = New System.Drawing.Size(53, 17)
        Me.radSortOrder_Asc.TabIndex = 1
        Me.radSortOrder_Asc.Text = "昇順"
        Me.radSortOrder_Asc.UseVisualStyleBackColor = True
        '
        'radSortOrder_Desc
        '
        Me.radSortOrder_Desc.AutoSize = True
        Me.radSortOrder_Desc.Checked = True
        Me.radSortOrder_Desc.Location = New System.Drawing.Point(3, 0)
        Me.radSortOrder_Desc.Name = "radSortOrder_Desc"
        Me.radSortOrder_Desc.Size = New System.Drawing.Size(53, 17)
        Me.radSortOrder_Desc.TabIndex = 0
        Me.radSortOrder_Desc.TabStop = True
        Me.radSortOrder_Desc.Text = "降順"
        Me.radSortOrder_Desc.UseVisualStyleBackColor = True
        '
        'pnlSortField
        '
        Me.pnlSortField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSortField.BackColor = System.Drawing.Color.Transparent
        Me.pnlSortField.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSortField.Controls.Add(Me.radSortField_DenNo)
        Me.pnlSortField.Controls.Add(Me.radSortField_DenYmd)
        Me.pnlSortField.Location = New System.Drawing.Point(593, 27)
        Me.pnlSortField.Name = "pnlSortField"
        Me.pnlSortField.Size = New System.Drawing.Size(181, 36)
        Me.pnlSortField.TabIndex = 19
        '
        'radSortField_DenNo
        '
        Me.radSortField_DenNo.AutoSize = True
        Me.radSortField_DenNo.Location = New System.Drawing.Point(3, 16)
        Me.radSortField_DenNo.Name = "radSortField_DenNo"
        Me.radSortField_DenNo.Size = New System.Drawing.Size(81, 17)
        Me.radSortField_DenNo.TabIndex = 1
        Me.radSortField_DenNo.Text = "伝票No順"
        Me.radSortField_DenNo.UseVisualStyleBackColor = True
        '
        'radSortField_DenYmd
        '
        Me.radSortField_DenYmd.AutoSize = True
        Me.radSortField_DenYmd.Checked = True
        Me.radSortField_DenYmd.Location = New System.Drawing.Point(3, 0)
        Me.radSortField_DenYmd.Name = "radSortField_DenYmd"
        Me.radSortField_DenYmd.Size = New System.Drawing.Size(151, 17)
        Me.radSortField_DenYmd.TabIndex = 0
        Me.radSortField_DenYmd.TabStop = True
        Me.radSortField_DenYmd.Text = "入出庫日・伝票No順"
        Me.radSortField_DenYmd.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(640, 1)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(135, 22)
        Me.btnSearch.TabIndex = 18
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'txtNshYmd_To
        '
        Me.txtNshYmd_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtNshYmd_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNshYmd_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtNshYmd_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtNshYmd_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtNshYmd_To.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtNshYmd_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNshYmd_To.Location = New System.Drawing.Point(211, 1)
        Me.txtNshYmd_To.Name = "txtNshYmd_To"
        Me.txtNshYmd_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtNshYmd_To.orgMaxValue = "9999/12/31"
        Me.txtNshYmd_To.orgMinValue = "0001/01/01"
        Me.txtNshYmd_To.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNshYmd_To.Size = New System.Drawing.Size(95, 19)
        Me.txtNshYmd_To.TabIndex = 3
        Me.txtNshYmd_To.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(187, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 21)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "～"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtNshYmd_Fr
        '
        Me.txtNshYmd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtNshYmd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNshYmd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtNshYmd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtNshYmd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtNshYmd_Fr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtNshYmd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNshYmd_Fr.Location = New System.Drawing.Point(86, 1)
        Me.txtNshYmd_Fr.Name = "txtNshYmd_Fr"
        Me.txtNshYmd_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DiscardOnCurrentItem
        Me.txtNshYmd_Fr.orgMaxValue = "9999/12/31"
        Me.txtNshYmd_Fr.orgMinValue = "0001/01/01"
        Me.txtNshYmd_Fr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNshYmd_Fr.Size = New System.Drawing.Size(95, 19)
        Me.txtNshYmd_Fr.TabIndex = 1
        Me.txtNshYmd_Fr.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(309, 22)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 19)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "入出庫区分"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNo_To
        '
        Me.txtDenNo_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtDenNo_To.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtDenNo_To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNo_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo_To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNo_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenNo_To.Format = "Aa9"
        Me.txtDenNo_To.HighlightText = True
        Me.txtDenNo_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo_To.Location = New System.Drawing.Point(193, 22)
        Me.txtDenNo_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo_To.MaxLength = 9
        Me.txtDenNo_To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNo_To.Name = "txtDenNo_To"
        Me.txtDenNo_To.Size = New System.Drawing.Size(74, 19)
        Me.txtDenNo_To.TabIndex = 9
        Me.txtDenNo_To.Text = "XXXXQXXXX"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(168, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(20, 21)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "～"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNo_Fr
        '
        Me.txtDenNo_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtDenNo_Fr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtDenNo_Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNo_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo_Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNo_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenNo_Fr.Format = "Aa9"
        Me.txtDenNo_Fr.HighlightText = True
        Me.txtDenNo_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo_Fr.Location = New System.Drawing.Point(86, 22)
        Me.txtDenNo_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo_Fr.MaxLength = 9
        Me.txtDenNo_Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNo_Fr.Name = "txtDenNo_Fr"
        Me.txtDenNo_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtDenNo_Fr.TabIndex = 7
        Me.txtDenNo_Fr.Text = "XXXXQXXXX"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 19)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "伝票No"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "入出庫日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SlipSearchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(784, 563)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.tlpFoot)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(710, 490)
        Me.Name = "FRM_FK03_NSK"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = C_GAMEN_NAME
        Me.tlpFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.grpKekka.ResumeLayout(False)
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken2.ResumeLayout(False)
        Me.pnlJoken2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnlCheckMk.ResumeLayout(False)
        Me.pnlCheckMk.PerformLayout()
        CType(Me.txtInpmanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.cboHinSyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou_Like, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_7.ResumeLayout(False)
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_6.ResumeLayout(False)
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_5.ResumeLayout(False)
        CType(Me.txtSunpou4_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou4_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_4.ResumeLayout(False)
        CType(Me.txtSunpou2_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou2_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_3.ResumeLayout(False)
        CType(Me.txtHinNm_Like, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_2.ResumeLayout(False)
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiNm_Like, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_1.ResumeLayout(False)
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken1.ResumeLayout(False)
        Me.pnlJoken1.ResumeLayout(False)
        Me.pnlJoken1.PerformLayout()
        Me.pnlLogData.ResumeLayout(False)
        Me.pnlLogData.PerformLayout()
        CType(Me.txtNyuSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSyuSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboNskKbn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSortOrder.ResumeLayout(False)
        Me.pnlSortOrder.PerformLayout()
        Me.pnlSortField.ResumeLayout(False)
        Me.pnlSortField.PerformLayout()
        CType(Me.txtNshYmd_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNshYmd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNo_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNo_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
