Partial Class FRM_FK03_SEB
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CultureInfo2 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim DateTimeCellType1 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_FK03_SEB))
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
        Me.btnJokenInit = New System.Windows.Forms.Button()
        Me.btnSyousai = New System.Windows.Forms.Button()
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.pnlJoken2 = New System.Windows.Forms.Panel()
        Me.pnlJoken2Line_6 = New System.Windows.Forms.Panel()
        Me.pnlJoken2Line_5 = New System.Windows.Forms.Panel()
        Me.pnlJoken2Line_4 = New System.Windows.Forms.Panel()
        Me.pnlJoken2Line_3 = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblInpmanRm = New System.Windows.Forms.Label()
        Me.txtInpmanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.pnlJoken2Line_2 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtBikou_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.pnlJoken2Line_1 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtHinNm_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblKikaku_Title = New System.Windows.Forms.Label()
        Me.txtKikaku_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.pnlJoken1 = New System.Windows.Forms.Panel()
        Me.txtKensyuNo_To = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtKensyuNo_Fr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblSrsrchTop = New System.Windows.Forms.Label()
        Me.lblTekiNm_Fukumu = New System.Windows.Forms.Label()
        Me.txtTekiNm_Like = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTekiNm_Title = New System.Windows.Forms.Label()
        Me.lblHinRm = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtLastChgYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlLogData = New System.Windows.Forms.Panel()
        Me.radLogData_Declude = New MiteRio.Ctl_ColorRadio()
        Me.radLogData_Include = New MiteRio.Ctl_ColorRadio()
        Me.lblLogData_Title = New System.Windows.Forms.Label()
        Me.lblSyuSoukoRm = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlSortOrder = New System.Windows.Forms.Panel()
        Me.radSortOrder_Asc = New MiteRio.Ctl_ColorRadio()
        Me.radSortOrder_Desc = New MiteRio.Ctl_ColorRadio()
        Me.pnlSortField = New System.Windows.Forms.Panel()
        Me.radSortField_MntYmd = New MiteRio.Ctl_ColorRadio()
        Me.radSortField_DenNo = New MiteRio.Ctl_ColorRadio()
        Me.radSortField_DenYmd = New MiteRio.Ctl_ColorRadio()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtDenYmd_To = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDenYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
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
        Me.pnlJoken2Line_3.SuspendLayout()
        CType(Me.txtInpmanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_2.SuspendLayout()
        CType(Me.txtBikou_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJoken2Line_1.SuspendLayout()
        CType(Me.txtHinNm_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKikaku_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken1.SuspendLayout()
        Me.pnlJoken1.SuspendLayout()
        CType(Me.txtKensyuNo_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensyuNo_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiNm_Like, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLastChgYmd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLogData.SuspendLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSortOrder.SuspendLayout()
        Me.pnlSortField.SuspendLayout()
        CType(Me.txtDenYmd_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnl1.Controls.Add(Me.btnJokenInit)
        Me.pnl1.Controls.Add(Me.btnSyousai)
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
        Me.grpKekka.Location = New System.Drawing.Point(0, 287)
        Me.grpKekka.Name = "grpKekka"
        Me.grpKekka.Size = New System.Drawing.Size(784, 220)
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
        Me.spd1.Size = New System.Drawing.Size(778, 201)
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
        Me.spd1_Main.ColumnCount = 48
        Me.spd1_Main.RowCount = 50
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Horizontal, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).Value = "□"
        Me.spd1_Main.Cells.Get(0, 1).Value = "XXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 2).Value = "XXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 3).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 5).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 6).ParseFormatInfo = CType(CultureInfo2.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spd1_Main.Cells.Get(0, 6).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spd1_Main.Cells.Get(0, 6).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 6).Value = 999
        Me.spd1_Main.Cells.Get(0, 7).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 8).Value = New Date(2012, 6, 19, 0, 0, 0, 0)
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "ColumnFooterEnhanced"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "伝票No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "検収No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "整備完了日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "入庫先倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "担当者略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "明細数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "入力者略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "最終更新日時"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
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
        Me.spd1_Main.Columns.Get(1).Width = 86.0!
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(2).Label = "検収No"
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 74.0!
        Me.spd1_Main.Columns.Get(3).CellType = TextCellType3
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Label = "整備完了日"
        Me.spd1_Main.Columns.Get(3).Locked = True
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 90.0!
        Me.spd1_Main.Columns.Get(4).CellType = TextCellType4
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(4).Label = "入庫先倉庫"
        Me.spd1_Main.Columns.Get(4).Locked = True
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 85.0!
        Me.spd1_Main.Columns.Get(5).CellType = TextCellType5
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(5).Label = "担当者略名"
        Me.spd1_Main.Columns.Get(5).Locked = True
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 85.0!
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(6).Label = "明細数"
        Me.spd1_Main.Columns.Get(6).Locked = True
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).CellType = TextCellType6
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(7).Label = "入力者略名"
        Me.spd1_Main.Columns.Get(7).Locked = True
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Width = 85.0!
        DateTimeCellType1.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType1.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType1.DateDefault = New Date(2012, 6, 21, 15, 47, 54, 0)
        DateTimeCellType1.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.UserDefined
        DateTimeCellType1.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType1.TimeDefault = New Date(2012, 6, 21, 15, 47, 54, 0)
        DateTimeCellType1.UserDefinedFormat = "yyyy/MM/dd HH:mm:ss"
        Me.spd1_Main.Columns.Get(8).CellType = DateTimeCellType1
        Me.spd1_Main.Columns.Get(8).Label = "最終更新日時"
        Me.spd1_Main.Columns.Get(8).Locked = True
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 140.0!
        Me.spd1_Main.Columns.Get(9).Locked = True
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Main.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Main.FrozenColumnCount = 4
        Me.spd1_Main.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spd1_Main.RowHeader.Cells.Get(2, 0).Value = "3"
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Rows.Default.Resizable = False
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.Rows.Default.Height = 17.0!
        Me.spd1_Main.Rows.Default.Resizable = False
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '
        'btnJokenInit
        '
        Me.btnJokenInit.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnJokenInit.ForeColor = System.Drawing.Color.White
        Me.btnJokenInit.Location = New System.Drawing.Point(133, 133)
        Me.btnJokenInit.Name = "btnJokenInit"
        Me.btnJokenInit.Size = New System.Drawing.Size(135, 22)
        Me.btnJokenInit.TabIndex = 106
        Me.btnJokenInit.Text = "条件初期化(&I)"
        Me.btnJokenInit.UseVisualStyleBackColor = False
        '
        'btnSyousai
        '
        Me.btnSyousai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyousai.ForeColor = System.Drawing.Color.White
        Me.btnSyousai.Location = New System.Drawing.Point(67, 133)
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
        Me.grpJoken2.Location = New System.Drawing.Point(0, 137)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(784, 150)
        Me.grpJoken2.TabIndex = 3
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "詳細条件"
        '
        'pnlJoken2
        '
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_6)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_5)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_4)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_3)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_2)
        Me.pnlJoken2.Controls.Add(Me.pnlJoken2Line_1)
        Me.pnlJoken2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken2.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken2.Name = "pnlJoken2"
        Me.pnlJoken2.Size = New System.Drawing.Size(778, 131)
        Me.pnlJoken2.TabIndex = 0
        '
        'pnlJoken2Line_6
        '
        Me.pnlJoken2Line_6.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_6.Location = New System.Drawing.Point(0, 105)
        Me.pnlJoken2Line_6.Name = "pnlJoken2Line_6"
        Me.pnlJoken2Line_6.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_6.TabIndex = 5
        '
        'pnlJoken2Line_5
        '
        Me.pnlJoken2Line_5.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_5.Location = New System.Drawing.Point(0, 84)
        Me.pnlJoken2Line_5.Name = "pnlJoken2Line_5"
        Me.pnlJoken2Line_5.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_5.TabIndex = 4
        '
        'pnlJoken2Line_4
        '
        Me.pnlJoken2Line_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_4.Location = New System.Drawing.Point(0, 63)
        Me.pnlJoken2Line_4.Name = "pnlJoken2Line_4"
        Me.pnlJoken2Line_4.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_4.TabIndex = 3
        '
        'pnlJoken2Line_3
        '
        Me.pnlJoken2Line_3.Controls.Add(Me.Label27)
        Me.pnlJoken2Line_3.Controls.Add(Me.lblInpmanRm)
        Me.pnlJoken2Line_3.Controls.Add(Me.txtInpmanCd)
        Me.pnlJoken2Line_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_3.Location = New System.Drawing.Point(0, 42)
        Me.pnlJoken2Line_3.Name = "pnlJoken2Line_3"
        Me.pnlJoken2Line_3.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_3.TabIndex = 2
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
        'txtInpmanCd
        '
        Me.txtInpmanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInpmanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtInpmanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpmanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtInpmanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtInpmanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtInpmanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtInpmanCd.Format = "Aa9#"
        Me.txtInpmanCd.HighlightText = True
        Me.txtInpmanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpmanCd.Location = New System.Drawing.Point(86, 1)
        Me.txtInpmanCd.MaxLength = 4
        Me.txtInpmanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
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
        Me.txtInpmanCd.TabIndex = 11
        Me.txtInpmanCd.Text = "XXXX"
        '
        'pnlJoken2Line_2
        '
        Me.pnlJoken2Line_2.Controls.Add(Me.Label23)
        Me.pnlJoken2Line_2.Controls.Add(Me.Label24)
        Me.pnlJoken2Line_2.Controls.Add(Me.txtBikou_Like)
        Me.pnlJoken2Line_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlJoken2Line_2.Name = "pnlJoken2Line_2"
        Me.pnlJoken2Line_2.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_2.TabIndex = 1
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
        'txtBikou_Like
        '
        Me.txtBikou_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtBikou_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtBikou_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtBikou_Like.HighlightText = True
        Me.txtBikou_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou_Like.Location = New System.Drawing.Point(86, 1)
        Me.txtBikou_Like.MaxLength = 20
        Me.txtBikou_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtBikou_Like.Name = "txtBikou_Like"
        Me.txtBikou_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtBikou_Like.TabIndex = 10
        Me.txtBikou_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'pnlJoken2Line_1
        '
        Me.pnlJoken2Line_1.Controls.Add(Me.Label21)
        Me.pnlJoken2Line_1.Controls.Add(Me.Label19)
        Me.pnlJoken2Line_1.Controls.Add(Me.txtHinNm_Like)
        Me.pnlJoken2Line_1.Controls.Add(Me.Label20)
        Me.pnlJoken2Line_1.Controls.Add(Me.lblKikaku_Title)
        Me.pnlJoken2Line_1.Controls.Add(Me.txtKikaku_Like)
        Me.pnlJoken2Line_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken2Line_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlJoken2Line_1.Name = "pnlJoken2Line_1"
        Me.pnlJoken2Line_1.Size = New System.Drawing.Size(778, 21)
        Me.pnlJoken2Line_1.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(6, 2)
        Me.Label21.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 19)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "品名"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(539, 2)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(49, 19)
        Me.Label19.TabIndex = 85
        Me.Label19.Text = "を含む"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinNm_Like
        '
        Me.txtHinNm_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinNm_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinNm_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinNm_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinNm_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinNm_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinNm_Like.HighlightText = True
        Me.txtHinNm_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm_Like.Location = New System.Drawing.Point(86, 2)
        Me.txtHinNm_Like.MaxLength = 20
        Me.txtHinNm_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtHinNm_Like.Name = "txtHinNm_Like"
        Me.txtHinNm_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtHinNm_Like.TabIndex = 8
        Me.txtHinNm_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(236, 2)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(49, 19)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "を含む"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKikaku_Title
        '
        Me.lblKikaku_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKikaku_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKikaku_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKikaku_Title.Location = New System.Drawing.Point(309, 2)
        Me.lblKikaku_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKikaku_Title.Name = "lblKikaku_Title"
        Me.lblKikaku_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblKikaku_Title.TabIndex = 83
        Me.lblKikaku_Title.Text = "管理番号"
        Me.lblKikaku_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKikaku_Like
        '
        Me.txtKikaku_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikaku_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKikaku_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikaku_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKikaku_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKikaku_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKikaku_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKikaku_Like.HighlightText = True
        Me.txtKikaku_Like.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikaku_Like.Location = New System.Drawing.Point(389, 2)
        Me.txtKikaku_Like.MaxLength = 20
        Me.txtKikaku_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtKikaku_Like.Name = "txtKikaku_Like"
        Me.txtKikaku_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtKikaku_Like.TabIndex = 9
        Me.txtKikaku_Like.Text = "XXXXQXXXXQXXXXQXXXXQ"
        '
        'grpJoken1
        '
        Me.grpJoken1.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken1.Controls.Add(Me.pnlJoken1)
        Me.grpJoken1.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken1.Location = New System.Drawing.Point(0, 0)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(784, 137)
        Me.grpJoken1.TabIndex = 1
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "検索条件"
        '
        'pnlJoken1
        '
        Me.pnlJoken1.Controls.Add(Me.txtKensyuNo_To)
        Me.pnlJoken1.Controls.Add(Me.Label3)
        Me.pnlJoken1.Controls.Add(Me.txtKensyuNo_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label7)
        Me.pnlJoken1.Controls.Add(Me.lblSrsrchTop)
        Me.pnlJoken1.Controls.Add(Me.lblTekiNm_Fukumu)
        Me.pnlJoken1.Controls.Add(Me.txtTekiNm_Like)
        Me.pnlJoken1.Controls.Add(Me.lblTekiNm_Title)
        Me.pnlJoken1.Controls.Add(Me.lblHinRm)
        Me.pnlJoken1.Controls.Add(Me.lblTanRm)
        Me.pnlJoken1.Controls.Add(Me.txtHinCd)
        Me.pnlJoken1.Controls.Add(Me.Label18)
        Me.pnlJoken1.Controls.Add(Me.txtTanCd)
        Me.pnlJoken1.Controls.Add(Me.Label10)
        Me.pnlJoken1.Controls.Add(Me.Label14)
        Me.pnlJoken1.Controls.Add(Me.txtLastChgYmd_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label4)
        Me.pnlJoken1.Controls.Add(Me.pnlLogData)
        Me.pnlJoken1.Controls.Add(Me.lblLogData_Title)
        Me.pnlJoken1.Controls.Add(Me.lblSyuSoukoRm)
        Me.pnlJoken1.Controls.Add(Me.txtSoukoCd)
        Me.pnlJoken1.Controls.Add(Me.Label5)
        Me.pnlJoken1.Controls.Add(Me.pnlSortOrder)
        Me.pnlJoken1.Controls.Add(Me.pnlSortField)
        Me.pnlJoken1.Controls.Add(Me.btnSearch)
        Me.pnlJoken1.Controls.Add(Me.txtDenYmd_To)
        Me.pnlJoken1.Controls.Add(Me.Label6)
        Me.pnlJoken1.Controls.Add(Me.txtDenYmd_Fr)
        Me.pnlJoken1.Controls.Add(Me.txtDenNo_To)
        Me.pnlJoken1.Controls.Add(Me.Label12)
        Me.pnlJoken1.Controls.Add(Me.txtDenNo_Fr)
        Me.pnlJoken1.Controls.Add(Me.Label2)
        Me.pnlJoken1.Controls.Add(Me.Label1)
        Me.pnlJoken1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken1.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken1.Name = "pnlJoken1"
        Me.pnlJoken1.Size = New System.Drawing.Size(778, 118)
        Me.pnlJoken1.TabIndex = 0
        '
        'txtKensyuNo_To
        '
        Me.txtKensyuNo_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKensyuNo_To.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKensyuNo_To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKensyuNo_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtKensyuNo_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuNo_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKensyuNo_To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKensyuNo_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKensyuNo_To.Format = "9"
        Me.txtKensyuNo_To.HighlightText = True
        Me.txtKensyuNo_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuNo_To.Location = New System.Drawing.Point(193, 24)
        Me.txtKensyuNo_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtKensyuNo_To.MaxLength = 9
        Me.txtKensyuNo_To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtKensyuNo_To.Name = "txtKensyuNo_To"
        Me.txtKensyuNo_To.Size = New System.Drawing.Size(74, 19)
        Me.txtKensyuNo_To.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(168, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 21)
        Me.Label3.TabIndex = 183
        Me.Label3.Text = "～"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKensyuNo_Fr
        '
        Me.txtKensyuNo_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKensyuNo_Fr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKensyuNo_Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKensyuNo_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtKensyuNo_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuNo_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKensyuNo_Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKensyuNo_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKensyuNo_Fr.Format = "9"
        Me.txtKensyuNo_Fr.HighlightText = True
        Me.txtKensyuNo_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuNo_Fr.Location = New System.Drawing.Point(86, 24)
        Me.txtKensyuNo_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtKensyuNo_Fr.MaxLength = 9
        Me.txtKensyuNo_Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtKensyuNo_Fr.Name = "txtKensyuNo_Fr"
        Me.txtKensyuNo_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtKensyuNo_Fr.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(6, 24)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 19)
        Me.Label7.TabIndex = 182
        Me.Label7.Text = "検収No"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSrsrchTop
        '
        Me.lblSrsrchTop.AutoSize = True
        Me.lblSrsrchTop.Location = New System.Drawing.Point(612, 94)
        Me.lblSrsrchTop.Name = "lblSrsrchTop"
        Me.lblSrsrchTop.Size = New System.Drawing.Size(161, 13)
        Me.lblSrsrchTop.TabIndex = 179
        Me.lblSrsrchTop.Text = "上位99999999件を抜粋中"
        '
        'lblTekiNm_Fukumu
        '
        Me.lblTekiNm_Fukumu.BackColor = System.Drawing.Color.Transparent
        Me.lblTekiNm_Fukumu.ForeColor = System.Drawing.Color.Black
        Me.lblTekiNm_Fukumu.Location = New System.Drawing.Point(539, 45)
        Me.lblTekiNm_Fukumu.Name = "lblTekiNm_Fukumu"
        Me.lblTekiNm_Fukumu.Size = New System.Drawing.Size(49, 19)
        Me.lblTekiNm_Fukumu.TabIndex = 4
        Me.lblTekiNm_Fukumu.Text = "を含む"
        Me.lblTekiNm_Fukumu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTekiNm_Fukumu.Visible = False
        '
        'txtTekiNm_Like
        '
        Me.txtTekiNm_Like.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTekiNm_Like.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTekiNm_Like.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiNm_Like.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTekiNm_Like.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTekiNm_Like.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiNm_Like.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTekiNm_Like.HighlightText = True
        Me.txtTekiNm_Like.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiNm_Like.Location = New System.Drawing.Point(389, 45)
        Me.txtTekiNm_Like.MaxLength = 20
        Me.txtTekiNm_Like.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtTekiNm_Like.Name = "txtTekiNm_Like"
        Me.txtTekiNm_Like.Size = New System.Drawing.Size(150, 19)
        Me.txtTekiNm_Like.TabIndex = 9
        Me.txtTekiNm_Like.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.txtTekiNm_Like.Visible = False
        '
        'lblTekiNm_Title
        '
        Me.lblTekiNm_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiNm_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTekiNm_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTekiNm_Title.Location = New System.Drawing.Point(309, 45)
        Me.lblTekiNm_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTekiNm_Title.Name = "lblTekiNm_Title"
        Me.lblTekiNm_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblTekiNm_Title.TabIndex = 2
        Me.lblTekiNm_Title.Text = "摘要"
        Me.lblTekiNm_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTekiNm_Title.Visible = False
        '
        'lblHinRm
        '
        Me.lblHinRm.BackColor = System.Drawing.Color.Transparent
        Me.lblHinRm.ForeColor = System.Drawing.Color.Black
        Me.lblHinRm.Location = New System.Drawing.Point(211, 66)
        Me.lblHinRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinRm.Name = "lblHinRm"
        Me.lblHinRm.Size = New System.Drawing.Size(150, 19)
        Me.lblHinRm.TabIndex = 2
        Me.lblHinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanRm
        '
        Me.lblTanRm.BackColor = System.Drawing.Color.Transparent
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(140, 45)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblTanRm.TabIndex = 7
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(86, 66)
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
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
        Me.txtHinCd.orgNeedZaikoYou = True
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.orgTokskCdText = Nothing
        Me.txtHinCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHinCd.TabIndex = 10
        Me.txtHinCd.Text = "XXXXQXXXXQXXXX"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(6, 66)
        Me.Label18.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 19)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "商品"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(86, 45)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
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
        Me.txtTanCd.TabIndex = 8
        Me.txtTanCd.Text = "XXXX"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(185, 91)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "以降"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(6, 45)
        Me.Label14.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 19)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "担当者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLastChgYmd_Fr
        '
        Me.txtLastChgYmd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtLastChgYmd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLastChgYmd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLastChgYmd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtLastChgYmd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtLastChgYmd_Fr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtLastChgYmd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLastChgYmd_Fr.Location = New System.Drawing.Point(86, 88)
        Me.txtLastChgYmd_Fr.Name = "txtLastChgYmd_Fr"
        Me.txtLastChgYmd_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Popup
        Me.txtLastChgYmd_Fr.orgMaxValue = "9999/12/31"
        Me.txtLastChgYmd_Fr.orgMinValue = "0001/01/01"
        Me.txtLastChgYmd_Fr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtLastChgYmd_Fr.Size = New System.Drawing.Size(95, 19)
        Me.txtLastChgYmd_Fr.TabIndex = 12
        Me.txtLastChgYmd_Fr.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(6, 88)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 19)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "最終更新日"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlLogData
        '
        Me.pnlLogData.BackColor = System.Drawing.Color.Transparent
        Me.pnlLogData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLogData.Controls.Add(Me.radLogData_Declude)
        Me.pnlLogData.Controls.Add(Me.radLogData_Include)
        Me.pnlLogData.Location = New System.Drawing.Point(389, 88)
        Me.pnlLogData.Name = "pnlLogData"
        Me.pnlLogData.Size = New System.Drawing.Size(160, 19)
        Me.pnlLogData.TabIndex = 13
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
        Me.lblLogData_Title.Location = New System.Drawing.Point(309, 88)
        Me.lblLogData_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblLogData_Title.Name = "lblLogData_Title"
        Me.lblLogData_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblLogData_Title.TabIndex = 4
        Me.lblLogData_Title.Text = "削除伝票"
        Me.lblLogData_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSyuSoukoRm
        '
        Me.lblSyuSoukoRm.BackColor = System.Drawing.Color.Transparent
        Me.lblSyuSoukoRm.ForeColor = System.Drawing.Color.Black
        Me.lblSyuSoukoRm.Location = New System.Drawing.Point(443, 24)
        Me.lblSyuSoukoRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSyuSoukoRm.Name = "lblSyuSoukoRm"
        Me.lblSyuSoukoRm.Size = New System.Drawing.Size(80, 19)
        Me.lblSyuSoukoRm.TabIndex = 17
        Me.lblSyuSoukoRm.Text = "ＫＫＫＫＱ"
        Me.lblSyuSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSoukoCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(389, 24)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgGenbaCdText = Nothing
        Me.txtSoukoCd.orgGetSoukoZaikoNotNeed = True
        Me.txtSoukoCd.orgHinBnrCd1Text = Nothing
        Me.txtSoukoCd.orgHinBnrCd2Text = Nothing
        Me.txtSoukoCd.orgHinBnrCd3Text = Nothing
        Me.txtSoukoCd.orgInvalidCdClear = True
        Me.txtSoukoCd.orgLabelNm1 = Nothing
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Me.lblSyuSoukoRm
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedTanpinFl = FKDef.genmFindTapinFl.All
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.orgTokskCdText = Nothing
        Me.txtSoukoCd.Size = New System.Drawing.Size(54, 19)
        Me.txtSoukoCd.TabIndex = 7
        Me.txtSoukoCd.Text = "XXXX"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(309, 24)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 19)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "入庫先倉庫"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSortOrder
        '
        Me.pnlSortOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSortOrder.BackColor = System.Drawing.Color.Transparent
        Me.pnlSortOrder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSortOrder.Controls.Add(Me.radSortOrder_Asc)
        Me.pnlSortOrder.Controls.Add(Me.radSortOrder_Desc)
        Me.pnlSortOrder.Location = New System.Drawing.Point(595, 66)
        Me.pnlSortOrder.Name = "pnlSortOrder"
        Me.pnlSortOrder.Size = New System.Drawing.Size(179, 19)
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
        Me.pnlSortField.Controls.Add(Me.radSortField_MntYmd)
        Me.pnlSortField.Controls.Add(Me.radSortField_DenNo)
        Me.pnlSortField.Controls.Add(Me.radSortField_DenYmd)
        Me.pnlSortField.Location = New System.Drawing.Point(595, 27)
        Me.pnlSortField.Name = "pnlSortField"
        Me.pnlSortField.Size = New System.Drawing.Size(179, 40)
        Me.pnlSortField.TabIndex = 19
        '
        'radSortField_MntYmd
        '
        Me.radSortField_MntYmd.AutoSize = True
        Me.radSortField_MntYmd.Location = New System.Drawing.Point(82, 16)
        Me.radSortField_MntYmd.Name = "radSortField_MntYmd"
        Me.radSortField_MntYmd.Size = New System.Drawing.Size(95, 17)
        Me.radSortField_MntYmd.TabIndex = 2
        Me.radSortField_MntYmd.Text = "更新日付順"
        Me.radSortField_MntYmd.UseVisualStyleBackColor = True
        '
        'radSortField_DenNo
        '
        Me.radSortField_DenNo.AutoSize = True
        Me.radSortField_DenNo.Location = New System.Drawing.Point(3, 17)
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
        Me.radSortField_DenYmd.Size = New System.Drawing.Size(165, 17)
        Me.radSortField_DenYmd.TabIndex = 0
        Me.radSortField_DenYmd.TabStop = True
        Me.radSortField_DenYmd.Text = "整備完了日・伝票No順"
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
        'txtDenYmd_To
        '
        Me.txtDenYmd_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmd_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmd_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenYmd_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenYmd_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmd_To.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmd_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmd_To.Location = New System.Drawing.Point(514, 3)
        Me.txtDenYmd_To.Name = "txtDenYmd_To"
        Me.txtDenYmd_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Popup
        Me.txtDenYmd_To.orgMaxValue = "9999/12/31"
        Me.txtDenYmd_To.orgMinValue = "0001/01/01"
        Me.txtDenYmd_To.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmd_To.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmd_To.TabIndex = 4
        Me.txtDenYmd_To.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(490, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 21)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "～"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmd_Fr
        '
        Me.txtDenYmd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenYmd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenYmd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmd_Fr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmd_Fr.Location = New System.Drawing.Point(389, 3)
        Me.txtDenYmd_Fr.Name = "txtDenYmd_Fr"
        Me.txtDenYmd_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Popup
        Me.txtDenYmd_Fr.orgMaxValue = "9999/12/31"
        Me.txtDenYmd_Fr.orgMinValue = "0001/01/01"
        Me.txtDenYmd_Fr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmd_Fr.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmd_Fr.TabIndex = 3
        Me.txtDenYmd_Fr.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'txtDenNo_To
        '
        Me.txtDenNo_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNo_To.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNo_To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNo_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo_To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNo_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenNo_To.Format = "9"
        Me.txtDenNo_To.HighlightText = True
        Me.txtDenNo_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo_To.Location = New System.Drawing.Point(193, 3)
        Me.txtDenNo_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo_To.MaxLength = 9
        Me.txtDenNo_To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtDenNo_To.Name = "txtDenNo_To"
        Me.txtDenNo_To.Size = New System.Drawing.Size(74, 19)
        Me.txtDenNo_To.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(168, 2)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(20, 21)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "～"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNo_Fr
        '
        Me.txtDenNo_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNo_Fr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNo_Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNo_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo_Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNo_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenNo_Fr.Format = "9"
        Me.txtDenNo_Fr.HighlightText = True
        Me.txtDenNo_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo_Fr.Location = New System.Drawing.Point(86, 3)
        Me.txtDenNo_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo_Fr.MaxLength = 9
        Me.txtDenNo_Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtDenNo_Fr.Name = "txtDenNo_Fr"
        Me.txtDenNo_Fr.Size = New System.Drawing.Size(74, 19)
        Me.txtDenNo_Fr.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 3)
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
        Me.Label1.Location = New System.Drawing.Point(309, 3)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "整備完了日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_FK03_SEB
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
        Me.Name = "FRM_FK03_SEB"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = Me.C_GAMEN_NAME
        Me.tlpFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.grpKekka.ResumeLayout(False)
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.Protect = True
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken2.ResumeLayout(False)
        Me.pnlJoken2.ResumeLayout(False)
        Me.pnlJoken2Line_3.ResumeLayout(False)
        CType(Me.txtInpmanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_2.ResumeLayout(False)
        CType(Me.txtBikou_Like, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken2Line_1.ResumeLayout(False)
        CType(Me.txtHinNm_Like, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikaku_Like, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken1.ResumeLayout(False)
        Me.pnlJoken1.ResumeLayout(False)
        Me.pnlJoken1.PerformLayout()
        CType(Me.txtKensyuNo_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensyuNo_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiNm_Like, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLastChgYmd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLogData.ResumeLayout(False)
        Me.pnlLogData.PerformLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSortOrder.ResumeLayout(False)
        Me.pnlSortOrder.PerformLayout()
        Me.pnlSortField.ResumeLayout(False)
        Me.pnlSortField.PerformLayout()
        CType(Me.txtDenYmd_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNo_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNo_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
