Partial Class FRM_M58_001
    Inherits FRM_COM01_001

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M58_001))
        Me.txtKousuCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblKousyuNm = New System.Windows.Forms.Label()
        Me.lblHinBnrTitle = New System.Windows.Forms.Label()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.lblJurBaseTNK = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblSurBaseTNK = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnKakutei = New System.Windows.Forms.Button()
        Me.grpMeisai = New System.Windows.Forms.GroupBox()
        Me.pnlSpd = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.spdMeisai_S4 = New FarPoint.Win.Spread.FpSpread()
        Me.spdMeisai_S4_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.txtItiranNum_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtDummy_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.radJurWariFl_S4_WARI = New MiteRio.Ctl_ColorRadio()
        Me.radJurWariFl_S4_TNK = New MiteRio.Ctl_ColorRadio()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.radSurWariFl_S4_WARI = New MiteRio.Ctl_ColorRadio()
        Me.radSurWariFl_S4_TNK = New MiteRio.Ctl_ColorRadio()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.spdMeisai_S2 = New FarPoint.Win.Spread.FpSpread()
        Me.spdMeisai_S2_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.txtDummy_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtItiranNum_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.radJurWariFl_S2_WARI = New MiteRio.Ctl_ColorRadio()
        Me.radJurWariFl_S2_TNK = New MiteRio.Ctl_ColorRadio()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.radSurWariFl_S2_WARI = New MiteRio.Ctl_ColorRadio()
        Me.radSurWariFl_S2_TNK = New MiteRio.Ctl_ColorRadio()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.spdMeisai_S1 = New FarPoint.Win.Spread.FpSpread()
        Me.spdMeisai_S1_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.txtDummy_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtItiranNum_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.radJurWariFl_S1_WARI = New MiteRio.Ctl_ColorRadio()
        Me.radJurWariFl_S1_TNK = New MiteRio.Ctl_ColorRadio()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.radSurWariFl_S1_WARI = New MiteRio.Ctl_ColorRadio()
        Me.radSurWariFl_S1_TNK = New MiteRio.Ctl_ColorRadio()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        CType(Me.txtKousuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpKey.SuspendLayout()
        Me.grpMeisai.SuspendLayout()
        Me.pnlSpd.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.spdMeisai_S4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai_S4_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy_4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel8.SuspendLayout()
        CType(Me.spdMeisai_S2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai_S2_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel7.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.spdMeisai_S1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai_S1_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(1328, 42)
        '
        'btnF5
        '
        Me.btnF5.Text = "更新"
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = " "
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "出力"
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1328, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "エキストラ単価登録"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.grpMeisai)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1328, 490)
        '
        'txtKousuCd
        '
        Me.txtKousuCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKousuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKousuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKousuCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKousuCd.Format = "Aa9#"
        Me.txtKousuCd.HighlightText = True
        Me.txtKousuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousuCd.Location = New System.Drawing.Point(90, 16)
        Me.txtKousuCd.MaxLength = 15
        Me.txtKousuCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKousuCd.Name = "txtKousuCd"
        Me.txtKousuCd.orgInvalidCdClear = True
        Me.txtKousuCd.orgLabelNm1 = Me.lblKousyuNm
        Me.txtKousuCd.orgLabelNm2 = Nothing
        Me.txtKousuCd.orgLabelRm = Nothing
        Me.txtKousuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousuCd.orgNeedKeyDownSansyo = True
        Me.txtKousuCd.orgNeedValidCheck = True
        Me.txtKousuCd.orgNeedZaikoYou = False
        Me.txtKousuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKousuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousuCd.Size = New System.Drawing.Size(136, 19)
        Me.txtKousuCd.TabIndex = 0
        Me.txtKousuCd.Text = "1234"
        '
        'lblKousyuNm
        '
        Me.lblKousyuNm.ForeColor = System.Drawing.Color.Black
        Me.lblKousyuNm.Location = New System.Drawing.Point(228, 16)
        Me.lblKousyuNm.Name = "lblKousyuNm"
        Me.lblKousyuNm.Size = New System.Drawing.Size(162, 19)
        Me.lblKousyuNm.TabIndex = 14
        Me.lblKousyuNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblKousyuNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinBnrTitle
        '
        Me.lblHinBnrTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnrTitle.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnrTitle.Location = New System.Drawing.Point(10, 16)
        Me.lblHinBnrTitle.Name = "lblHinBnrTitle"
        Me.lblHinBnrTitle.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnrTitle.TabIndex = 12
        Me.lblHinBnrTitle.Text = "鋼種"
        Me.lblHinBnrTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(1216, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'grpKey
        '
        Me.grpKey.Controls.Add(Me.lblJurBaseTNK)
        Me.grpKey.Controls.Add(Me.Label11)
        Me.grpKey.Controls.Add(Me.lblSurBaseTNK)
        Me.grpKey.Controls.Add(Me.Label8)
        Me.grpKey.Controls.Add(Me.btnKakutei)
        Me.grpKey.Controls.Add(Me.lblHinBnrTitle)
        Me.grpKey.Controls.Add(Me.lblKousyuNm)
        Me.grpKey.Controls.Add(Me.txtKousuCd)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(1324, 67)
        Me.grpKey.TabIndex = 2
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "鋼種指定"
        '
        'lblJurBaseTNK
        '
        Me.lblJurBaseTNK.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblJurBaseTNK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblJurBaseTNK.ForeColor = System.Drawing.Color.Black
        Me.lblJurBaseTNK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblJurBaseTNK.Location = New System.Drawing.Point(416, 38)
        Me.lblJurBaseTNK.Name = "lblJurBaseTNK"
        Me.lblJurBaseTNK.Size = New System.Drawing.Size(123, 19)
        Me.lblJurBaseTNK.TabIndex = 18
        Me.lblJurBaseTNK.Text = "9,999,999.9999"
        Me.lblJurBaseTNK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(284, 38)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(138, 19)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "重量ベース単価"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSurBaseTNK
        '
        Me.lblSurBaseTNK.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSurBaseTNK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSurBaseTNK.ForeColor = System.Drawing.Color.Black
        Me.lblSurBaseTNK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSurBaseTNK.Location = New System.Drawing.Point(142, 38)
        Me.lblSurBaseTNK.Name = "lblSurBaseTNK"
        Me.lblSurBaseTNK.Size = New System.Drawing.Size(123, 19)
        Me.lblSurBaseTNK.TabIndex = 16
        Me.lblSurBaseTNK.Text = "9,999,999.9999"
        Me.lblSurBaseTNK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(10, 38)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(138, 19)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "員数ベース単価"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnKakutei
        '
        Me.btnKakutei.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKakutei.ForeColor = System.Drawing.Color.White
        Me.btnKakutei.Location = New System.Drawing.Point(597, 33)
        Me.btnKakutei.Name = "btnKakutei"
        Me.btnKakutei.Size = New System.Drawing.Size(139, 24)
        Me.btnKakutei.TabIndex = 1
        Me.btnKakutei.Text = "単価入力へ進む"
        Me.btnKakutei.UseVisualStyleBackColor = False
        '
        'grpMeisai
        '
        Me.grpMeisai.Controls.Add(Me.pnlSpd)
        Me.grpMeisai.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMeisai.Location = New System.Drawing.Point(0, 67)
        Me.grpMeisai.Name = "grpMeisai"
        Me.grpMeisai.Size = New System.Drawing.Size(1324, 391)
        Me.grpMeisai.TabIndex = 3
        Me.grpMeisai.TabStop = False
        Me.grpMeisai.Text = "割増情報"
        '
        'pnlSpd
        '
        Me.pnlSpd.AutoScroll = True
        Me.pnlSpd.Controls.Add(Me.Panel4)
        Me.pnlSpd.Controls.Add(Me.Panel3)
        Me.pnlSpd.Controls.Add(Me.Panel2)
        Me.pnlSpd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSpd.Location = New System.Drawing.Point(3, 16)
        Me.pnlSpd.Name = "pnlSpd"
        Me.pnlSpd.Size = New System.Drawing.Size(1318, 372)
        Me.pnlSpd.TabIndex = 8
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel10)
        Me.Panel4.Controls.Add(Me.Panel9)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(876, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(438, 372)
        Me.Panel4.TabIndex = 7
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.spdMeisai_S4)
        Me.Panel10.Controls.Add(Me.txtItiranNum_4)
        Me.Panel10.Controls.Add(Me.txtDummy_4)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(0, 80)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(438, 292)
        Me.Panel10.TabIndex = 8
        '
        'spdMeisai_S4
        '
        Me.spdMeisai_S4.AccessibleDescription = "spdMeisai_S4, Sheet1, Row 0, Column 0, "
        Me.spdMeisai_S4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMeisai_S4.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMeisai_S4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMeisai_S4.Location = New System.Drawing.Point(3, 32)
        Me.spdMeisai_S4.Name = "spdMeisai_S4"
        Me.spdMeisai_S4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMeisai_S4.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMeisai_S4_Sheet1})
        Me.spdMeisai_S4.Size = New System.Drawing.Size(399, 242)
        Me.spdMeisai_S4.TabIndex = 0
        '
        'spdMeisai_S4_Sheet1
        '
        Me.spdMeisai_S4_Sheet1.Reset()
        Me.spdMeisai_S4_Sheet1.SheetName = "Sheet1"
        '強制的にすべてのセルを再計算するようにする (パフォーマンスに影響)
        Me.spdMeisai_S4_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMeisai_S4_Sheet1.ColumnCount = 6
        Me.spdMeisai_S4_Sheet1.ColumnHeader.RowCount = 2
        Me.spdMeisai_S4_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMeisai_S4_Sheet1.Cells.Get(0, 2).Value = "9,999,999.0000▼"
        Me.spdMeisai_S4_Sheet1.Cells.Get(0, 3).Value = "9,999,999.0000▼"
        Me.spdMeisai_S4_Sheet1.Cells.Get(0, 4).Value = "9,999,999.XXXX"
        Me.spdMeisai_S4_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S4_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_S4_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_S4_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMeisai_S4_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S4_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S4_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S4_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_S4_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_S4_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMeisai_S4_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S4_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "長さ"
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(0, 3).RowSpan = 2
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "員数割増"
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(0, 4).RowSpan = 2
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "重量割増"
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "変更フラグ"
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "(～迄)"
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "更新回数"
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S4_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S4_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S4_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMeisai_S4_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S4_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S4_Sheet1.ColumnHeader.Rows.Get(0).Height = 17.0!
        Me.spdMeisai_S4_Sheet1.Columns.Get(0).Label = "変更フラグ"
        Me.spdMeisai_S4_Sheet1.Columns.Get(0).Locked = False
        Me.spdMeisai_S4_Sheet1.Columns.Get(0).Width = 27.0!
        Me.spdMeisai_S4_Sheet1.Columns.Get(1).Width = 29.0!
        Me.spdMeisai_S4_Sheet1.Columns.Get(2).Label = "(～迄)"
        Me.spdMeisai_S4_Sheet1.Columns.Get(2).Width = 120.0!
        Me.spdMeisai_S4_Sheet1.Columns.Get(3).Width = 120.0!
        Me.spdMeisai_S4_Sheet1.Columns.Get(4).Width = 110.0!
        Me.spdMeisai_S4_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMeisai_S4_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S4_Sheet1.DefaultStyle.Locked = False
        Me.spdMeisai_S4_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMeisai_S4_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S4_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S4_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMeisai_S4_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMeisai_S4_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S4_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S4_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_S4_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMeisai_S4_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMeisai_S4_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S4_Sheet1.Protect = True
        Me.spdMeisai_S4_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMeisai_S4_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S4_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S4_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S4_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMeisai_S4_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S4_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S4_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S4_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S4_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S4_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMeisai_S4_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S4_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S4_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'txtItiranNum_4
        '
        Me.txtItiranNum_4.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranNum_4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum_4.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranNum_4.HighlightText = True
        Me.txtItiranNum_4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum_4.Location = New System.Drawing.Point(6, 6)
        Me.txtItiranNum_4.Name = "txtItiranNum_4"
        Me.txtItiranNum_4.orgDisableArrowKeys = True
        Me.txtItiranNum_4.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranNum_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranNum_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Delete, System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranNum_4, Me.txtItiranNum_4}, New String() {"SetZero", "SwitchDropDown"}))
        Me.txtItiranNum_4.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranNum_4.Spin.SpinOnKeys = False
        Me.txtItiranNum_4.TabIndex = 1
        '
        'txtDummy_4
        '
        Me.txtDummy_4.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDummy_4.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtDummy_4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDummy_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDummy_4.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDummy_4.HighlightText = True
        Me.txtDummy_4.Location = New System.Drawing.Point(132, 6)
        Me.txtDummy_4.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDummy_4.Name = "txtDummy_4"
        Me.txtDummy_4.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy_4.TabIndex = 2
        Me.txtDummy_4.Text = "ダミー"
        Me.txtDummy_4.Visible = False
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label12)
        Me.Panel9.Controls.Add(Me.Panel15)
        Me.Panel9.Controls.Add(Me.Panel16)
        Me.Panel9.Controls.Add(Me.Label6)
        Me.Panel9.Controls.Add(Me.Label7)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(438, 80)
        Me.Panel9.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.OliveDrab
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(416, 19)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "長さ"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.radJurWariFl_S4_WARI)
        Me.Panel15.Controls.Add(Me.radJurWariFl_S4_TNK)
        Me.Panel15.Location = New System.Drawing.Point(97, 47)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(198, 22)
        Me.Panel15.TabIndex = 1
        '
        'radJurWariFl_S4_WARI
        '
        Me.radJurWariFl_S4_WARI.AutoSize = True
        Me.radJurWariFl_S4_WARI.Location = New System.Drawing.Point(90, 3)
        Me.radJurWariFl_S4_WARI.Name = "radJurWariFl_S4_WARI"
        Me.radJurWariFl_S4_WARI.Size = New System.Drawing.Size(102, 17)
        Me.radJurWariFl_S4_WARI.TabIndex = 16
        Me.radJurWariFl_S4_WARI.TabStop = True
        Me.radJurWariFl_S4_WARI.Text = "割増掛率(%)"
        Me.radJurWariFl_S4_WARI.UseVisualStyleBackColor = True
        '
        'radJurWariFl_S4_TNK
        '
        Me.radJurWariFl_S4_TNK.AutoSize = True
        Me.radJurWariFl_S4_TNK.Location = New System.Drawing.Point(3, 3)
        Me.radJurWariFl_S4_TNK.Name = "radJurWariFl_S4_TNK"
        Me.radJurWariFl_S4_TNK.Size = New System.Drawing.Size(81, 17)
        Me.radJurWariFl_S4_TNK.TabIndex = 0
        Me.radJurWariFl_S4_TNK.TabStop = True
        Me.radJurWariFl_S4_TNK.Text = "割増単価"
        Me.radJurWariFl_S4_TNK.UseVisualStyleBackColor = True
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.radSurWariFl_S4_WARI)
        Me.Panel16.Controls.Add(Me.radSurWariFl_S4_TNK)
        Me.Panel16.Location = New System.Drawing.Point(97, 25)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(198, 22)
        Me.Panel16.TabIndex = 0
        '
        'radSurWariFl_S4_WARI
        '
        Me.radSurWariFl_S4_WARI.AutoSize = True
        Me.radSurWariFl_S4_WARI.Location = New System.Drawing.Point(90, 3)
        Me.radSurWariFl_S4_WARI.Name = "radSurWariFl_S4_WARI"
        Me.radSurWariFl_S4_WARI.Size = New System.Drawing.Size(102, 17)
        Me.radSurWariFl_S4_WARI.TabIndex = 16
        Me.radSurWariFl_S4_WARI.TabStop = True
        Me.radSurWariFl_S4_WARI.Text = "割増掛率(%)"
        Me.radSurWariFl_S4_WARI.UseVisualStyleBackColor = True
        '
        'radSurWariFl_S4_TNK
        '
        Me.radSurWariFl_S4_TNK.AutoSize = True
        Me.radSurWariFl_S4_TNK.Location = New System.Drawing.Point(3, 3)
        Me.radSurWariFl_S4_TNK.Name = "radSurWariFl_S4_TNK"
        Me.radSurWariFl_S4_TNK.Size = New System.Drawing.Size(81, 17)
        Me.radSurWariFl_S4_TNK.TabIndex = 0
        Me.radSurWariFl_S4_TNK.TabStop = True
        Me.radSurWariFl_S4_TNK.Text = "割増単価"
        Me.radSurWariFl_S4_TNK.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(3, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 19)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "重量割増区分"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(3, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 19)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "員数割増区分"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.Panel7)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(438, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(438, 372)
        Me.Panel3.TabIndex = 6
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.spdMeisai_S2)
        Me.Panel8.Controls.Add(Me.txtDummy_2)
        Me.Panel8.Controls.Add(Me.txtItiranNum_2)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 80)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(438, 292)
        Me.Panel8.TabIndex = 7
        '
        'spdMeisai_S2
        '
        Me.spdMeisai_S2.AccessibleDescription = "spdMeisai, Sheet1, Row 0, Column 0, "
        Me.spdMeisai_S2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMeisai_S2.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMeisai_S2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMeisai_S2.Location = New System.Drawing.Point(3, 32)
        Me.spdMeisai_S2.Name = "spdMeisai_S2"
        Me.spdMeisai_S2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMeisai_S2.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMeisai_S2_Sheet1})
        Me.spdMeisai_S2.Size = New System.Drawing.Size(399, 242)
        Me.spdMeisai_S2.TabIndex = 0
        '
        'spdMeisai_S2_Sheet1
        '
        Me.spdMeisai_S2_Sheet1.Reset()
        Me.spdMeisai_S2_Sheet1.SheetName = "Sheet1"
        '強制的にすべてのセルを再計算するようにする (パフォーマンスに影響)
        Me.spdMeisai_S2_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMeisai_S2_Sheet1.ColumnCount = 6
        Me.spdMeisai_S2_Sheet1.ColumnHeader.RowCount = 2
        Me.spdMeisai_S2_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMeisai_S2_Sheet1.Cells.Get(0, 2).Value = "9,999,999.0000▼"
        Me.spdMeisai_S2_Sheet1.Cells.Get(0, 3).Value = "9,999,999.0000▼"
        Me.spdMeisai_S2_Sheet1.Cells.Get(0, 4).Value = "9,999,999.XXXX"
        Me.spdMeisai_S2_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S2_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_S2_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_S2_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMeisai_S2_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S2_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S2_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S2_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_S2_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_S2_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMeisai_S2_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S2_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "寸法"
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(0, 3).RowSpan = 2
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "員数割増"
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(0, 4).RowSpan = 2
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "重量割増"
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "変更フラグ"
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "(～迄)"
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "更新回数"
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S2_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S2_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S2_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMeisai_S2_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S2_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S2_Sheet1.ColumnHeader.Rows.Get(0).Height = 17.0!
        Me.spdMeisai_S2_Sheet1.Columns.Get(0).Label = "変更フラグ"
        Me.spdMeisai_S2_Sheet1.Columns.Get(0).Locked = False
        Me.spdMeisai_S2_Sheet1.Columns.Get(0).Width = 27.0!
        Me.spdMeisai_S2_Sheet1.Columns.Get(1).Width = 29.0!
        Me.spdMeisai_S2_Sheet1.Columns.Get(2).Label = "(～迄)"
        Me.spdMeisai_S2_Sheet1.Columns.Get(2).Width = 120.0!
        Me.spdMeisai_S2_Sheet1.Columns.Get(3).Width = 120.0!
        Me.spdMeisai_S2_Sheet1.Columns.Get(4).Width = 110.0!
        Me.spdMeisai_S2_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMeisai_S2_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S2_Sheet1.DefaultStyle.Locked = False
        Me.spdMeisai_S2_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMeisai_S2_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S2_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S2_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMeisai_S2_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMeisai_S2_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S2_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S2_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_S2_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMeisai_S2_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMeisai_S2_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S2_Sheet1.Protect = True
        Me.spdMeisai_S2_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMeisai_S2_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S2_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S2_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S2_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMeisai_S2_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S2_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S2_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S2_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S2_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S2_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMeisai_S2_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S2_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S2_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'txtDummy_2
        '
        Me.txtDummy_2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDummy_2.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtDummy_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDummy_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDummy_2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDummy_2.HighlightText = True
        Me.txtDummy_2.Location = New System.Drawing.Point(132, 6)
        Me.txtDummy_2.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDummy_2.Name = "txtDummy_2"
        Me.txtDummy_2.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy_2.TabIndex = 2
        Me.txtDummy_2.Text = "ダミー"
        Me.txtDummy_2.Visible = False
        '
        'txtItiranNum_2
        '
        Me.txtItiranNum_2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranNum_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum_2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranNum_2.HighlightText = True
        Me.txtItiranNum_2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum_2.Location = New System.Drawing.Point(6, 6)
        Me.txtItiranNum_2.Name = "txtItiranNum_2"
        Me.txtItiranNum_2.orgDisableArrowKeys = True
        Me.txtItiranNum_2.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranNum_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranNum_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Delete, System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranNum_2, Me.txtItiranNum_2}, New String() {"SetZero", "SwitchDropDown"}))
        Me.txtItiranNum_2.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranNum_2.Spin.SpinOnKeys = False
        Me.txtItiranNum_2.TabIndex = 1
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label10)
        Me.Panel7.Controls.Add(Me.Panel13)
        Me.Panel7.Controls.Add(Me.Panel14)
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Controls.Add(Me.Label5)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(438, 80)
        Me.Panel7.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.OliveDrab
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(416, 19)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "寸法２"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.radJurWariFl_S2_WARI)
        Me.Panel13.Controls.Add(Me.radJurWariFl_S2_TNK)
        Me.Panel13.Location = New System.Drawing.Point(97, 47)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(198, 22)
        Me.Panel13.TabIndex = 1
        '
        'radJurWariFl_S2_WARI
        '
        Me.radJurWariFl_S2_WARI.AutoSize = True
        Me.radJurWariFl_S2_WARI.Location = New System.Drawing.Point(90, 3)
        Me.radJurWariFl_S2_WARI.Name = "radJurWariFl_S2_WARI"
        Me.radJurWariFl_S2_WARI.Size = New System.Drawing.Size(102, 17)
        Me.radJurWariFl_S2_WARI.TabIndex = 16
        Me.radJurWariFl_S2_WARI.TabStop = True
        Me.radJurWariFl_S2_WARI.Text = "割増掛率(%)"
        Me.radJurWariFl_S2_WARI.UseVisualStyleBackColor = True
        '
        'radJurWariFl_S2_TNK
        '
        Me.radJurWariFl_S2_TNK.AutoSize = True
        Me.radJurWariFl_S2_TNK.Location = New System.Drawing.Point(3, 3)
        Me.radJurWariFl_S2_TNK.Name = "radJurWariFl_S2_TNK"
        Me.radJurWariFl_S2_TNK.Size = New System.Drawing.Size(81, 17)
        Me.radJurWariFl_S2_TNK.TabIndex = 0
        Me.radJurWariFl_S2_TNK.TabStop = True
        Me.radJurWariFl_S2_TNK.Text = "割増単価"
        Me.radJurWariFl_S2_TNK.UseVisualStyleBackColor = True
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.radSurWariFl_S2_WARI)
        Me.Panel14.Controls.Add(Me.radSurWariFl_S2_TNK)
        Me.Panel14.Location = New System.Drawing.Point(97, 25)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(198, 22)
        Me.Panel14.TabIndex = 0
        '
        'radSurWariFl_S2_WARI
        '
        Me.radSurWariFl_S2_WARI.AutoSize = True
        Me.radSurWariFl_S2_WARI.Location = New System.Drawing.Point(90, 3)
        Me.radSurWariFl_S2_WARI.Name = "radSurWariFl_S2_WARI"
        Me.radSurWariFl_S2_WARI.Size = New System.Drawing.Size(102, 17)
        Me.radSurWariFl_S2_WARI.TabIndex = 16
        Me.radSurWariFl_S2_WARI.TabStop = True
        Me.radSurWariFl_S2_WARI.Text = "割増掛率(%)"
        Me.radSurWariFl_S2_WARI.UseVisualStyleBackColor = True
        '
        'radSurWariFl_S2_TNK
        '
        Me.radSurWariFl_S2_TNK.AutoSize = True
        Me.radSurWariFl_S2_TNK.Location = New System.Drawing.Point(3, 3)
        Me.radSurWariFl_S2_TNK.Name = "radSurWariFl_S2_TNK"
        Me.radSurWariFl_S2_TNK.Size = New System.Drawing.Size(81, 17)
        Me.radSurWariFl_S2_TNK.TabIndex = 0
        Me.radSurWariFl_S2_TNK.TabStop = True
        Me.radSurWariFl_S2_TNK.Text = "割増単価"
        Me.radSurWariFl_S2_TNK.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(3, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 19)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "重量割増区分"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(3, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 19)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "員数割増区分"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(438, 372)
        Me.Panel2.TabIndex = 5
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.spdMeisai_S1)
        Me.Panel6.Controls.Add(Me.txtDummy_1)
        Me.Panel6.Controls.Add(Me.txtItiranNum_1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 80)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(438, 292)
        Me.Panel6.TabIndex = 6
        '
        'spdMeisai_S1
        '
        Me.spdMeisai_S1.AccessibleDescription = "spdMeisai, Sheet1, Row 0, Column 0, "
        Me.spdMeisai_S1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMeisai_S1.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMeisai_S1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMeisai_S1.Location = New System.Drawing.Point(3, 32)
        Me.spdMeisai_S1.Name = "spdMeisai_S1"
        Me.spdMeisai_S1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMeisai_S1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMeisai_S1_Sheet1})
        Me.spdMeisai_S1.Size = New System.Drawing.Size(399, 242)
        Me.spdMeisai_S1.TabIndex = 0
        '
        'spdMeisai_S1_Sheet1
        '
        Me.spdMeisai_S1_Sheet1.Reset()
        Me.spdMeisai_S1_Sheet1.SheetName = "Sheet1"
        '強制的にすべてのセルを再計算するようにする (パフォーマンスに影響)
        Me.spdMeisai_S1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMeisai_S1_Sheet1.ColumnCount = 6
        Me.spdMeisai_S1_Sheet1.ColumnHeader.RowCount = 2
        Me.spdMeisai_S1_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMeisai_S1_Sheet1.Cells.Get(0, 2).Value = "9,999,999.0000▼"
        Me.spdMeisai_S1_Sheet1.Cells.Get(0, 3).Value = "9,999,999.0000▼"
        Me.spdMeisai_S1_Sheet1.Cells.Get(0, 4).Value = "9,999,999.XXXX"
        Me.spdMeisai_S1_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S1_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_S1_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_S1_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMeisai_S1_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S1_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S1_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S1_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_S1_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_S1_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMeisai_S1_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S1_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "寸法"
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(0, 3).RowSpan = 2
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "員数割増"
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(0, 4).RowSpan = 2
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "重量割増"
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "変更フラグ"
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "(～迄)"
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "更新回数"
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S1_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S1_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S1_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMeisai_S1_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S1_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S1_Sheet1.ColumnHeader.Rows.Get(0).Height = 17.0!
        Me.spdMeisai_S1_Sheet1.Columns.Get(0).Label = "変更フラグ"
        Me.spdMeisai_S1_Sheet1.Columns.Get(0).Locked = False
        Me.spdMeisai_S1_Sheet1.Columns.Get(0).Width = 27.0!
        Me.spdMeisai_S1_Sheet1.Columns.Get(1).Width = 29.0!
        Me.spdMeisai_S1_Sheet1.Columns.Get(2).Label = "(～迄)"
        Me.spdMeisai_S1_Sheet1.Columns.Get(2).Width = 120.0!
        Me.spdMeisai_S1_Sheet1.Columns.Get(3).Width = 120.0!
        Me.spdMeisai_S1_Sheet1.Columns.Get(4).Width = 110.0!
        Me.spdMeisai_S1_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMeisai_S1_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S1_Sheet1.DefaultStyle.Locked = False
        Me.spdMeisai_S1_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMeisai_S1_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S1_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S1_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMeisai_S1_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMeisai_S1_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S1_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S1_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_S1_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMeisai_S1_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMeisai_S1_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S1_Sheet1.Protect = True
        Me.spdMeisai_S1_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMeisai_S1_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S1_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S1_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S1_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMeisai_S1_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S1_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S1_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S1_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_S1_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_S1_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMeisai_S1_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_S1_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_S1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'txtDummy_1
        '
        Me.txtDummy_1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDummy_1.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtDummy_1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDummy_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDummy_1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDummy_1.HighlightText = True
        Me.txtDummy_1.Location = New System.Drawing.Point(132, 6)
        Me.txtDummy_1.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDummy_1.Name = "txtDummy_1"
        Me.txtDummy_1.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy_1.TabIndex = 2
        Me.txtDummy_1.Text = "ダミー"
        Me.txtDummy_1.Visible = False
        '
        'txtItiranNum_1
        '
        Me.txtItiranNum_1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranNum_1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum_1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranNum_1.HighlightText = True
        Me.txtItiranNum_1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum_1.Location = New System.Drawing.Point(6, 6)
        Me.txtItiranNum_1.Name = "txtItiranNum_1"
        Me.txtItiranNum_1.orgDisableArrowKeys = True
        Me.txtItiranNum_1.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranNum_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranNum_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Delete, System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranNum_1, Me.txtItiranNum_1}, New String() {"SetZero", "SwitchDropDown"}))
        Me.txtItiranNum_1.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranNum_1.Spin.SpinOnKeys = False
        Me.txtItiranNum_1.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Controls.Add(Me.Panel12)
        Me.Panel5.Controls.Add(Me.Panel11)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(438, 80)
        Me.Panel5.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.OliveDrab
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(416, 19)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "寸法１"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.radJurWariFl_S1_WARI)
        Me.Panel12.Controls.Add(Me.radJurWariFl_S1_TNK)
        Me.Panel12.Location = New System.Drawing.Point(102, 47)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(198, 22)
        Me.Panel12.TabIndex = 1
        '
        'radJurWariFl_S1_WARI
        '
        Me.radJurWariFl_S1_WARI.AutoSize = True
        Me.radJurWariFl_S1_WARI.Location = New System.Drawing.Point(90, 3)
        Me.radJurWariFl_S1_WARI.Name = "radJurWariFl_S1_WARI"
        Me.radJurWariFl_S1_WARI.Size = New System.Drawing.Size(102, 17)
        Me.radJurWariFl_S1_WARI.TabIndex = 16
        Me.radJurWariFl_S1_WARI.TabStop = True
        Me.radJurWariFl_S1_WARI.Text = "割増掛率(%)"
        Me.radJurWariFl_S1_WARI.UseVisualStyleBackColor = True
        '
        'radJurWariFl_S1_TNK
        '
        Me.radJurWariFl_S1_TNK.AutoSize = True
        Me.radJurWariFl_S1_TNK.Location = New System.Drawing.Point(3, 3)
        Me.radJurWariFl_S1_TNK.Name = "radJurWariFl_S1_TNK"
        Me.radJurWariFl_S1_TNK.Size = New System.Drawing.Size(81, 17)
        Me.radJurWariFl_S1_TNK.TabIndex = 0
        Me.radJurWariFl_S1_TNK.TabStop = True
        Me.radJurWariFl_S1_TNK.Text = "割増単価"
        Me.radJurWariFl_S1_TNK.UseVisualStyleBackColor = True
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.radSurWariFl_S1_WARI)
        Me.Panel11.Controls.Add(Me.radSurWariFl_S1_TNK)
        Me.Panel11.Location = New System.Drawing.Point(102, 25)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(198, 22)
        Me.Panel11.TabIndex = 0
        '
        'radSurWariFl_S1_WARI
        '
        Me.radSurWariFl_S1_WARI.AutoSize = True
        Me.radSurWariFl_S1_WARI.Location = New System.Drawing.Point(90, 3)
        Me.radSurWariFl_S1_WARI.Name = "radSurWariFl_S1_WARI"
        Me.radSurWariFl_S1_WARI.Size = New System.Drawing.Size(102, 17)
        Me.radSurWariFl_S1_WARI.TabIndex = 16
        Me.radSurWariFl_S1_WARI.TabStop = True
        Me.radSurWariFl_S1_WARI.Text = "割増掛率(%)"
        Me.radSurWariFl_S1_WARI.UseVisualStyleBackColor = True
        '
        'radSurWariFl_S1_TNK
        '
        Me.radSurWariFl_S1_TNK.AutoSize = True
        Me.radSurWariFl_S1_TNK.Location = New System.Drawing.Point(3, 3)
        Me.radSurWariFl_S1_TNK.Name = "radSurWariFl_S1_TNK"
        Me.radSurWariFl_S1_TNK.Size = New System.Drawing.Size(81, 17)
        Me.radSurWariFl_S1_TNK.TabIndex = 0
        Me.radSurWariFl_S1_TNK.TabStop = True
        Me.radSurWariFl_S1_TNK.Text = "割増単価"
        Me.radSurWariFl_S1_TNK.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(3, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 19)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "重量割増区分"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 19)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "員数割増区分"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblSetumei)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 458)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1324, 28)
        Me.Panel1.TabIndex = 4
        '
        'lblSetumei
        '
        Me.lblSetumei.AutoSize = True
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 0
        Me.lblSetumei.Text = "項目説明文"
        '
        'FRM_M58_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1328, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_M58_001"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        CType(Me.txtKousuCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKey.ResumeLayout(False)
        Me.grpMeisai.ResumeLayout(False)
        Me.pnlSpd.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        CType(Me.spdMeisai_S4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai_S4_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy_4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        CType(Me.spdMeisai_S2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai_S2_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel7.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        CType(Me.spdMeisai_S1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai_S1_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
