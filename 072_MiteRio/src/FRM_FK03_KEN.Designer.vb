Partial Class FRM_FK03_KEN
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType9 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_FK03_KEN))
        Me.tlpFoot = New System.Windows.Forms.TableLayoutPanel()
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
        Me.btnJokenInit = New System.Windows.Forms.Button()
        Me.btnSyousai = New System.Windows.Forms.Button()
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.pnlJoken2 = New System.Windows.Forms.Panel()
        Me.pnlJoken2Line_6 = New System.Windows.Forms.Panel()
        Me.lblInpmanRm = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtInpmanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.pnlJoken2Line_5 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtKikaku_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinNm_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblKikaku_Title = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.pnlJoken2Line_4 = New System.Windows.Forms.Panel()
        Me.lblHinRm = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.pnlJoken2Line_1 = New System.Windows.Forms.Panel()
        Me.pnlJoken2Line_3 = New System.Windows.Forms.Panel()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblBukaRm = New System.Windows.Forms.Label()
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.pnlJoken2Line_2 = New System.Windows.Forms.Panel()
        Me.txtLeaseEndYmd_To = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblStartYmd_Title = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLeaseEndYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.pnlJoken1 = New System.Windows.Forms.Panel()
        Me.lblStateHyoji = New System.Windows.Forms.Label()
        Me.lblSrsrchTop = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtHenkYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtHenkYmd_To = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtKensyuNo_Fr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtKensyuNo_To = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHikSoukoRm = New System.Windows.Forms.Label()
        Me.txtHikSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHikiSouko_Title = New System.Windows.Forms.Label()
        Me.lblGenbaNm_Fukumu = New System.Windows.Forms.Label()
        Me.txtGenbaNm_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblGenbaRm = New System.Windows.Forms.Label()
        Me.txtGenbaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTokskCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTokskRm = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtLastChgYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label17 = New System.Windows.Forms.Label()
        Me.pnlLogData = New System.Windows.Forms.Panel()
        Me.radLogData_Declude = New MiteRio.Ctl_ColorRadio()
        Me.radLogData_Include = New MiteRio.Ctl_ColorRadio()
        Me.lblLogData_Title = New System.Windows.Forms.Label()
        Me.pnlSortOrder = New System.Windows.Forms.Panel()
        Me.radSortOrder_Asc = New MiteRio.Ctl_ColorRadio()
        Me.radSortOrder_Desc = New MiteRio.Ctl_ColorRadio()
        Me.pnlSortField = New System.Windows.Forms.Panel()
        Me.radSortField_MntYmd = New MiteRio.Ctl_ColorRadio()
        Me.radSortField_DenNo = New MiteRio.Ctl_ColorRadio()
        Me.radSortField_DenYmd = New MiteRio.Ctl_ColorRadio()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtKensyuYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtKensyuYmd_To = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bgwKnsk = New System.ComponentModel.BackgroundWorker()
        Me.bgwKick = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtBikou_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label24 = New System.Windows.Forms.Label()
        Me.tlpFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKekka.SuspendLayout()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken2.SuspendLayout()
        Me.pnlJoken2.SuspendLayout()
        Me.pnlJoken2Line_6.SuspendLayout()
        CType(Me.txtInpmanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_5.SuspendLayout()
        CType(Me.txtKikaku_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_4.SuspendLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_3.SuspendLayout()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_2.SuspendLayout()
        CType(Me.txtLeaseEndYmd_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLeaseEndYmd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken1.SuspendLayout()
        Me.pnlJoken1.SuspendLayout()
        CType(Me.txtHenkYmd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenkYmd_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensyuNo_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensyuNo_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHikSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLastChgYmd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLogData.SuspendLayout()
        Me.pnlSortOrder.SuspendLayout()
        Me.pnlSortField.SuspendLayout()
        CType(Me.txtKensyuYmd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensyuYmd_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou_Like, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.tlpFoot.Controls.Add(Me.btnAll, 2, 0)
        Me.tlpFoot.Controls.Add(Me.btnNone, 3, 0)
        Me.tlpFoot.Controls.Add(Me.btnSelect, 5, 0)
        Me.tlpFoot.Controls.Add(Me.btnCancel, 6, 0)
        Me.tlpFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFoot.Location = New System.Drawing.Point(0, 527)
        Me.tlpFoot.Name = "tlpFoot"
        Me.tlpFoot.RowCount = 1
        Me.tlpFoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.Size = New System.Drawing.Size(804, 34)
        Me.tlpFoot.TabIndex = 2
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
        Me.btnSelect.Location = New System.Drawing.Point(559, 3)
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
        Me.btnCancel.Location = New System.Drawing.Point(683, 3)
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
        Me.pnlTitle.Size = New System.Drawing.Size(804, 22)
        Me.pnlTitle.TabIndex = 0
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(700, 4)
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
        Me.pnl1.Controls.Add(Me.btnJokenInit)
        Me.pnl1.Controls.Add(Me.btnSyousai)
        Me.pnl1.Controls.Add(Me.grpJoken2)
        Me.pnl1.Controls.Add(Me.grpJoken1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 22)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(804, 505)
        Me.pnl1.TabIndex = 1
        '
        'grpKekka
        '
        Me.grpKekka.Controls.Add(Me.spd1)
        Me.grpKekka.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKekka.Location = New System.Drawing.Point(0, 292)
        Me.grpKekka.Name = "grpKekka"
        Me.grpKekka.Size = New System.Drawing.Size(804, 213)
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
        Me.spd1.Size = New System.Drawing.Size(798, 194)
        Me.spd1.TabIndex = 17
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1.SetViewportLeftColumn(0, 0, 3)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 52
        Me.spd1_Main.RowCount = 50
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Horizontal, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).Value = "□"
        Me.spd1_Main.Cells.Get(0, 1).Value = "XXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 2).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 3).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 4).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 5).Value = "ＫＫＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 7).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 8).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 9).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 10).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 10).Value = 999
        Me.spd1_Main.Cells.Get(0, 11).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 12).ParseFormatString = "yyyy/MM/dd H:mm:ss"
        Me.spd1_Main.Cells.Get(0, 12).Value = New Date(2012, 6, 19, 0, 0, 0, 0)
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "検収No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "検収日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "返却日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "リース止日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "引取倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "得意先名１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "得意先名２"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "現場名１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "担当者略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "明細数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "入力者略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "最終更新日時"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).CellType = CellType1
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Label = "削除"
        Me.spd1_Main.Columns.Get(0).Locked = True
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 45.0!
        Me.spd1_Main.Columns.Get(1).CellType = CellType2
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(1).Label = "検収No"
        Me.spd1_Main.Columns.Get(1).Locked = True
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 75.0!
        Me.spd1_Main.Columns.Get(2).CellType = CellType3
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Label = "検収日"
        Me.spd1_Main.Columns.Get(2).Locked = True
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 90.0!
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Label = "返却日"
        Me.spd1_Main.Columns.Get(3).Locked = True
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 90.0!
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Label = "リース止日"
        Me.spd1_Main.Columns.Get(4).Locked = True
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 90.0!
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(5).Label = "引取倉庫"
        Me.spd1_Main.Columns.Get(5).Locked = True
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 80.0!
        Me.spd1_Main.Columns.Get(6).CellType = CellType4
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(6).Label = "得意先名１"
        Me.spd1_Main.Columns.Get(6).Locked = True
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(6).Width = 210.0!
        Me.spd1_Main.Columns.Get(7).CellType = CellType5
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(7).Label = "得意先名２"
        Me.spd1_Main.Columns.Get(7).Locked = True
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Width = 94.0!
        Me.spd1_Main.Columns.Get(8).CellType = CellType6
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(8).Label = "現場名１"
        Me.spd1_Main.Columns.Get(8).Locked = True
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 210.0!
        Me.spd1_Main.Columns.Get(9).CellType = CellType7
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(9).Label = "担当者略名"
        Me.spd1_Main.Columns.Get(9).Locked = True
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 85.0!
        Me.spd1_Main.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(10).Label = "明細数"
        Me.spd1_Main.Columns.Get(10).Locked = True
        Me.spd1_Main.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(11).CellType = CellType8
        Me.spd1_Main.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(11).Label = "入力者略名"
        Me.spd1_Main.Columns.Get(11).Locked = True
        Me.spd1_Main.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(11).Width = 85.0!
        CellType9.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        CellType9.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        CellType9.DateDefault = New Date(2012, 6, 21, 15, 31, 50, 0)
        CellType9.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.UserDefined
        CellType9.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        CellType9.TimeDefault = New Date(2012, 6, 21, 15, 31, 50, 0)
        CellType9.UserDefinedFormat = "yyyy/MM/dd HH:mm:ss"
        Me.spd1_Main.Columns.Get(12).CellType = CellType9
        Me.spd1_Main.Columns.Get(12).Label = "最終更新日時"
        Me.spd1_Main.Columns.Get(12).Locked = True
        Me.spd1_Main.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(12).Width = 140.0!
        Me.spd1_Main.Columns.Get(13).Locked = True
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FrozenColumnCount = 3
        Me.spd1_Main.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Cells.Get(2, 0).Value = "3"
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.Rows.Default.Resizable = False
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.Rows.Default.Height = 17.0!
        Me.spd1_Main.Rows.Default.Resizable = False
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        '
        'btnJokenInit
        '
        Me.btnJokenInit.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnJokenInit.ForeColor = System.Drawing.Color.White
        Me.btnJokenInit.Location = New System.Drawing.Point(133, 121)
        Me.btnJokenInit.Name = "btnJokenInit"
        Me.btnJokenInit.Size = New System.Drawing.Size(135, 22)
        Me.btnJokenInit.TabIndex = 105
        Me.btnJokenInit.Text = "条件初期化(&I)"
        Me.btnJokenInit.UseVisualStyleBackColor = False
        '
        'btnSyousai
        '
        Me.btnSyousai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyousai.ForeColor = System.Drawing.Color.White
        Me.btnSyousai.Location = New System.Drawing.Point(67, 121)
        Me.btnSyousai.Name = "btnSyousai"
        Me.btnSyousai.Size = New System.Drawing.Size(61, 22)
        Me.btnSyousai.TabIndex = 2
        Me.btnSyousai.Text = "－(F8)"
        Me.btnSyousai.UseVisualStyleBackColor = False
        '
        'grpJoken2
        '
        Me.grpJoken2.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken2.Controls.Add(Me.pnlJoken2)
        Me.grpJoken2.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken2.Location = New System.Drawing.Point(0, 128)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(804, 164)
        Me.grpJoken2.TabIndex = 3
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "詳細条件"
        '
        'pnlJoken2
        '
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_6)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_5)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_4)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_1)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_3)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_2)
        Me.pnlJoken2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken2.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken2.Name = "pnlJoken2"
        Me.pnlJoken2.Size = New System.Drawing.Size(798, 145)
        Me.pnlJoken2.TabIndex = 0
        '
        'pnlJoken2Line_6
        '
        Me.pnlJoken2Line_6.Controls.Add(Me.lblInpmanRm)
        Me.pnlJoken2Line_6.Controls.Add(Me.Label27)
        Me.pnlJoken2Line_6.Controls.Add(Me.txtInpmanCd)
        Me.pnlJoken2Line_6.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_6.Location = New System.Drawing.Point(0, 105)
        Me.pnlJoken2Line_6.Name = "pnlJoken2Line_6"
        Me.pnlJoken2Line_6.Size = New System.Drawing.Size(798, 21)
        Me.pnlJoken2Line_6.TabIndex = 6
        '
        'lblInpmanRm
        '
        Me.lblInpmanRm.BackColor = System.Drawing.Color.Transparent
        Me.lblInpmanRm.ForeColor = System.Drawing.Color.Black
        Me.lblInpmanRm.Location = New System.Drawing.Point(140, 1)
        Me.lblInpmanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblInpmanRm.Name = "lblInpmanRm"
        Me.lblInpmanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblInpmanRm.TabIndex = 87
        Me.lblInpmanRm.Text = "ＫＫＫＫＱ"
        Me.lblInpmanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.Label27.TabIndex = 85
        Me.Label27.Text = "入力者"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInpmanCd
        '
        Me.txtInpmanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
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
        Me.txtInpmanCd.orgGenbaCdText = Nothing
        Me.txtInpmanCd.orgGetSoukoZaikoNotNeed = True
        Me.txtInpmanCd.orgHinBnrCd1Text = Nothing
        Me.txtInpmanCd.orgHinBnrCd2Text = Nothing
        Me.txtInpmanCd.orgHinBnrCd3Text = Nothing
        Me.txtInpmanCd.orgInvalidCdClear = True
        Me.txtInpmanCd.orgLabelNm1 = Nothing
        Me.txtInpmanCd.orgLabelNm2 = Nothing
        Me.txtInpmanCd.orgLabelRm = Me.lblInpmanRm
        Me.txtInpmanCd.orgNeedKeyDownSansyo = True
        Me.txtInpmanCd.orgNeedTanpinFl = FKDef.genmFindTapinFl.All
        Me.txtInpmanCd.orgNeedValidCheck = True
        Me.txtInpmanCd.orgNeedZaikoYou = False
        Me.txtInpmanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtInpmanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpmanCd.orgTokskCdText = Nothing
        Me.txtInpmanCd.Size = New System.Drawing.Size(54, 19)
        Me.txtInpmanCd.TabIndex = 0
        Me.txtInpmanCd.Text = "XXXX"
        '
        'pnlJoken2Line_5
        '
        Me.pnlJoken2Line_5.Controls.Add(Me.Label19)
        Me.pnlJoken2Line_5.Controls.Add(Me.Label21)
        Me.pnlJoken2Line_5.Controls.Add(Me.txtKikaku_Like)
        Me.pnlJoken2Line_5.Controls.Add(Me.txtHinNm_Like)
        Me.pnlJoken2Line_5.Controls.Add(Me.lblKikaku_Title)
        Me.pnlJoken2Line_5.Controls.Add(Me.Label20)
        Me.pnlJoken2Line_5.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_5.Location = New System.Drawing.Point(0, 84)
        Me.pnlJoken2Line_5.Name = "pnlJoken2Line_5"
        Me.pnlJoken2Line_5.Size = New System.Drawing.Size(798, 21)
        Me.pnlJoken2Line_5.TabIndex = 5
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(610, 1)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(49, 19)
        Me.Label19.TabIndex = 82
        Me.Label19.Text = "を含む"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(6, 1)
        Me.Label21.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 19)
        Me.Label21.TabIndex = 77
        Me.Label21.Text = "品名"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKikaku_Like
        '
        Me.txtKikaku_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikaku_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Control
        Me.txtKikaku_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikaku_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKikaku_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKikaku_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKikaku_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKikaku_Like.HighlightText = True
        Me.txtKikaku_Like.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikaku_Like.Location = New System.Drawing.Point(460, 1)
        Me.txtKikaku_Like.MaxLength = 20
        Me.txtKikaku_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKikaku_Like.Name = "txtKikaku_Like"
        Me.txtKikaku_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtKikaku_Like.TabIndex = 2
        Me.txtKikaku_Like.Text = "XXXXQXXXXQXXXXQXXXXQ"
        '
        'txtHinNm_Like
        '
        Me.txtHinNm_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinNm_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Control
        Me.txtHinNm_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinNm_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinNm_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinNm_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinNm_Like.HighlightText = True
        Me.txtHinNm_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm_Like.Location = New System.Drawing.Point(86, 1)
        Me.txtHinNm_Like.MaxLength = 20
        Me.txtHinNm_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm_Like.Name = "txtHinNm_Like"
        Me.txtHinNm_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtHinNm_Like.TabIndex = 1
        Me.txtHinNm_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblKikaku_Title
        '
        Me.lblKikaku_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKikaku_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKikaku_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKikaku_Title.Location = New System.Drawing.Point(380, 1)
        Me.lblKikaku_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKikaku_Title.Name = "lblKikaku_Title"
        Me.lblKikaku_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblKikaku_Title.TabIndex = 80
        Me.lblKikaku_Title.Text = "管理番号"
        Me.lblKikaku_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(236, 1)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(49, 19)
        Me.Label20.TabIndex = 79
        Me.Label20.Text = "を含む"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlJoken2Line_4
        '
        Me.pnlJoken2Line_4.Controls.Add(Me.Label23)
        Me.pnlJoken2Line_4.Controls.Add(Me.txtBikou_Like)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label24)
        Me.pnlJoken2Line_4.Controls.Add(Me.lblHinRm)
        Me.pnlJoken2Line_4.Controls.Add(Me.Label18)
        Me.pnlJoken2Line_4.Controls.Add(Me.txtHinCd)
        Me.pnlJoken2Line_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_4.Location = New System.Drawing.Point(0, 63)
        Me.pnlJoken2Line_4.Name = "pnlJoken2Line_4"
        Me.pnlJoken2Line_4.Size = New System.Drawing.Size(798, 21)
        Me.pnlJoken2Line_4.TabIndex = 4
        '
        'lblHinRm
        '
        Me.lblHinRm.BackColor = System.Drawing.Color.Transparent
        Me.lblHinRm.ForeColor = System.Drawing.Color.Black
        Me.lblHinRm.Location = New System.Drawing.Point(211, 1)
        Me.lblHinRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinRm.Name = "lblHinRm"
        Me.lblHinRm.Size = New System.Drawing.Size(150, 19)
        Me.lblHinRm.TabIndex = 74
        Me.lblHinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.Label18.TabIndex = 72
        Me.Label18.Text = "商品"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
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
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgGenbaCdText = Nothing
        Me.txtHinCd.orgGetSoukoZaikoNotNeed = True
        Me.txtHinCd.orgHinBnrCd1Text = Nothing
        Me.txtHinCd.orgHinBnrCd2Text = Nothing
        Me.txtHinCd.orgHinBnrCd3Text = Nothing
        Me.txtHinCd.orgInvalidCdClear = True
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblHinRm
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedTanpinFl = FKDef.genmFindTapinFl.All
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.orgTokskCdText = Nothing
        Me.txtHinCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHinCd.TabIndex = 1
        Me.txtHinCd.Text = "XXXXQXXXXQXXXX"
        '
        'pnlJoken2Line_1
        '
        Me.pnlJoken2Line_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_1.Location = New System.Drawing.Point(0, 42)
        Me.pnlJoken2Line_1.Name = "pnlJoken2Line_1"
        Me.pnlJoken2Line_1.Size = New System.Drawing.Size(798, 21)
        Me.pnlJoken2Line_1.TabIndex = 1
        '
        'pnlJoken2Line_3
        '
        Me.pnlJoken2Line_3.Controls.Add(Me.lblTanRm)
        Me.pnlJoken2Line_3.Controls.Add(Me.Label9)
        Me.pnlJoken2Line_3.Controls.Add(Me.txtTanCd)
        Me.pnlJoken2Line_3.Controls.Add(Me.cboJigyou)
        Me.pnlJoken2Line_3.Controls.Add(Me.Label14)
        Me.pnlJoken2Line_3.Controls.Add(Me.Label11)
        Me.pnlJoken2Line_3.Controls.Add(Me.lblBukaRm)
        Me.pnlJoken2Line_3.Controls.Add(Me.txtBukaCd)
        Me.pnlJoken2Line_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_3.Location = New System.Drawing.Point(0, 21)
        Me.pnlJoken2Line_3.Name = "pnlJoken2Line_3"
        Me.pnlJoken2Line_3.Size = New System.Drawing.Size(798, 21)
        Me.pnlJoken2Line_3.TabIndex = 3
        '
        'lblTanRm
        '
        Me.lblTanRm.BackColor = System.Drawing.Color.Transparent
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(514, 1)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblTanRm.TabIndex = 68
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.Label9.TabIndex = 61
        Me.Label9.Text = "事業所"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(460, 1)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.orgGenbaCdText = Nothing
        Me.txtTanCd.orgGetSoukoZaikoNotNeed = True
        Me.txtTanCd.orgHinBnrCd1Text = Nothing
        Me.txtTanCd.orgHinBnrCd2Text = Nothing
        Me.txtTanCd.orgHinBnrCd3Text = Nothing
        Me.txtTanCd.orgInvalidCdClear = True
        Me.txtTanCd.orgLabelNm1 = Nothing
        Me.txtTanCd.orgLabelNm2 = Nothing
        Me.txtTanCd.orgLabelRm = Me.lblTanRm
        Me.txtTanCd.orgNeedKeyDownSansyo = True
        Me.txtTanCd.orgNeedTanpinFl = FKDef.genmFindTapinFl.All
        Me.txtTanCd.orgNeedValidCheck = True
        Me.txtTanCd.orgNeedZaikoYou = False
        Me.txtTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.orgTokskCdText = Nothing
        Me.txtTanCd.Size = New System.Drawing.Size(54, 19)
        Me.txtTanCd.TabIndex = 3
        Me.txtTanCd.Text = "XXXX"
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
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
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(380, 1)
        Me.Label14.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 19)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "担当者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.Label11.TabIndex = 63
        Me.Label11.Text = "部課"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBukaRm
        '
        Me.lblBukaRm.BackColor = System.Drawing.Color.Transparent
        Me.lblBukaRm.ForeColor = System.Drawing.Color.Black
        Me.lblBukaRm.Location = New System.Drawing.Point(290, 1)
        Me.lblBukaRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblBukaRm.Name = "lblBukaRm"
        Me.lblBukaRm.Size = New System.Drawing.Size(80, 19)
        Me.lblBukaRm.TabIndex = 65
        Me.lblBukaRm.Text = "ＫＫＫＫＱ"
        Me.lblBukaRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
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
        Me.txtBukaCd.orgGenbaCdText = Nothing
        Me.txtBukaCd.orgGetSoukoZaikoNotNeed = True
        Me.txtBukaCd.orgHinBnrCd1Text = Nothing
        Me.txtBukaCd.orgHinBnrCd2Text = Nothing
        Me.txtBukaCd.orgHinBnrCd3Text = Nothing
        Me.txtBukaCd.orgInvalidCdClear = True
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaRm
        Me.txtBukaCd.orgNeedKeyDownSansyo = True
        Me.txtBukaCd.orgNeedTanpinFl = FKDef.genmFindTapinFl.All
        Me.txtBukaCd.orgNeedValidCheck = True
        Me.txtBukaCd.orgNeedZaikoYou = False
        Me.txtBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtBukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.orgTokskCdText = Nothing
        Me.txtBukaCd.Size = New System.Drawing.Size(54, 19)
        Me.txtBukaCd.TabIndex = 2
        Me.txtBukaCd.Text = "XXXX"
        '
        'pnlJoken2Line_2
        '
        Me.pnlJoken2Line_2.Controls.Add(Me.txtLeaseEndYmd_To)
        Me.pnlJoken2Line_2.Controls.Add(Me.lblStartYmd_Title)
        Me.pnlJoken2Line_2.Controls.Add(Me.Label8)
        Me.pnlJoken2Line_2.Controls.Add(Me.txtLeaseEndYmd_Fr)
        Me.pnlJoken2Line_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_2.Location = New System.Drawing.Point(0, 0)
        Me.pnlJoken2Line_2.Name = "pnlJoken2Line_2"
        Me.pnlJoken2Line_2.Size = New System.Drawing.Size(798, 21)
        Me.pnlJoken2Line_2.TabIndex = 2
        '
        'txtLeaseEndYmd_To
        '
        Me.txtLeaseEndYmd_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtLeaseEndYmd_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLeaseEndYmd_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLeaseEndYmd_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtLeaseEndYmd_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtLeaseEndYmd_To.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtLeaseEndYmd_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLeaseEndYmd_To.Location = New System.Drawing.Point(211, 1)
        Me.txtLeaseEndYmd_To.Name = "txtLeaseEndYmd_To"
        Me.txtLeaseEndYmd_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreAndColorBack
        Me.txtLeaseEndYmd_To.orgMaxValue = "9999/12/31"
        Me.txtLeaseEndYmd_To.orgMinValue = "0001/01/01"
        Me.txtLeaseEndYmd_To.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtLeaseEndYmd_To.Size = New System.Drawing.Size(95, 19)
        Me.txtLeaseEndYmd_To.TabIndex = 1
        Me.txtLeaseEndYmd_To.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'lblStartYmd_Title
        '
        Me.lblStartYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblStartYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblStartYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblStartYmd_Title.Location = New System.Drawing.Point(6, 1)
        Me.lblStartYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblStartYmd_Title.Name = "lblStartYmd_Title"
        Me.lblStartYmd_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblStartYmd_Title.TabIndex = 0
        Me.lblStartYmd_Title.Text = "リース止日"
        Me.lblStartYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(187, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 18)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "～"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLeaseEndYmd_Fr
        '
        Me.txtLeaseEndYmd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtLeaseEndYmd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLeaseEndYmd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLeaseEndYmd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtLeaseEndYmd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtLeaseEndYmd_Fr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtLeaseEndYmd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLeaseEndYmd_Fr.Location = New System.Drawing.Point(86, 1)
        Me.txtLeaseEndYmd_Fr.Name = "txtLeaseEndYmd_Fr"
        Me.txtLeaseEndYmd_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreAndColorBack
        Me.txtLeaseEndYmd_Fr.orgMaxValue = "9999/12/31"
        Me.txtLeaseEndYmd_Fr.orgMinValue = "0001/01/01"
        Me.txtLeaseEndYmd_Fr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtLeaseEndYmd_Fr.Size = New System.Drawing.Size(95, 19)
        Me.txtLeaseEndYmd_Fr.TabIndex = 0
        Me.txtLeaseEndYmd_Fr.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'grpJoken1
        '
        Me.grpJoken1.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken1.Controls.Add(Me.pnlJoken1)
        Me.grpJoken1.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken1.Location = New System.Drawing.Point(0, 0)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(804, 128)
        Me.grpJoken1.TabIndex = 1
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "検索条件"
        '
        'pnlJoken1
        '
        Me.pnlJoken1.Controls.Add(Me.lblStateHyoji)
        Me.pnlJoken1.Controls.Add(Me.lblSrsrchTop)
        Me.pnlJoken1.Controls.Add(Me.Label13)
        Me.pnlJoken1.Controls.Add(Me.txtHenkYmd_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label16)
        Me.pnlJoken1.Controls.Add(Me.txtHenkYmd_To)
        Me.pnlJoken1.Controls.Add(Me.Label7)
        Me.pnlJoken1.Controls.Add(Me.txtKensyuNo_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label10)
        Me.pnlJoken1.Controls.Add(Me.txtKensyuNo_To)
        Me.pnlJoken1.Controls.Add(Me.lblHikSoukoRm)
        Me.pnlJoken1.Controls.Add(Me.txtHikSoukoCd)
        Me.pnlJoken1.Controls.Add(Me.lblHikiSouko_Title)
        Me.pnlJoken1.Controls.Add(Me.lblGenbaNm_Fukumu)
        Me.pnlJoken1.Controls.Add(Me.txtGenbaNm_Like)
        Me.pnlJoken1.Controls.Add(Me.Label28)
        Me.pnlJoken1.Controls.Add(Me.lblGenbaRm)
        Me.pnlJoken1.Controls.Add(Me.txtGenbaCd)
        Me.pnlJoken1.Controls.Add(Me.Label26)
        Me.pnlJoken1.Controls.Add(Me.Label15)
        Me.pnlJoken1.Controls.Add(Me.txtLastChgYmd_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label17)
        Me.pnlJoken1.Controls.Add(Me.pnlLogData)
        Me.pnlJoken1.Controls.Add(Me.lblLogData_Title)
        Me.pnlJoken1.Controls.Add(Me.pnlSortOrder)
        Me.pnlJoken1.Controls.Add(Me.pnlSortField)
        Me.pnlJoken1.Controls.Add(Me.btnSearch)
        Me.pnlJoken1.Controls.Add(Me.Label5)
        Me.pnlJoken1.Controls.Add(Me.txtKensyuYmd_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label6)
        Me.pnlJoken1.Controls.Add(Me.txtKensyuYmd_To)
        Me.pnlJoken1.Controls.Add(Me.lblTokskRm)
        Me.pnlJoken1.Controls.Add(Me.txtTokskCd)
        Me.pnlJoken1.Controls.Add(Me.Label1)
        Me.pnlJoken1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken1.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken1.Name = "pnlJoken1"
        Me.pnlJoken1.Size = New System.Drawing.Size(798, 109)
        Me.pnlJoken1.TabIndex = 0
        '
        'lblStateHyoji
        '
        Me.lblStateHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblStateHyoji.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStateHyoji.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblStateHyoji.Location = New System.Drawing.Point(543, 3)
        Me.lblStateHyoji.Name = "lblStateHyoji"
        Me.lblStateHyoji.Size = New System.Drawing.Size(111, 17)
        Me.lblStateHyoji.TabIndex = 180
        Me.lblStateHyoji.Text = "整備売上対象のみ"
        Me.lblStateHyoji.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSrsrchTop
        '
        Me.lblSrsrchTop.AutoSize = True
        Me.lblSrsrchTop.Location = New System.Drawing.Point(633, 86)
        Me.lblSrsrchTop.Name = "lblSrsrchTop"
        Me.lblSrsrchTop.Size = New System.Drawing.Size(161, 13)
        Me.lblSrsrchTop.TabIndex = 179
        Me.lblSrsrchTop.Text = "上位99999999件を抜粋中"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(310, 64)
        Me.Label13.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 19)
        Me.Label13.TabIndex = 115
        Me.Label13.Text = "返却日"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHenkYmd_Fr
        '
        Me.txtHenkYmd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHenkYmd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYmd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHenkYmd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHenkYmd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHenkYmd_Fr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHenkYmd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYmd_Fr.Location = New System.Drawing.Point(390, 64)
        Me.txtHenkYmd_Fr.Name = "txtHenkYmd_Fr"
        Me.txtHenkYmd_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreAndColorBack
        Me.txtHenkYmd_Fr.orgMaxValue = "9999/12/31"
        Me.txtHenkYmd_Fr.orgMinValue = "0001/01/01"
        Me.txtHenkYmd_Fr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYmd_Fr.Size = New System.Drawing.Size(95, 19)
        Me.txtHenkYmd_Fr.TabIndex = 9
        Me.txtHenkYmd_Fr.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(491, 64)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 21)
        Me.Label16.TabIndex = 116
        Me.Label16.Text = "～"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHenkYmd_To
        '
        Me.txtHenkYmd_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHenkYmd_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYmd_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHenkYmd_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHenkYmd_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHenkYmd_To.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHenkYmd_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYmd_To.Location = New System.Drawing.Point(515, 64)
        Me.txtHenkYmd_To.Name = "txtHenkYmd_To"
        Me.txtHenkYmd_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreAndColorBack
        Me.txtHenkYmd_To.orgMaxValue = "9999/12/31"
        Me.txtHenkYmd_To.orgMinValue = "0001/01/01"
        Me.txtHenkYmd_To.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYmd_To.Size = New System.Drawing.Size(95, 19)
        Me.txtHenkYmd_To.TabIndex = 10
        Me.txtHenkYmd_To.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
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
        Me.Label7.TabIndex = 113
        Me.Label7.Text = "検収No"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKensyuNo_Fr
        '
        Me.txtKensyuNo_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKensyuNo_Fr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Control
        Me.txtKensyuNo_Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKensyuNo_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtKensyuNo_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuNo_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKensyuNo_Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKensyuNo_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensyuNo_Fr.Format = "Aa9"
        Me.txtKensyuNo_Fr.HighlightText = True
        Me.txtKensyuNo_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuNo_Fr.Location = New System.Drawing.Point(86, 43)
        Me.txtKensyuNo_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtKensyuNo_Fr.MaxLength = 9
        Me.txtKensyuNo_Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKensyuNo_Fr.Name = "txtKensyuNo_Fr"
        Me.txtKensyuNo_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtKensyuNo_Fr.TabIndex = 4
        Me.txtKensyuNo_Fr.Text = "XXXXQXXXX"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(168, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(20, 21)
        Me.Label10.TabIndex = 114
        Me.Label10.Text = "～"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKensyuNo_To
        '
        Me.txtKensyuNo_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKensyuNo_To.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Control
        Me.txtKensyuNo_To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKensyuNo_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtKensyuNo_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuNo_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKensyuNo_To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKensyuNo_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensyuNo_To.Format = "Aa9"
        Me.txtKensyuNo_To.HighlightText = True
        Me.txtKensyuNo_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuNo_To.Location = New System.Drawing.Point(193, 43)
        Me.txtKensyuNo_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtKensyuNo_To.MaxLength = 9
        Me.txtKensyuNo_To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKensyuNo_To.Name = "txtKensyuNo_To"
        Me.txtKensyuNo_To.Size = New System.Drawing.Size(74, 19)
        Me.txtKensyuNo_To.TabIndex = 5
        Me.txtKensyuNo_To.Text = "XXXXQXXXX"
        '
        'lblHikSoukoRm
        '
        Me.lblHikSoukoRm.BackColor = System.Drawing.Color.Transparent
        Me.lblHikSoukoRm.ForeColor = System.Drawing.Color.Black
        Me.lblHikSoukoRm.Location = New System.Drawing.Point(463, 43)
        Me.lblHikSoukoRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHikSoukoRm.Name = "lblHikSoukoRm"
        Me.lblHikSoukoRm.Size = New System.Drawing.Size(103, 19)
        Me.lblHikSoukoRm.TabIndex = 110
        Me.lblHikSoukoRm.Text = "ＫＫＫＫＱ"
        Me.lblHikSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHikSoukoCd
        '
        Me.txtHikSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHikSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHikSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHikSoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHikSoukoCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHikSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHikSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHikSoukoCd.Format = "Aa9#"
        Me.txtHikSoukoCd.HighlightText = True
        Me.txtHikSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHikSoukoCd.Location = New System.Drawing.Point(390, 43)
        Me.txtHikSoukoCd.MaxLength = 4
        Me.txtHikSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHikSoukoCd.Name = "txtHikSoukoCd"
        Me.txtHikSoukoCd.orgGenbaCdText = Nothing
        Me.txtHikSoukoCd.orgGetSoukoZaikoNotNeed = True
        Me.txtHikSoukoCd.orgHinBnrCd1Text = Nothing
        Me.txtHikSoukoCd.orgHinBnrCd2Text = Nothing
        Me.txtHikSoukoCd.orgHinBnrCd3Text = Nothing
        Me.txtHikSoukoCd.orgInvalidCdClear = True
        Me.txtHikSoukoCd.orgLabelNm1 = Nothing
        Me.txtHikSoukoCd.orgLabelNm2 = Nothing
        Me.txtHikSoukoCd.orgLabelRm = Me.lblHikSoukoRm
        Me.txtHikSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtHikSoukoCd.orgNeedTanpinFl = FKDef.genmFindTapinFl.All
        Me.txtHikSoukoCd.orgNeedValidCheck = True
        Me.txtHikSoukoCd.orgNeedZaikoYou = False
        Me.txtHikSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHikSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtHikSoukoCd.orgTokskCdText = Nothing
        Me.txtHikSoukoCd.Size = New System.Drawing.Size(70, 19)
        Me.txtHikSoukoCd.TabIndex = 6
        Me.txtHikSoukoCd.Text = "XXXX"
        '
        'lblHikiSouko_Title
        '
        Me.lblHikiSouko_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHikiSouko_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHikiSouko_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHikiSouko_Title.Location = New System.Drawing.Point(310, 43)
        Me.lblHikiSouko_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHikiSouko_Title.Name = "lblHikiSouko_Title"
        Me.lblHikiSouko_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblHikiSouko_Title.TabIndex = 108
        Me.lblHikiSouko_Title.Text = "引取倉庫"
        Me.lblHikiSouko_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGenbaNm_Fukumu
        '
        Me.lblGenbaNm_Fukumu.BackColor = System.Drawing.Color.Transparent
        Me.lblGenbaNm_Fukumu.ForeColor = System.Drawing.Color.Black
        Me.lblGenbaNm_Fukumu.Location = New System.Drawing.Point(540, 22)
        Me.lblGenbaNm_Fukumu.Name = "lblGenbaNm_Fukumu"
        Me.lblGenbaNm_Fukumu.Size = New System.Drawing.Size(49, 19)
        Me.lblGenbaNm_Fukumu.TabIndex = 12
        Me.lblGenbaNm_Fukumu.Text = "を含む"
        Me.lblGenbaNm_Fukumu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGenbaNm_Like
        '
        Me.txtGenbaNm_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaNm_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Control
        Me.txtGenbaNm_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaNm_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaNm_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtGenbaNm_Like.HighlightText = True
        Me.txtGenbaNm_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm_Like.Location = New System.Drawing.Point(390, 22)
        Me.txtGenbaNm_Like.MaxLength = 20
        Me.txtGenbaNm_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaNm_Like.Name = "txtGenbaNm_Like"
        Me.txtGenbaNm_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtGenbaNm_Like.TabIndex = 3
        Me.txtGenbaNm_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label28.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(310, 22)
        Me.Label28.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 19)
        Me.Label28.TabIndex = 10
        Me.Label28.Text = "現場名"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGenbaRm
        '
        Me.lblGenbaRm.BackColor = System.Drawing.Color.Transparent
        Me.lblGenbaRm.ForeColor = System.Drawing.Color.Black
        Me.lblGenbaRm.Location = New System.Drawing.Point(156, 22)
        Me.lblGenbaRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGenbaRm.Name = "lblGenbaRm"
        Me.lblGenbaRm.Size = New System.Drawing.Size(150, 19)
        Me.lblGenbaRm.TabIndex = 9
        Me.lblGenbaRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblGenbaRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGenbaCd
        '
        Me.txtGenbaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtGenbaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtGenbaCd.Format = "Aa9#"
        Me.txtGenbaCd.HighlightText = True
        Me.txtGenbaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtGenbaCd.Location = New System.Drawing.Point(86, 22)
        Me.txtGenbaCd.MaxLength = 6
        Me.txtGenbaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaCd.Name = "txtGenbaCd"
        Me.txtGenbaCd.orgGenbaCdText = Nothing
        Me.txtGenbaCd.orgGetSoukoZaikoNotNeed = True
        Me.txtGenbaCd.orgHinBnrCd1Text = Nothing
        Me.txtGenbaCd.orgHinBnrCd2Text = Nothing
        Me.txtGenbaCd.orgHinBnrCd3Text = Nothing
        Me.txtGenbaCd.orgInvalidCdClear = True
        Me.txtGenbaCd.orgLabelNm1 = Nothing
        Me.txtGenbaCd.orgLabelNm2 = Nothing
        Me.txtGenbaCd.orgLabelRm = Me.lblGenbaRm
        Me.txtGenbaCd.orgNeedKeyDownSansyo = True
        Me.txtGenbaCd.orgNeedTanpinFl = FKDef.genmFindTapinFl.All
        Me.txtGenbaCd.orgNeedValidCheck = True
        Me.txtGenbaCd.orgNeedZaikoYou = False
        Me.txtGenbaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtGenbaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Genba
        Me.txtGenbaCd.orgTokskCdText = Me.txtTokskCd
        Me.txtGenbaCd.Size = New System.Drawing.Size(70, 19)
        Me.txtGenbaCd.TabIndex = 2
        Me.txtGenbaCd.Text = "XXXXQX"
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(86, 1)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgGenbaCdText = Nothing
        Me.txtTokskCd.orgGetSoukoZaikoNotNeed = True
        Me.txtTokskCd.orgHinBnrCd1Text = Nothing
        Me.txtTokskCd.orgHinBnrCd2Text = Nothing
        Me.txtTokskCd.orgHinBnrCd3Text = Nothing
        Me.txtTokskCd.orgInvalidCdClear = True
        Me.txtTokskCd.orgLabelNm1 = Nothing
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Me.lblTokskRm
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedTanpinFl = FKDef.genmFindTapinFl.All
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.orgTokskCdText = Nothing
        Me.txtTokskCd.Size = New System.Drawing.Size(125, 19)
        Me.txtTokskCd.TabIndex = 1
        Me.txtTokskCd.Text = "XXXXQXXXXQXXXX"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.BackColor = System.Drawing.Color.Transparent
        Me.lblTokskRm.ForeColor = System.Drawing.Color.Black
        Me.lblTokskRm.Location = New System.Drawing.Point(211, 1)
        Me.lblTokskRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(150, 19)
        Me.lblTokskRm.TabIndex = 2
        Me.lblTokskRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTokskRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(6, 22)
        Me.Label26.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 19)
        Me.Label26.TabIndex = 7
        Me.Label26.Text = "現場"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(187, 89)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(35, 13)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "以降"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLastChgYmd_Fr
        '
        Me.txtLastChgYmd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtLastChgYmd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLastChgYmd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLastChgYmd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtLastChgYmd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtLastChgYmd_Fr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtLastChgYmd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLastChgYmd_Fr.Location = New System.Drawing.Point(86, 85)
        Me.txtLastChgYmd_Fr.Name = "txtLastChgYmd_Fr"
        Me.txtLastChgYmd_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreAndColorBack
        Me.txtLastChgYmd_Fr.orgMaxValue = "9999/12/31"
        Me.txtLastChgYmd_Fr.orgMinValue = "0001/01/01"
        Me.txtLastChgYmd_Fr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtLastChgYmd_Fr.Size = New System.Drawing.Size(95, 19)
        Me.txtLastChgYmd_Fr.TabIndex = 11
        Me.txtLastChgYmd_Fr.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(6, 85)
        Me.Label17.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 19)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "最終更新日"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlLogData
        '
        Me.pnlLogData.BackColor = System.Drawing.Color.Transparent
        Me.pnlLogData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLogData.Controls.Add(Me.radLogData_Declude)
        Me.pnlLogData.Controls.Add(Me.radLogData_Include)
        Me.pnlLogData.Location = New System.Drawing.Point(390, 85)
        Me.pnlLogData.Name = "pnlLogData"
        Me.pnlLogData.Size = New System.Drawing.Size(160, 19)
        Me.pnlLogData.TabIndex = 12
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
        Me.lblLogData_Title.Location = New System.Drawing.Point(310, 85)
        Me.lblLogData_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblLogData_Title.Name = "lblLogData_Title"
        Me.lblLogData_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblLogData_Title.TabIndex = 28
        Me.lblLogData_Title.Text = "削除伝票"
        Me.lblLogData_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSortOrder
        '
        Me.pnlSortOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSortOrder.BackColor = System.Drawing.Color.Transparent
        Me.pnlSortOrder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSortOrder.Controls.Add(Me.radSortOrder_Asc)
        Me.pnlSortOrder.Controls.Add(Me.radSortOrder_Desc)
        Me.pnlSortOrder.Location = New System.Drawing.Point(617, 62)
        Me.pnlSortOrder.Name = "pnlSortOrder"
        Me.pnlSortOrder.Size = New System.Drawing.Size(177, 19)
        Me.pnlSortOrder.TabIndex = 102
        '
        'radSortOrder_Asc
        '
        Me.radSortOrder_Asc.AutoSize = True
        Me.radSortOrder_Asc.Location = New System.Drawing.Point(84, 0)
        Me.radSortOrder_Asc.Name = "radSortOrder_Asc"
        Me.radSortOrder_Asc.Size = New System.Drawing.Size(53, 17)
        Me.radSortOrder_Asc.TabIndex = 56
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
        Me.radSortOrder_Desc.TabIndex = 55
        Me.radSortOrder_Desc.TabStop = True
        Me.radSortOrder_Desc.Text = "降順"
        Me.radSortOrder_Desc.UseVisualStyleBackColor = True
        '
        'pnlSortField
        '
        Me.pnlSortField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSortField.BackColor = System.Drawing.Color.Transparent
        Me.pnlSortField.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSortField.Controls.Add(Me.radSortField_MntYmd)
        Me.pnlSortField.Controls.Add(Me.radSortField_DenNo)
        Me.pnlSortField.Controls.Add(Me.radSortField_DenYmd)
        Me.pnlSortField.Location = New System.Drawing.Point(617, 27)
        Me.pnlSortField.Name = "pnlSortField"
        Me.pnlSortField.Size = New System.Drawing.Size(177, 36)
        Me.pnlSortField.TabIndex = 101
        '
        'radSortField_MntYmd
        '
        Me.radSortField_MntYmd.AutoSize = True
        Me.radSortField_MntYmd.Location = New System.Drawing.Point(84, 16)
        Me.radSortField_MntYmd.Name = "radSortField_MntYmd"
        Me.radSortField_MntYmd.Size = New System.Drawing.Size(95, 17)
        Me.radSortField_MntYmd.TabIndex = 2
        Me.radSortField_MntYmd.Text = "更新日付順"
        Me.radSortField_MntYmd.UseVisualStyleBackColor = True
        '
        'radSortField_DenNo
        '
        Me.radSortField_DenNo.AutoSize = True
        Me.radSortField_DenNo.Location = New System.Drawing.Point(3, 16)
        Me.radSortField_DenNo.Name = "radSortField_DenNo"
        Me.radSortField_DenNo.Size = New System.Drawing.Size(81, 17)
        Me.radSortField_DenNo.TabIndex = 1
        Me.radSortField_DenNo.Text = "検収No順"
        Me.radSortField_DenNo.UseVisualStyleBackColor = True
        '
        'radSortField_DenYmd
        '
        Me.radSortField_DenYmd.AutoSize = True
        Me.radSortField_DenYmd.Checked = True
        Me.radSortField_DenYmd.Location = New System.Drawing.Point(3, 0)
        Me.radSortField_DenYmd.Name = "radSortField_DenYmd"
        Me.radSortField_DenYmd.Size = New System.Drawing.Size(137, 17)
        Me.radSortField_DenYmd.TabIndex = 0
        Me.radSortField_DenYmd.TabStop = True
        Me.radSortField_DenYmd.Text = "検収日・検収No順"
        Me.radSortField_DenYmd.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(660, 1)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(135, 22)
        Me.btnSearch.TabIndex = 100
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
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
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "検収日"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKensyuYmd_Fr
        '
        Me.txtKensyuYmd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKensyuYmd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKensyuYmd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuYmd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKensyuYmd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensyuYmd_Fr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKensyuYmd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuYmd_Fr.Location = New System.Drawing.Point(86, 64)
        Me.txtKensyuYmd_Fr.Name = "txtKensyuYmd_Fr"
        Me.txtKensyuYmd_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreAndColorBack
        Me.txtKensyuYmd_Fr.orgMaxValue = "9999/12/31"
        Me.txtKensyuYmd_Fr.orgMinValue = "0001/01/01"
        Me.txtKensyuYmd_Fr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKensyuYmd_Fr.Size = New System.Drawing.Size(95, 19)
        Me.txtKensyuYmd_Fr.TabIndex = 7
        Me.txtKensyuYmd_Fr.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(187, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 21)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "～"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKensyuYmd_To
        '
        Me.txtKensyuYmd_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKensyuYmd_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKensyuYmd_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuYmd_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKensyuYmd_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensyuYmd_To.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKensyuYmd_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuYmd_To.Location = New System.Drawing.Point(211, 64)
        Me.txtKensyuYmd_To.Name = "txtKensyuYmd_To"
        Me.txtKensyuYmd_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreAndColorBack
        Me.txtKensyuYmd_To.orgMaxValue = "9999/12/31"
        Me.txtKensyuYmd_To.orgMinValue = "0001/01/01"
        Me.txtKensyuYmd_To.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKensyuYmd_To.Size = New System.Drawing.Size(95, 19)
        Me.txtKensyuYmd_To.TabIndex = 8
        Me.txtKensyuYmd_To.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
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
        Me.Label1.Text = "得意先"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bgwKnsk
        '
        '
        'bgwKick
        '
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(610, 1)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(49, 19)
        Me.Label23.TabIndex = 87
        Me.Label23.Text = "を含む"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBikou_Like
        '
        Me.txtBikou_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Control
        Me.txtBikou_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtBikou_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtBikou_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou_Like.HighlightText = True
        Me.txtBikou_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou_Like.Location = New System.Drawing.Point(460, 1)
        Me.txtBikou_Like.MaxLength = 20
        Me.txtBikou_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou_Like.Name = "txtBikou_Like"
        Me.txtBikou_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtBikou_Like.TabIndex = 2
        Me.txtBikou_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(380, 1)
        Me.Label24.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 19)
        Me.Label24.TabIndex = 85
        Me.Label24.Text = "明細備考"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_FK03_KEN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(804, 561)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.tlpFoot)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(820, 520)
        Me.Name = "FRM_FK03_KEN"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = Me.C_GAMEN_NAME
        Me.tlpFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.grpKekka.ResumeLayout(False)
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken2.ResumeLayout(False)
        Me.pnlJoken2.ResumeLayout(False)
        Me.pnlJoken2Line_6.ResumeLayout(False)
        CType(Me.txtInpmanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_5.ResumeLayout(False)
        CType(Me.txtKikaku_Like, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm_Like, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_4.ResumeLayout(False)
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_3.ResumeLayout(False)
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_2.ResumeLayout(False)
        CType(Me.txtLeaseEndYmd_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLeaseEndYmd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken1.ResumeLayout(False)
        Me.pnlJoken1.ResumeLayout(False)
        Me.pnlJoken1.PerformLayout()
        CType(Me.txtHenkYmd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenkYmd_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensyuNo_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensyuNo_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHikSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm_Like, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLastChgYmd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLogData.ResumeLayout(False)
        Me.pnlLogData.PerformLayout()
        Me.pnlSortOrder.ResumeLayout(False)
        Me.pnlSortOrder.PerformLayout()
        Me.pnlSortField.ResumeLayout(False)
        Me.pnlSortField.PerformLayout()
        CType(Me.txtKensyuYmd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensyuYmd_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou_Like, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
