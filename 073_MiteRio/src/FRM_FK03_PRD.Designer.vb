Partial Class FRM_FK03_PRD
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
        Dim CurrencyCellType1 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType2 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType3 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_FK03_PRD))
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlCheckMk = New System.Windows.Forms.Panel()
        Me.radCheckMk_Off = New MiteRio.Ctl_ColorRadio()
        Me.radCheckMk_On = New MiteRio.Ctl_ColorRadio()
        Me.radCheckMk_Any = New MiteRio.Ctl_ColorRadio()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblInpmanRm = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtInpmanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.pnlJoken2Line_6 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDenpyoKin_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtBikou_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtDenpyoKin_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.pnlJoken2Line_5 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtHinNm_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.pnlJoken2Line_4 = New System.Windows.Forms.Panel()
        Me.txtSunpou4_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtSunpou4_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtSunpou3_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtSunpou3_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label34 = New System.Windows.Forms.Label()
        Me.pnlJoken2Line_3 = New System.Windows.Forms.Panel()
        Me.txtSunpou2_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSunpou2_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtSunpou1_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtSunpou1_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Label15 = New System.Windows.Forms.Label()
        Me.pnlJoken2Line_2 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRm = New System.Windows.Forms.Label()
        Me.pnlJoken2Line_1 = New System.Windows.Forms.Panel()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.pnlJoken1 = New System.Windows.Forms.Panel()
        Me.lblSrsrchTop = New System.Windows.Forms.Label()
        Me.pnlLogData = New System.Windows.Forms.Panel()
        Me.radLogData_Declude = New MiteRio.Ctl_ColorRadio()
        Me.radLogData_Include = New MiteRio.Ctl_ColorRadio()
        Me.lblLogData_Title = New System.Windows.Forms.Label()
        Me.txtDenNo_To = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDenNo_Fr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.pnlSortOrder = New System.Windows.Forms.Panel()
        Me.radSortOrder_Asc = New MiteRio.Ctl_ColorRadio()
        Me.radSortOrder_Desc = New MiteRio.Ctl_ColorRadio()
        Me.pnlSortField = New System.Windows.Forms.Panel()
        Me.radSortField_DenNo = New MiteRio.Ctl_ColorRadio()
        Me.radSortField_DenYmd = New MiteRio.Ctl_ColorRadio()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtDenYmd_To = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDenYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblJyuNo_Title = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlKeijoFl = New System.Windows.Forms.Panel()
        Me.chkPrdState_Start = New MiteRio.Ctl_ColorCheck()
        Me.chkPrdState_Finish = New MiteRio.Ctl_ColorCheck()
        Me.chkPrdState_Mi = New MiteRio.Ctl_ColorCheck()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtJyuNo_To = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblJyuNo_Between = New System.Windows.Forms.Label()
        Me.txtJyuNo_Fr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblKanseihinRm = New System.Windows.Forms.Label()
        Me.txtKanseihinCd = New MiteRio.Ctl_GcCdBox(Me.components)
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
        Me.Panel1.SuspendLayout()
        Me.pnlCheckMk.SuspendLayout()
        CType(Me.txtInpmanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_6.SuspendLayout()
        CType(Me.txtDenpyoKin_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenpyoKin_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_5.SuspendLayout()
        CType(Me.txtHinNm_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_4.SuspendLayout()
        CType(Me.txtSunpou4_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou4_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_3.SuspendLayout()
        CType(Me.txtSunpou2_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou2_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_2.SuspendLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_1.SuspendLayout()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken1.SuspendLayout()
        Me.pnlJoken1.SuspendLayout()
        Me.pnlLogData.SuspendLayout()
        CType(Me.txtDenNo_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNo_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSortOrder.SuspendLayout()
        Me.pnlSortField.SuspendLayout()
        CType(Me.txtDenYmd_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKeijoFl.SuspendLayout()
        CType(Me.txtJyuNo_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNo_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'tlpFoot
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
        'btnDenpyo
        Me.btnDenpyo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDenpyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnDenpyo.ForeColor = System.Drawing.Color.White
        Me.btnDenpyo.Location = New System.Drawing.Point(3, 3)
        Me.btnDenpyo.Name = "btnDenpyo"
        Me.btnDenpyo.Size = New System.Drawing.Size(117, 27)
        Me.btnDenpyo.TabIndex = 1
        Me.btnDenpyo.Text = "伝票表示(F10)"
        Me.btnDenpyo.UseVisualStyleBackColor = False
        'btnAll
        Me.btnAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAll.ForeColor = System.Drawing.Color.White
        Me.btnAll.Location = New System.Drawing.Point(151, 3)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(117, 27)
        Me.btnAll.TabIndex = 2
        Me.btnAll.Text = "全選択(Alt+A)"
        Me.btnAll.UseVisualStyleBackColor = False
        'btnNone
        Me.btnNone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNone.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnNone.ForeColor = System.Drawing.Color.White
        Me.btnNone.Location = New System.Drawing.Point(275, 3)
        Me.btnNone.Name = "btnNone"
        Me.btnNone.Size = New System.Drawing.Size(117, 27)
        Me.btnNone.TabIndex = 3
        Me.btnNone.Text = "全解除(Alt+C)"
        Me.btnNone.UseVisualStyleBackColor = False
        'btnSelect
        Me.btnSelect.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSelect.ForeColor = System.Drawing.Color.White
        Me.btnSelect.Location = New System.Drawing.Point(539, 3)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(117, 27)
        Me.btnSelect.TabIndex = 4
        Me.btnSelect.Text = "選択(F5)"
        Me.btnSelect.UseVisualStyleBackColor = False
        'btnCancel
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(663, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 27)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        'pnlTitle
        Me.pnlTitle.BackColor = System.Drawing.Color.Transparent
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(784, 22)
        Me.pnlTitle.TabIndex = 0
        'Ani_ProgressRev1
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
        'pnl1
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
        'grpKekka
        Me.grpKekka.Controls.Add(Me.spd1)
        Me.grpKekka.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKekka.Location = New System.Drawing.Point(0, 293)
        Me.grpKekka.Name = "grpKekka"
        Me.grpKekka.Size = New System.Drawing.Size(784, 214)
        Me.grpKekka.TabIndex = 4
        Me.grpKekka.TabStop = False
        Me.grpKekka.Text = "検索結果"
        'spd1
        Me.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0"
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
        Me.spd1.Size = New System.Drawing.Size(778, 195)
        Me.spd1.TabIndex = 17
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1.SetViewportLeftColumn(0, 0, 3)
        Me.spd1.SetActiveViewport(0, 0, -1)
        'spd1_Main
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 53
        Me.spd1_Main.RowCount = 50
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Horizontal, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).Value = "□"
        Me.spd1_Main.Cells.Get(0, 1).Value = "XXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 2).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 3).Value = "KKK"
        Me.spd1_Main.Cells.Get(0, 4).Value = "XXXXXXXXXQXXXXXXXXXQ"
        Me.spd1_Main.Cells.Get(0, 5).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 6).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 7).Value = "XXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 8).Value = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.spd1_Main.Cells.Get(0, 9).Value = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.spd1_Main.Cells.Get(0, 10).Value = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.spd1_Main.Cells.Get(0, 11).Value = 999
        Me.spd1_Main.Cells.Get(0, 12).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "伝票No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "伝票日付"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "状況"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "完成品ｺｰﾄﾞ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "完成品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "担当者略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "受注No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "生産員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "生産重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "受入金額"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "明細数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "入力者略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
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
        Me.spd1_Main.Columns.Get(2).Label = "伝票日付"
        Me.spd1_Main.Columns.Get(2).Locked = True
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 90.0!
        Me.spd1_Main.Columns.Get(4).Label = "完成品ｺｰﾄﾞ"
        Me.spd1_Main.Columns.Get(4).Width = 139.0!
        Me.spd1_Main.Columns.Get(5).Label = "完成品名"
        Me.spd1_Main.Columns.Get(5).Width = 139.0!
        Me.spd1_Main.Columns.Get(6).CellType = TextCellType4
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(6).Label = "担当者略名"
        Me.spd1_Main.Columns.Get(6).Locked = True
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(6).Width = 85.0!
        Me.spd1_Main.Columns.Get(7).CellType = TextCellType5
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(7).Label = "受注No"
        Me.spd1_Main.Columns.Get(7).Locked = True
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Width = 75.0!
        CurrencyCellType1.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType1.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType1.ShowCurrencySymbol = False
        CurrencyCellType1.ShowSeparator = True
        Me.spd1_Main.Columns.Get(8).CellType = CurrencyCellType1
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(8).Label = "生産員数"
        Me.spd1_Main.Columns.Get(8).Locked = True
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 100.0!
        CurrencyCellType2.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType2.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType2.ShowCurrencySymbol = False
        CurrencyCellType2.ShowSeparator = True
        Me.spd1_Main.Columns.Get(9).CellType = CurrencyCellType2
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(9).Label = "生産重量"
        Me.spd1_Main.Columns.Get(9).Locked = True
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 100.0!
        CurrencyCellType3.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType3.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType3.ShowCurrencySymbol = False
        CurrencyCellType3.ShowSeparator = True
        Me.spd1_Main.Columns.Get(10).CellType = CurrencyCellType3
        Me.spd1_Main.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(10).Label = "受入金額"
        Me.spd1_Main.Columns.Get(10).Locked = True
        Me.spd1_Main.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(10).Width = 100.0!
        Me.spd1_Main.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(11).Label = "明細数"
        Me.spd1_Main.Columns.Get(11).Locked = True
        Me.spd1_Main.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(12).CellType = TextCellType6
        Me.spd1_Main.Columns.Get(12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(12).Label = "入力者略名"
        Me.spd1_Main.Columns.Get(12).Locked = True
        Me.spd1_Main.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(12).Width = 85.0!
        Me.spd1_Main.Columns.Get(13).Locked = True
        Me.spd1_Main.Columns.Get(14).Locked = True
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FrozenColumnCount = 3
        Me.spd1_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spd1_Main.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dotted, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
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
        Me.spd1_Main.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.RowHeader.Rows.Default.Resizable = False
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.Rows.Default.Height = 21.0!
        Me.spd1_Main.Rows.Default.Resizable = False
        Me.spd1_Main.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spd1_Main.SelectionForeColor = System.Drawing.Color.White
        Me.spd1_Main.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.None)
        'btnSyousai
        Me.btnSyousai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyousai.ForeColor = System.Drawing.Color.White
        Me.btnSyousai.Location = New System.Drawing.Point(67, 118)
        Me.btnSyousai.Name = "btnSyousai"
        Me.btnSyousai.Size = New System.Drawing.Size(61, 22)
        Me.btnSyousai.TabIndex = 2
        Me.btnSyousai.Text = "－(F8)"
        Me.btnSyousai.UseVisualStyleBackColor = False
        'btnJokenInit
        Me.btnJokenInit.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnJokenInit.ForeColor = System.Drawing.Color.White
        Me.btnJokenInit.Location = New System.Drawing.Point(133, 118)
        Me.btnJokenInit.Name = "btnJokenInit"
        Me.btnJokenInit.Size = New System.Drawing.Size(135, 22)
        Me.btnJokenInit.TabIndex = 184
        Me.btnJokenInit.Text = "条件初期化(&I)"
        Me.btnJokenInit.UseVisualStyleBackColor = False
        'grpJoken2
        Me.grpJoken2.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken2.Controls.Add(Me.pnlJoken2)
        Me.grpJoken2.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken2.Location = New System.Drawing.Point(0, 124)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(784, 169)
        Me.grpJoken2.TabIndex = 3
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "詳細条件"
        'pnlJoken2
        Me.pnlJoken2.Controls.Add(Me.Panel1)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_6)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_5)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_4)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_3)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_2)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_1)
        Me.pnlJoken2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken2.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken2.Name = "pnlJoken2"
        Me.pnlJoken2.Size = New System.Drawing.Size(778, 150)
        Me.pnlJoken2.TabIndex = 0
        'Panel1
        Me.Panel1.Controls.Add(Me.pnlCheckMk)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.lblInpmanRm)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.txtInpmanCd)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 126)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(778, 21)
        Me.Panel1.TabIndex = 7
        'pnlCheckMk
        Me.pnlCheckMk.BackColor = System.Drawing.Color.Transparent
        Me.pnlCheckMk.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCheckMk.Controls.Add(Me.radCheckMk_Off)
        Me.pnlCheckMk.Controls.Add(Me.radCheckMk_On)
        Me.pnlCheckMk.Controls.Add(Me.radCheckMk_Any)
        Me.pnlCheckMk.Location = New System.Drawing.Point(479, 0)
        Me.pnlCheckMk.Name = "pnlCheckMk"
        Me.pnlCheckMk.Size = New System.Drawing.Size(180, 19)
        Me.pnlCheckMk.TabIndex = 1
        'radCheckMk_Off
        Me.radCheckMk_Off.AutoSize = True
        Me.radCheckMk_Off.Location = New System.Drawing.Point(120, 0)
        Me.radCheckMk_Off.Name = "radCheckMk_Off"
        Me.radCheckMk_Off.Size = New System.Drawing.Size(46, 17)
        Me.radCheckMk_Off.TabIndex = 58
        Me.radCheckMk_Off.Text = "OFF"
        Me.radCheckMk_Off.UseVisualStyleBackColor = True
        'radCheckMk_On
        Me.radCheckMk_On.AutoSize = True
        Me.radCheckMk_On.Location = New System.Drawing.Point(63, 0)
        Me.radCheckMk_On.Name = "radCheckMk_On"
        Me.radCheckMk_On.Size = New System.Drawing.Size(39, 17)
        Me.radCheckMk_On.TabIndex = 57
        Me.radCheckMk_On.Text = "ON"
        Me.radCheckMk_On.UseVisualStyleBackColor = True
        'radCheckMk_Any
        Me.radCheckMk_Any.AutoSize = True
        Me.radCheckMk_Any.Checked = True
        Me.radCheckMk_Any.Location = New System.Drawing.Point(3, 0)
        Me.radCheckMk_Any.Name = "radCheckMk_Any"
        Me.radCheckMk_Any.Size = New System.Drawing.Size(53, 17)
        Me.radCheckMk_Any.TabIndex = 56
        Me.radCheckMk_Any.TabStop = True
        Me.radCheckMk_Any.Text = "全て"
        Me.radCheckMk_Any.UseVisualStyleBackColor = True
        'Label27
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(6, 0)
        Me.Label27.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 19)
        Me.Label27.TabIndex = 85
        Me.Label27.Text = "入力者"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblInpmanRm
        Me.lblInpmanRm.BackColor = System.Drawing.Color.Transparent
        Me.lblInpmanRm.ForeColor = System.Drawing.Color.Black
        Me.lblInpmanRm.Location = New System.Drawing.Point(140, 0)
        Me.lblInpmanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblInpmanRm.Name = "lblInpmanRm"
        Me.lblInpmanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblInpmanRm.TabIndex = 87
        Me.lblInpmanRm.Text = "ＫＫＫＫＱ"
        Me.lblInpmanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label25
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(399, 0)
        Me.Label25.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 19)
        Me.Label25.TabIndex = 88
        Me.Label25.Text = "マーク"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtInpmanCd
        Me.txtInpmanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtInpmanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtInpmanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpmanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtInpmanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtInpmanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtInpmanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtInpmanCd.Format = "Aa9#"
        Me.txtInpmanCd.HighlightText = True
        Me.txtInpmanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpmanCd.Location = New System.Drawing.Point(86, 0)
        Me.txtInpmanCd.MaxLength = 4
        Me.txtInpmanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtInpmanCd.Name = "txtInpmanCd"
        Me.txtInpmanCd.orgInvalidCdClear = True
        Me.txtInpmanCd.orgLabelNm1 = Nothing
        Me.txtInpmanCd.orgLabelNm2 = Nothing
        Me.txtInpmanCd.orgLabelRm = Me.lblInpmanRm
        Me.txtInpmanCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpmanCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpmanCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtInpmanCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtInpmanCd.orgNeedKeyDownSansyo = True
        Me.txtInpmanCd.orgNeedValidCheck = True
        Me.txtInpmanCd.orgNeedZaikoYou = False
        Me.txtInpmanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtInpmanCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpmanCd.Size = New System.Drawing.Size(54, 19)
        Me.txtInpmanCd.TabIndex = 0
        Me.txtInpmanCd.Text = "XXXX"
        'pnlJoken2Line_6
        Me.pnlJoken2Line_6.Controls.Add(Me.Label23)
        Me.pnlJoken2Line_6.Controls.Add(Me.Label5)
        Me.pnlJoken2Line_6.Controls.Add(Me.txtDenpyoKin_To)
        Me.pnlJoken2Line_6.Controls.Add(Me.Label8)
        Me.pnlJoken2Line_6.Controls.Add(Me.txtBikou_Like)
        Me.pnlJoken2Line_6.Controls.Add(Me.Label24)
        Me.pnlJoken2Line_6.Controls.Add(Me.txtDenpyoKin_Fr)
        Me.pnlJoken2Line_6.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_6.Location = New System.Drawing.Point(0, 105)
        Me.pnlJoken2Line_6.Name = "pnlJoken2Line_6"
        Me.pnlJoken2Line_6.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_6.TabIndex = 6
        'Label23
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(629, 1)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(49, 19)
        Me.Label23.TabIndex = 84
        Me.Label23.Text = "を含む"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label5
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(6, 1)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 19)
        Me.Label5.TabIndex = 89
        Me.Label5.Text = "受入金額"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtDenpyoKin_To
        Me.txtDenpyoKin_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtDenpyoKin_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenpyoKin_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenpyoKin_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenpyoKin_To.DropDown.AllowDrop = False
        Me.txtDenpyoKin_To.Fields.DecimalPart.MaxDigits = 4
        Me.txtDenpyoKin_To.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtDenpyoKin_To.Fields.IntegerPart.MaxDigits = 4
        Me.txtDenpyoKin_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenpyoKin_To.HighlightText = True
        Me.txtDenpyoKin_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenpyoKin_To.Location = New System.Drawing.Point(211, 1)
        Me.txtDenpyoKin_To.Name = "txtDenpyoKin_To"
        Me.txtDenpyoKin_To.orgDisableArrowKeys = False
        Me.txtDenpyoKin_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtDenpyoKin_To.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtDenpyoKin_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtDenpyoKin_To.Size = New System.Drawing.Size(95, 19)
        Me.txtDenpyoKin_To.Spin.AllowSpin = False
        Me.txtDenpyoKin_To.Spin.SpinOnKeys = False
        Me.txtDenpyoKin_To.Spin.Wrap = False
        Me.txtDenpyoKin_To.TabIndex = 1
        Me.txtDenpyoKin_To.Value = New Decimal(New Integer() {99999999, 0, 0, 262144})
        Me.txtDenpyoKin_To.ValueSign = GrapeCity.Win.Editors.ValueSignControl.SignLeftOrParen
        'Label8
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(187, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 21)
        Me.Label8.TabIndex = 88
        Me.Label8.Text = "～"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtBikou_Like
        Me.txtBikou_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtBikou_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Reject
        Me.txtBikou_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtBikou_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtBikou_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtBikou_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtBikou_Like.HighlightText = True
        Me.txtBikou_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou_Like.Location = New System.Drawing.Point(479, 1)
        Me.txtBikou_Like.MaxLength = 20
        Me.txtBikou_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou_Like.Name = "txtBikou_Like"
        Me.txtBikou_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtBikou_Like.TabIndex = 2
        Me.txtBikou_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        'Label24
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(399, 1)
        Me.Label24.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 19)
        Me.Label24.TabIndex = 82
        Me.Label24.Text = "備考"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtDenpyoKin_Fr
        Me.txtDenpyoKin_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtDenpyoKin_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenpyoKin_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenpyoKin_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenpyoKin_Fr.DropDown.AllowDrop = False
        Me.txtDenpyoKin_Fr.Fields.DecimalPart.MaxDigits = 4
        Me.txtDenpyoKin_Fr.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtDenpyoKin_Fr.Fields.IntegerPart.MaxDigits = 4
        Me.txtDenpyoKin_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenpyoKin_Fr.HighlightText = True
        Me.txtDenpyoKin_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenpyoKin_Fr.Location = New System.Drawing.Point(86, 1)
        Me.txtDenpyoKin_Fr.Name = "txtDenpyoKin_Fr"
        Me.txtDenpyoKin_Fr.orgDisableArrowKeys = False
        Me.txtDenpyoKin_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtDenpyoKin_Fr.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtDenpyoKin_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtDenpyoKin_Fr.Size = New System.Drawing.Size(95, 19)
        Me.txtDenpyoKin_Fr.Spin.AllowSpin = False
        Me.txtDenpyoKin_Fr.Spin.SpinOnKeys = False
        Me.txtDenpyoKin_Fr.Spin.Wrap = False
        Me.txtDenpyoKin_Fr.TabIndex = 0
        Me.txtDenpyoKin_Fr.Value = New Decimal(New Integer() {99999999, 0, 0, 262144})
        'pnlJoken2Line_5
        Me.pnlJoken2Line_5.Controls.Add(Me.Label20)
        Me.pnlJoken2Line_5.Controls.Add(Me.Label21)
        Me.pnlJoken2Line_5.Controls.Add(Me.txtHinNm_Like)
        Me.pnlJoken2Line_5.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_5.Location = New System.Drawing.Point(0, 84)
        Me.pnlJoken2Line_5.Name = "pnlJoken2Line_5"
        Me.pnlJoken2Line_5.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_5.TabIndex = 5
        'Label20
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(236, 1)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(49, 19)
        Me.Label20.TabIndex = 82
        Me.Label20.Text = "を含む"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label21
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(6, 1)
        Me.Label21.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 19)
        Me.Label21.TabIndex = 80
        Me.Label21.Text = "品名"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtHinNm_Like
        Me.txtHinNm_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtHinNm_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Reject
        Me.txtHinNm_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinNm_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinNm_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtHinNm_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinNm_Like.HighlightText = True
        Me.txtHinNm_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm_Like.Location = New System.Drawing.Point(86, 1)
        Me.txtHinNm_Like.MaxLength = 20
        Me.txtHinNm_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm_Like.Name = "txtHinNm_Like"
        Me.txtHinNm_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtHinNm_Like.TabIndex = 1
        Me.txtHinNm_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        'pnlJoken2Line_4
        Me.pnlJoken2Line_4.Controls.Add(Me.txtSunpou4_To)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label31)
        Me.pnlJoken2Line_4.Controls.Add(Me.txtSunpou4_Fr)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label32)
        Me.pnlJoken2Line_4.Controls.Add(Me.txtSunpou3_To)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label33)
        Me.pnlJoken2Line_4.Controls.Add(Me.txtSunpou3_Fr)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label34)
        Me.pnlJoken2Line_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_4.Location = New System.Drawing.Point(0, 63)
        Me.pnlJoken2Line_4.Name = "pnlJoken2Line_4"
        Me.pnlJoken2Line_4.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_4.TabIndex = 4
        'txtSunpou4_To
        Me.txtSunpou4_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtSunpou4_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou4_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou4_To.DropDown.AllowDrop = False
        Me.txtSunpou4_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou4_To.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou4_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou4_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou4_To.HighlightText = True
        Me.txtSunpou4_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4_To.Location = New System.Drawing.Point(578, 2)
        Me.txtSunpou4_To.Name = "txtSunpou4_To"
        Me.txtSunpou4_To.orgDisableArrowKeys = False
        Me.txtSunpou4_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtSunpou4_To.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou4_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4_To.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou4_To.Spin.AllowSpin = False
        Me.txtSunpou4_To.Spin.SpinOnKeys = False
        Me.txtSunpou4_To.Spin.Wrap = False
        Me.txtSunpou4_To.TabIndex = 122
        Me.txtSunpou4_To.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        'Label31
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(557, 4)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(20, 21)
        Me.Label31.TabIndex = 120
        Me.Label31.Text = "～"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtSunpou4_Fr
        Me.txtSunpou4_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtSunpou4_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou4_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou4_Fr.DropDown.AllowDrop = False
        Me.txtSunpou4_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou4_Fr.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou4_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou4_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou4_Fr.HighlightText = True
        Me.txtSunpou4_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4_Fr.Location = New System.Drawing.Point(480, 2)
        Me.txtSunpou4_Fr.Name = "txtSunpou4_Fr"
        Me.txtSunpou4_Fr.orgDisableArrowKeys = False
        Me.txtSunpou4_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtSunpou4_Fr.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou4_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou4_Fr.Spin.AllowSpin = False
        Me.txtSunpou4_Fr.Spin.SpinOnKeys = False
        Me.txtSunpou4_Fr.Spin.Wrap = False
        Me.txtSunpou4_Fr.TabIndex = 119
        Me.txtSunpou4_Fr.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        'Label32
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
        'txtSunpou3_To
        Me.txtSunpou3_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtSunpou3_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou3_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou3_To.DropDown.AllowDrop = False
        Me.txtSunpou3_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou3_To.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou3_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou3_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou3_To.HighlightText = True
        Me.txtSunpou3_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3_To.Location = New System.Drawing.Point(184, 1)
        Me.txtSunpou3_To.Name = "txtSunpou3_To"
        Me.txtSunpou3_To.orgDisableArrowKeys = False
        Me.txtSunpou3_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtSunpou3_To.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou3_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3_To.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou3_To.Spin.AllowSpin = False
        Me.txtSunpou3_To.Spin.SpinOnKeys = False
        Me.txtSunpou3_To.Spin.Wrap = False
        Me.txtSunpou3_To.TabIndex = 118
        Me.txtSunpou3_To.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        'Label33
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(163, 3)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(20, 21)
        Me.Label33.TabIndex = 116
        Me.Label33.Text = "～"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtSunpou3_Fr
        Me.txtSunpou3_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtSunpou3_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou3_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou3_Fr.DropDown.AllowDrop = False
        Me.txtSunpou3_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou3_Fr.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou3_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou3_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou3_Fr.HighlightText = True
        Me.txtSunpou3_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3_Fr.Location = New System.Drawing.Point(86, 1)
        Me.txtSunpou3_Fr.Name = "txtSunpou3_Fr"
        Me.txtSunpou3_Fr.orgDisableArrowKeys = False
        Me.txtSunpou3_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtSunpou3_Fr.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou3_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou3_Fr.Spin.AllowSpin = False
        Me.txtSunpou3_Fr.Spin.SpinOnKeys = False
        Me.txtSunpou3_Fr.Spin.Wrap = False
        Me.txtSunpou3_Fr.TabIndex = 115
        Me.txtSunpou3_Fr.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        'Label34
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
        'pnlJoken2Line_3
        Me.pnlJoken2Line_3.Controls.Add(Me.txtSunpou2_To)
        Me.pnlJoken2Line_3.Controls.Add(Me.Label10)
        Me.pnlJoken2Line_3.Controls.Add(Me.txtSunpou2_Fr)
        Me.pnlJoken2Line_3.Controls.Add(Me.Label30)
        Me.pnlJoken2Line_3.Controls.Add(Me.txtSunpou1_To)
        Me.pnlJoken2Line_3.Controls.Add(Me.Label13)
        Me.pnlJoken2Line_3.Controls.Add(Me.txtSunpou1_Fr)
        Me.pnlJoken2Line_3.Controls.Add(Me.Label15)
        Me.pnlJoken2Line_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_3.Location = New System.Drawing.Point(0, 42)
        Me.pnlJoken2Line_3.Name = "pnlJoken2Line_3"
        Me.pnlJoken2Line_3.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_3.TabIndex = 3
        'txtSunpou2_To
        Me.txtSunpou2_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtSunpou2_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou2_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou2_To.DropDown.AllowDrop = False
        Me.txtSunpou2_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou2_To.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou2_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou2_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou2_To.HighlightText = True
        Me.txtSunpou2_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2_To.Location = New System.Drawing.Point(578, 1)
        Me.txtSunpou2_To.Name = "txtSunpou2_To"
        Me.txtSunpou2_To.orgDisableArrowKeys = False
        Me.txtSunpou2_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtSunpou2_To.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou2_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2_To.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou2_To.Spin.AllowSpin = False
        Me.txtSunpou2_To.Spin.SpinOnKeys = False
        Me.txtSunpou2_To.Spin.Wrap = False
        Me.txtSunpou2_To.TabIndex = 114
        Me.txtSunpou2_To.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        'Label10
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(557, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(20, 21)
        Me.Label10.TabIndex = 112
        Me.Label10.Text = "～"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtSunpou2_Fr
        Me.txtSunpou2_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtSunpou2_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou2_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou2_Fr.DropDown.AllowDrop = False
        Me.txtSunpou2_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou2_Fr.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou2_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou2_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou2_Fr.HighlightText = True
        Me.txtSunpou2_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2_Fr.Location = New System.Drawing.Point(480, 1)
        Me.txtSunpou2_Fr.Name = "txtSunpou2_Fr"
        Me.txtSunpou2_Fr.orgDisableArrowKeys = False
        Me.txtSunpou2_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtSunpou2_Fr.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou2_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou2_Fr.Spin.AllowSpin = False
        Me.txtSunpou2_Fr.Spin.SpinOnKeys = False
        Me.txtSunpou2_Fr.Spin.Wrap = False
        Me.txtSunpou2_Fr.TabIndex = 111
        Me.txtSunpou2_Fr.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        'Label30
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
        'txtSunpou1_To
        Me.txtSunpou1_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtSunpou1_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou1_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou1_To.DropDown.AllowDrop = False
        Me.txtSunpou1_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou1_To.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou1_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou1_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou1_To.HighlightText = True
        Me.txtSunpou1_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1_To.Location = New System.Drawing.Point(184, 1)
        Me.txtSunpou1_To.Name = "txtSunpou1_To"
        Me.txtSunpou1_To.orgDisableArrowKeys = False
        Me.txtSunpou1_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtSunpou1_To.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou1_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1_To.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou1_To.Spin.AllowSpin = False
        Me.txtSunpou1_To.Spin.SpinOnKeys = False
        Me.txtSunpou1_To.Spin.Wrap = False
        Me.txtSunpou1_To.TabIndex = 110
        Me.txtSunpou1_To.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        'Label13
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(163, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 21)
        Me.Label13.TabIndex = 108
        Me.Label13.Text = "～"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtSunpou1_Fr
        Me.txtSunpou1_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtSunpou1_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou1_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou1_Fr.DropDown.AllowDrop = False
        Me.txtSunpou1_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou1_Fr.Fields.IntegerPart.GroupSizes = New Integer(-1) {}
        Me.txtSunpou1_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou1_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou1_Fr.HighlightText = True
        Me.txtSunpou1_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1_Fr.Location = New System.Drawing.Point(86, 1)
        Me.txtSunpou1_Fr.Name = "txtSunpou1_Fr"
        Me.txtSunpou1_Fr.orgDisableArrowKeys = False
        Me.txtSunpou1_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtSunpou1_Fr.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtSunpou1_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtSunpou1_Fr.Spin.AllowSpin = False
        Me.txtSunpou1_Fr.Spin.SpinOnKeys = False
        Me.txtSunpou1_Fr.Spin.Wrap = False
        Me.txtSunpou1_Fr.TabIndex = 107
        Me.txtSunpou1_Fr.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        'Label15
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
        'pnlJoken2Line_2
        Me.pnlJoken2Line_2.Controls.Add(Me.Label18)
        Me.pnlJoken2Line_2.Controls.Add(Me.txtHinCd)
        Me.pnlJoken2Line_2.Controls.Add(Me.lblHinRm)
        Me.pnlJoken2Line_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlJoken2Line_2.Name = "pnlJoken2Line_2"
        Me.pnlJoken2Line_2.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_2.TabIndex = 2
        'Label18
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(6, 1)
        Me.Label18.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 19)
        Me.Label18.TabIndex = 72
        Me.Label18.Text = "商品"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtHinCd
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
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
        Me.txtHinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(160, 19)
        Me.txtHinCd.TabIndex = 0
        Me.txtHinCd.Text = "XXXXQXXXXQXXXXQXXXXQ"
        'lblHinRm
        Me.lblHinRm.BackColor = System.Drawing.Color.Transparent
        Me.lblHinRm.ForeColor = System.Drawing.Color.Black
        Me.lblHinRm.Location = New System.Drawing.Point(246, 1)
        Me.lblHinRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinRm.Name = "lblHinRm"
        Me.lblHinRm.Size = New System.Drawing.Size(150, 19)
        Me.lblHinRm.TabIndex = 74
        Me.lblHinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'pnlJoken2Line_1
        Me.pnlJoken2Line_1.Controls.Add(Me.lblTanRm)
        Me.pnlJoken2Line_1.Controls.Add(Me.Label9)
        Me.pnlJoken2Line_1.Controls.Add(Me.txtTanCd)
        Me.pnlJoken2Line_1.Controls.Add(Me.cboJigyou)
        Me.pnlJoken2Line_1.Controls.Add(Me.Label14)
        Me.pnlJoken2Line_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlJoken2Line_1.Name = "pnlJoken2Line_1"
        Me.pnlJoken2Line_1.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_1.TabIndex = 1
        'lblTanRm
        Me.lblTanRm.BackColor = System.Drawing.Color.Transparent
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(534, 1)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblTanRm.TabIndex = 68
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label9
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(6, 1)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 19)
        Me.Label9.TabIndex = 61
        Me.Label9.Text = "事業所"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtTanCd
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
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
        Me.txtTanCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCd.orgNeedKeyDownSansyo = True
        Me.txtTanCd.orgNeedValidCheck = True
        Me.txtTanCd.orgNeedZaikoYou = False
        Me.txtTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(54, 19)
        Me.txtTanCd.TabIndex = 2
        Me.txtTanCd.Text = "XXXX"
        'cboJigyou
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.DisabledForeColor = System.Drawing.Color.Black
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboJigyou.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(86, 1)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(95, 19)
        Me.cboJigyou.Spin.Wrap = False
        Me.cboJigyou.TabIndex = 0
        'Label14
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(400, 1)
        Me.Label14.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 19)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "担当者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'grpJoken1
        Me.grpJoken1.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken1.Controls.Add(Me.pnlJoken1)
        Me.grpJoken1.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken1.Location = New System.Drawing.Point(0, 0)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(784, 124)
        Me.grpJoken1.TabIndex = 1
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "検索条件"
        'pnlJoken1
        Me.pnlJoken1.Controls.Add(Me.lblSrsrchTop)
        Me.pnlJoken1.Controls.Add(Me.pnlLogData)
        Me.pnlJoken1.Controls.Add(Me.lblLogData_Title)
        Me.pnlJoken1.Controls.Add(Me.txtDenNo_To)
        Me.pnlJoken1.Controls.Add(Me.Label7)
        Me.pnlJoken1.Controls.Add(Me.txtDenNo_Fr)
        Me.pnlJoken1.Controls.Add(Me.pnlSortOrder)
        Me.pnlJoken1.Controls.Add(Me.pnlSortField)
        Me.pnlJoken1.Controls.Add(Me.btnSearch)
        Me.pnlJoken1.Controls.Add(Me.txtDenYmd_To)
        Me.pnlJoken1.Controls.Add(Me.Label6)
        Me.pnlJoken1.Controls.Add(Me.txtDenYmd_Fr)
        Me.pnlJoken1.Controls.Add(Me.lblJyuNo_Title)
        Me.pnlJoken1.Controls.Add(Me.Label4)
        Me.pnlJoken1.Controls.Add(Me.pnlKeijoFl)
        Me.pnlJoken1.Controls.Add(Me.Label3)
        Me.pnlJoken1.Controls.Add(Me.txtJyuNo_To)
        Me.pnlJoken1.Controls.Add(Me.lblJyuNo_Between)
        Me.pnlJoken1.Controls.Add(Me.txtJyuNo_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label2)
        Me.pnlJoken1.Controls.Add(Me.lblKanseihinRm)
        Me.pnlJoken1.Controls.Add(Me.txtKanseihinCd)
        Me.pnlJoken1.Controls.Add(Me.Label1)
        Me.pnlJoken1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken1.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken1.Name = "pnlJoken1"
        Me.pnlJoken1.Size = New System.Drawing.Size(778, 105)
        Me.pnlJoken1.TabIndex = 0
        'lblSrsrchTop
        Me.lblSrsrchTop.AutoSize = True
        Me.lblSrsrchTop.Location = New System.Drawing.Point(606, 85)
        Me.lblSrsrchTop.Name = "lblSrsrchTop"
        Me.lblSrsrchTop.Size = New System.Drawing.Size(168, 13)
        Me.lblSrsrchTop.TabIndex = 183
        Me.lblSrsrchTop.Text = "上位999999999件を抜粋中"
        'pnlLogData
        Me.pnlLogData.BackColor = System.Drawing.Color.Transparent
        Me.pnlLogData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLogData.Controls.Add(Me.radLogData_Declude)
        Me.pnlLogData.Controls.Add(Me.radLogData_Include)
        Me.pnlLogData.Location = New System.Drawing.Point(400, 22)
        Me.pnlLogData.Name = "pnlLogData"
        Me.pnlLogData.Size = New System.Drawing.Size(163, 19)
        Me.pnlLogData.TabIndex = 3
        'radLogData_Declude
        Me.radLogData_Declude.AutoSize = True
        Me.radLogData_Declude.Checked = True
        Me.radLogData_Declude.Location = New System.Drawing.Point(74, 0)
        Me.radLogData_Declude.Name = "radLogData_Declude"
        Me.radLogData_Declude.Size = New System.Drawing.Size(81, 17)
        Me.radLogData_Declude.TabIndex = 1
        Me.radLogData_Declude.TabStop = True
        Me.radLogData_Declude.Text = "含めない"
        Me.radLogData_Declude.UseVisualStyleBackColor = True
        'radLogData_Include
        Me.radLogData_Include.AutoSize = True
        Me.radLogData_Include.Location = New System.Drawing.Point(3, 0)
        Me.radLogData_Include.Name = "radLogData_Include"
        Me.radLogData_Include.Size = New System.Drawing.Size(67, 17)
        Me.radLogData_Include.TabIndex = 0
        Me.radLogData_Include.Text = "含める"
        Me.radLogData_Include.UseVisualStyleBackColor = True
        'lblLogData_Title
        Me.lblLogData_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblLogData_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLogData_Title.ForeColor = System.Drawing.Color.Black
        Me.lblLogData_Title.Location = New System.Drawing.Point(320, 22)
        Me.lblLogData_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblLogData_Title.Name = "lblLogData_Title"
        Me.lblLogData_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblLogData_Title.TabIndex = 7
        Me.lblLogData_Title.Text = "削除伝票"
        Me.lblLogData_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtDenNo_To
        Me.txtDenNo_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtDenNo_To.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Reject
        Me.txtDenNo_To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtDenNo_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo_To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtDenNo_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenNo_To.Format = "9"
        Me.txtDenNo_To.HighlightText = True
        Me.txtDenNo_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo_To.Location = New System.Drawing.Point(193, 22)
        Me.txtDenNo_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo_To.MaxLength = 9
        Me.txtDenNo_To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNo_To.Name = "txtDenNo_To"
        Me.txtDenNo_To.Size = New System.Drawing.Size(74, 19)
        Me.txtDenNo_To.TabIndex = 2
        Me.txtDenNo_To.Text = "999999999"
        'Label7
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(168, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 21)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "～"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtDenNo_Fr
        Me.txtDenNo_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtDenNo_Fr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Reject
        Me.txtDenNo_Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtDenNo_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo_Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtDenNo_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenNo_Fr.Format = "9"
        Me.txtDenNo_Fr.HighlightText = True
        Me.txtDenNo_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo_Fr.Location = New System.Drawing.Point(86, 22)
        Me.txtDenNo_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo_Fr.MaxLength = 9
        Me.txtDenNo_Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNo_Fr.Name = "txtDenNo_Fr"
        Me.txtDenNo_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtDenNo_Fr.TabIndex = 1
        Me.txtDenNo_Fr.Text = "999999999"
        'pnlSortOrder
        Me.pnlSortOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSortOrder.BackColor = System.Drawing.Color.Transparent
        Me.pnlSortOrder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSortOrder.Controls.Add(Me.radSortOrder_Asc)
        Me.pnlSortOrder.Controls.Add(Me.radSortOrder_Desc)
        Me.pnlSortOrder.Location = New System.Drawing.Point(595, 62)
        Me.pnlSortOrder.Name = "pnlSortOrder"
        Me.pnlSortOrder.Size = New System.Drawing.Size(179, 19)
        Me.pnlSortOrder.TabIndex = 21
        'radSortOrder_Asc
        Me.radSortOrder_Asc.AutoSize = True
        Me.radSortOrder_Asc.Location = New System.Drawing.Point(84, 0)
        Me.radSortOrder_Asc.Name = "radSortOrder_Asc"
        Me.radSortOrder_Asc.Size = New System.Drawing.Size(53, 17)
        Me.radSortOrder_Asc.TabIndex = 1
        Me.radSortOrder_Asc.Text = "昇順"
        Me.radSortOrder_Asc.UseVisualStyleBackColor = True
        'radSortOrder_Desc
        Me.radSortOrder_Desc.AutoSize = True
        Me.radSortOrder_Desc.Checked = True
        Me.radSortOrder_Desc.Location = New System.Drawing.Point(3, 0)
        Me.radSortOrder_Desc.Name = "radSortOrder_Desc"
        Me.radSortOrder_Desc.Size = New System.Drawing.Size(53, 17)
        Me.radSortOrder_Desc.TabIndex = 0
        Me.radSortOrder_Desc.TabStop = True
        Me.radSortOrder_Desc.Text = "降順"
        Me.radSortOrder_Desc.UseVisualStyleBackColor = True
        'pnlSortField
        Me.pnlSortField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSortField.BackColor = System.Drawing.Color.Transparent
        Me.pnlSortField.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSortField.Controls.Add(Me.radSortField_DenNo)
        Me.pnlSortField.Controls.Add(Me.radSortField_DenYmd)
        Me.pnlSortField.Location = New System.Drawing.Point(595, 27)
        Me.pnlSortField.Name = "pnlSortField"
        Me.pnlSortField.Size = New System.Drawing.Size(179, 36)
        Me.pnlSortField.TabIndex = 20
        'radSortField_DenNo
        Me.radSortField_DenNo.AutoSize = True
        Me.radSortField_DenNo.Location = New System.Drawing.Point(3, 16)
        Me.radSortField_DenNo.Name = "radSortField_DenNo"
        Me.radSortField_DenNo.Size = New System.Drawing.Size(81, 17)
        Me.radSortField_DenNo.TabIndex = 1
        Me.radSortField_DenNo.Text = "伝票No順"
        Me.radSortField_DenNo.UseVisualStyleBackColor = True
        'radSortField_DenYmd
        Me.radSortField_DenYmd.AutoSize = True
        Me.radSortField_DenYmd.Checked = True
        Me.radSortField_DenYmd.Location = New System.Drawing.Point(3, 0)
        Me.radSortField_DenYmd.Name = "radSortField_DenYmd"
        Me.radSortField_DenYmd.Size = New System.Drawing.Size(151, 17)
        Me.radSortField_DenYmd.TabIndex = 0
        Me.radSortField_DenYmd.TabStop = True
        Me.radSortField_DenYmd.Text = "伝票日付・伝票No順"
        Me.radSortField_DenYmd.UseVisualStyleBackColor = True
        'btnSearch
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(640, 1)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(135, 22)
        Me.btnSearch.TabIndex = 19
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        'txtDenYmd_To
        Me.txtDenYmd_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtDenYmd_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmd_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenYmd_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenYmd_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmd_To.HighlightText = GrapeCity.Win.Editors.HighlightText.Field
        Me.txtDenYmd_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmd_To.Location = New System.Drawing.Point(211, 43)
        Me.txtDenYmd_To.Name = "txtDenYmd_To"
        Me.txtDenYmd_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtDenYmd_To.orgMaxValue = "9999/12/31"
        Me.txtDenYmd_To.orgMinValue = "0001/01/01"
        Me.txtDenYmd_To.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmd_To.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmd_To.TabIndex = 5
        Me.txtDenYmd_To.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        'Label6
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(187, 43)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 21)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "～"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtDenYmd_Fr
        Me.txtDenYmd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtDenYmd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenYmd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenYmd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmd_Fr.HighlightText = GrapeCity.Win.Editors.HighlightText.Field
        Me.txtDenYmd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmd_Fr.Location = New System.Drawing.Point(86, 43)
        Me.txtDenYmd_Fr.Name = "txtDenYmd_Fr"
        Me.txtDenYmd_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtDenYmd_Fr.orgMaxValue = "9999/12/31"
        Me.txtDenYmd_Fr.orgMinValue = "0001/01/01"
        Me.txtDenYmd_Fr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmd_Fr.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmd_Fr.TabIndex = 4
        Me.txtDenYmd_Fr.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        'lblJyuNo_Title
        Me.lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_Title.Location = New System.Drawing.Point(6, 64)
        Me.lblJyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo_Title.Name = "lblJyuNo_Title"
        Me.lblJyuNo_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblJyuNo_Title.TabIndex = 15
        Me.lblJyuNo_Title.Text = "受注No"
        Me.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label4
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(320, 43)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 19)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "状況"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'pnlKeijoFl
        Me.pnlKeijoFl.BackColor = System.Drawing.Color.Transparent
        Me.pnlKeijoFl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlKeijoFl.Controls.Add(Me.chkPrdState_Start)
        Me.pnlKeijoFl.Controls.Add(Me.chkPrdState_Finish)
        Me.pnlKeijoFl.Controls.Add(Me.chkPrdState_Mi)
        Me.pnlKeijoFl.Location = New System.Drawing.Point(370, 43)
        Me.pnlKeijoFl.Name = "pnlKeijoFl"
        Me.pnlKeijoFl.Size = New System.Drawing.Size(193, 19)
        Me.pnlKeijoFl.TabIndex = 6
        'chkPrdState_Start
        Me.chkPrdState_Start.AutoSize = True
        Me.chkPrdState_Start.Location = New System.Drawing.Point(135, 0)
        Me.chkPrdState_Start.Name = "chkPrdState_Start"
        Me.chkPrdState_Start.Size = New System.Drawing.Size(54, 17)
        Me.chkPrdState_Start.TabIndex = 2
        Me.chkPrdState_Start.Text = "完成"
        Me.chkPrdState_Start.UseVisualStyleBackColor = True
        'chkPrdState_Finish
        Me.chkPrdState_Finish.AutoSize = True
        Me.chkPrdState_Finish.Location = New System.Drawing.Point(65, 0)
        Me.chkPrdState_Finish.Name = "chkPrdState_Finish"
        Me.chkPrdState_Finish.Size = New System.Drawing.Size(68, 17)
        Me.chkPrdState_Finish.TabIndex = 1
        Me.chkPrdState_Finish.Text = "生産中"
        Me.chkPrdState_Finish.UseVisualStyleBackColor = True
        'chkPrdState_Mi
        Me.chkPrdState_Mi.AutoSize = True
        Me.chkPrdState_Mi.Location = New System.Drawing.Point(2, 0)
        Me.chkPrdState_Mi.Name = "chkPrdState_Mi"
        Me.chkPrdState_Mi.Size = New System.Drawing.Size(68, 17)
        Me.chkPrdState_Mi.TabIndex = 0
        Me.chkPrdState_Mi.Text = "未着手"
        Me.chkPrdState_Mi.UseVisualStyleBackColor = True
        'Label3
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(6, 43)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 19)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "伝票日付"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtJyuNo_To
        Me.txtJyuNo_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtJyuNo_To.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Reject
        Me.txtJyuNo_To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtJyuNo_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNo_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtJyuNo_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtJyuNo_To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtJyuNo_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJyuNo_To.Format = "Aa9"
        Me.txtJyuNo_To.HighlightText = True
        Me.txtJyuNo_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNo_To.Location = New System.Drawing.Point(193, 64)
        Me.txtJyuNo_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtJyuNo_To.MaxLength = 9
        Me.txtJyuNo_To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNo_To.Name = "txtJyuNo_To"
        Me.txtJyuNo_To.Size = New System.Drawing.Size(74, 19)
        Me.txtJyuNo_To.TabIndex = 8
        Me.txtJyuNo_To.Text = "XXXXQXXXX"
        'lblJyuNo_Between
        Me.lblJyuNo_Between.BackColor = System.Drawing.Color.Transparent
        Me.lblJyuNo_Between.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_Between.Location = New System.Drawing.Point(168, 63)
        Me.lblJyuNo_Between.Name = "lblJyuNo_Between"
        Me.lblJyuNo_Between.Size = New System.Drawing.Size(20, 21)
        Me.lblJyuNo_Between.TabIndex = 17
        Me.lblJyuNo_Between.Text = "～"
        Me.lblJyuNo_Between.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtJyuNo_Fr
        Me.txtJyuNo_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtJyuNo_Fr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Reject
        Me.txtJyuNo_Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtJyuNo_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNo_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtJyuNo_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtJyuNo_Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtJyuNo_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJyuNo_Fr.Format = "Aa9"
        Me.txtJyuNo_Fr.HighlightText = True
        Me.txtJyuNo_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNo_Fr.Location = New System.Drawing.Point(86, 64)
        Me.txtJyuNo_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtJyuNo_Fr.MaxLength = 9
        Me.txtJyuNo_Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNo_Fr.Name = "txtJyuNo_Fr"
        Me.txtJyuNo_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtJyuNo_Fr.TabIndex = 7
        Me.txtJyuNo_Fr.Text = "XXXXQXXXX"
        'Label2
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "伝票No"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblKanseihinRm
        Me.lblKanseihinRm.BackColor = System.Drawing.Color.Transparent
        Me.lblKanseihinRm.ForeColor = System.Drawing.Color.Black
        Me.lblKanseihinRm.Location = New System.Drawing.Point(252, 1)
        Me.lblKanseihinRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKanseihinRm.Name = "lblKanseihinRm"
        Me.lblKanseihinRm.Size = New System.Drawing.Size(150, 19)
        Me.lblKanseihinRm.TabIndex = 2
        Me.lblKanseihinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblKanseihinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtKanseihinCd
        Me.txtKanseihinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Reject
        Me.txtKanseihinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtKanseihinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKanseihinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKanseihinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKanseihinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtKanseihinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKanseihinCd.Format = "Aa9#"
        Me.txtKanseihinCd.HighlightText = True
        Me.txtKanseihinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKanseihinCd.Location = New System.Drawing.Point(86, 1)
        Me.txtKanseihinCd.MaxLength = 20
        Me.txtKanseihinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKanseihinCd.Name = "txtKanseihinCd"
        Me.txtKanseihinCd.orgInvalidCdClear = True
        Me.txtKanseihinCd.orgLabelNm1 = Nothing
        Me.txtKanseihinCd.orgLabelNm2 = Nothing
        Me.txtKanseihinCd.orgLabelRm = Me.lblKanseihinRm
        Me.txtKanseihinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKanseihinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtKanseihinCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKanseihinCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKanseihinCd.orgNeedKeyDownSansyo = True
        Me.txtKanseihinCd.orgNeedValidCheck = True
        Me.txtKanseihinCd.orgNeedZaikoYou = False
        Me.txtKanseihinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKanseihinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtKanseihinCd.Size = New System.Drawing.Size(160, 19)
        Me.txtKanseihinCd.TabIndex = 0
        Me.txtKanseihinCd.Text = "XXXXXXXXXQXXXXXXXXXQ"
        'Label1
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "完成品"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'FRM_FK03_PRD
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
        Me.MinimumSize = New System.Drawing.Size(740, 480)
        Me.Name = "FRM_FK03_PRD"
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
        Me.Panel1.ResumeLayout(False)
        Me.pnlCheckMk.ResumeLayout(False)
        Me.pnlCheckMk.PerformLayout()
        CType(Me.txtInpmanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_6.ResumeLayout(False)
        CType(Me.txtDenpyoKin_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou_Like, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenpyoKin_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_5.ResumeLayout(False)
        CType(Me.txtHinNm_Like, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_4.ResumeLayout(False)
        CType(Me.txtSunpou4_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou4_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_3.ResumeLayout(False)
        CType(Me.txtSunpou2_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou2_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_2.ResumeLayout(False)
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_1.ResumeLayout(False)
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken1.ResumeLayout(False)
        Me.pnlJoken1.ResumeLayout(False)
        Me.pnlJoken1.PerformLayout()
        Me.pnlLogData.ResumeLayout(False)
        Me.pnlLogData.PerformLayout()
        CType(Me.txtDenNo_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNo_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSortOrder.ResumeLayout(False)
        Me.pnlSortOrder.PerformLayout()
        Me.pnlSortField.ResumeLayout(False)
        Me.pnlSortField.PerformLayout()
        CType(Me.txtDenYmd_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKeijoFl.ResumeLayout(False)
        Me.pnlKeijoFl.PerformLayout()
        CType(Me.txtJyuNo_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNo_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
