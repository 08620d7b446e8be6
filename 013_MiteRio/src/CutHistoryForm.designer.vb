Partial Class CutHistoryForm
    Inherits FRM_COM01_001

    '''<summary>
    '''デザイナー サポートに必要なメソッドです。このメソッドの内容を 
    '''コード エディターで変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CutHistoryForm))
        Me.Ani_ProgressRev1 = New Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.OrderNumberLabel = New System.Windows.Forms.Label()
        Me.lblJyuNo_Title = New System.Windows.Forms.Label()
        Me.txtCutNo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblJDataNo_Title = New System.Windows.Forms.Label()
        Me.HeaderGroup = New System.Windows.Forms.GroupBox()
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.pnlHdLine_1 = New System.Windows.Forms.Panel()
        Me.lblTanCd = New System.Windows.Forms.Label()
        Me.SlipDateLabel = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.lblDenYmd_Title = New System.Windows.Forms.Label()
        Me.lblTanto_Title = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.BodyGroup = New System.Windows.Forms.GroupBox()
        Me.pnlBd_Spd = New System.Windows.Forms.Panel()
        Me.DetailSpread = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.pnlBd_Total = New System.Windows.Forms.Panel()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.HistoryPanel = New System.Windows.Forms.Panel()
        Me.btnMoveLast = New System.Windows.Forms.Button()
        Me.btnMoveNext = New System.Windows.Forms.Button()
        Me.lblLogFl = New System.Windows.Forms.Label()
        Me.MaintenanceDateLabel = New System.Windows.Forms.Label()
        Me.InputPersonRemarkLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblRirekiCnt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblRirekiPos = New System.Windows.Forms.Label()
        Me.btnMovePrevious = New System.Windows.Forms.Button()
        Me.btnMoveFirst = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.MaintenanceProgramLabel = New System.Windows.Forms.Label()
        Me.MaintenancePcLabel = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.pnlKey.SuspendLayout()
        CType(Me.txtCutNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HeaderGroup.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.pnlHdLine_1.SuspendLayout()
        Me.pnlSetumei.SuspendLayout()
        Me.BodyGroup.SuspendLayout()
        Me.pnlBd_Spd.SuspendLayout()
        CType(Me.DetailSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBd_Total.SuspendLayout()
        Me.HistoryPanel.SuspendLayout()
        Me.SuspendLayout()
        'pnlFoot
        Me.pnlFoot.Controls.Add(Me.MaintenanceProgramLabel)
        Me.pnlFoot.Controls.Add(Me.MaintenancePcLabel)
        Me.pnlFoot.Controls.Add(Me.HistoryPanel)
        Me.pnlFoot.Size = New System.Drawing.Size(1311, 42)
        Me.pnlFoot.TabIndex = 3
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF6, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF7, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF8, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF9, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF10, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF11, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF12, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF5, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF9, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF10, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF8, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF11, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF7, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF12, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF6, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF5, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.HistoryPanel, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.MaintenancePcLabel, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.MaintenanceProgramLabel, 0)
        'btnF5
        Me.btnF5.Enabled = False
        Me.btnF5.Text = ""
        Me.btnF5.Visible = False
        'btnF7
        Me.btnF7.Enabled = False
        Me.btnF7.Text = ""
        Me.btnF7.Visible = False
        'btnF11
        Me.btnF11.Enabled = False
        Me.btnF11.Text = ""
        Me.btnF11.Visible = False
        'btnF8
        Me.btnF8.Enabled = False
        Me.btnF8.Text = ""
        Me.btnF8.Visible = False
        'btnF10
        Me.btnF10.Enabled = False
        Me.btnF10.Text = ""
        Me.btnF10.Visible = False
        'btnF9
        Me.btnF9.Enabled = False
        Me.btnF9.Text = ""
        Me.btnF9.Visible = False
        'pnlTitle
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1311, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        'lblF5
        Me.lblF5.Visible = False
        'lblF11
        Me.lblF11.Visible = False
        'lblF10
        Me.lblF10.Visible = False
        'lblF9
        Me.lblF9.Visible = False
        'lblF8
        Me.lblF8.Visible = False
        'lblF7
        Me.lblF7.Visible = False
        'lblFrmTitle
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = "切断更新履歴照会"
        'pnl1
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.BodyGroup)
        Me.pnl1.Controls.Add(Me.HeaderGroup)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1311, 463)
        Me.pnl1.TabIndex = 1
        'Ani_ProgressRev1
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(1199, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 1
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        'grpKey
        Me.grpKey.BackColor = System.Drawing.Color.Transparent
        Me.grpKey.Controls.Add(Me.pnlKey)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(1309, 41)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "伝票指定"
        'pnlKey
        Me.pnlKey.Controls.Add(Me.OrderNumberLabel)
        Me.pnlKey.Controls.Add(Me.lblJyuNo_Title)
        Me.pnlKey.Controls.Add(Me.txtCutNo)
        Me.pnlKey.Controls.Add(Me.lblJDataNo_Title)
        Me.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKey.Location = New System.Drawing.Point(3, 16)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1303, 22)
        Me.pnlKey.TabIndex = 0
        'OrderNumberLabel
        Me.OrderNumberLabel.BackColor = System.Drawing.Color.White
        Me.OrderNumberLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OrderNumberLabel.ForeColor = System.Drawing.Color.Black
        Me.OrderNumberLabel.Location = New System.Drawing.Point(325, 1)
        Me.OrderNumberLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.OrderNumberLabel.Name = "lblJyuNo"
        Me.OrderNumberLabel.Size = New System.Drawing.Size(78, 19)
        Me.OrderNumberLabel.TabIndex = 14
        Me.OrderNumberLabel.Text = "999999999"
        Me.OrderNumberLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'lblJyuNo_Title
        Me.lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_Title.Location = New System.Drawing.Point(235, 1)
        Me.lblJyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo_Title.Name = "lblJyuNo_Title"
        Me.lblJyuNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuNo_Title.TabIndex = 2
        Me.lblJyuNo_Title.Text = "受注No"
        Me.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtCutNo
        Me.txtCutNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtCutNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtCutNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtCutNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtCutNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtCutNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtCutNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtCutNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtCutNo.Format = "9"
        Me.txtCutNo.HighlightText = True
        Me.txtCutNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCutNo.Location = New System.Drawing.Point(91, 1)
        Me.txtCutNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtCutNo.MaxLength = 9
        Me.txtCutNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtCutNo.Name = "txtCutNo"
        Me.txtCutNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtCutNo.Size = New System.Drawing.Size(101, 19)
        Me.txtCutNo.TabIndex = 1
        Me.txtCutNo.Text = "999999999"
        'DropDownButton1
        Me.DropDownButton1.Name = "DropDownButton1"
        'lblJDataNo_Title
        Me.lblJDataNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJDataNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJDataNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJDataNo_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblJDataNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJDataNo_Title.Name = "lblJDataNo_Title"
        Me.lblJDataNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJDataNo_Title.TabIndex = 0
        Me.lblJDataNo_Title.Text = "伝票No"
        Me.lblJDataNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'HeaderGroup
        Me.HeaderGroup.BackColor = System.Drawing.Color.Transparent
        Me.HeaderGroup.Controls.Add(Me.HeaderPanel)
        Me.HeaderGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderGroup.Location = New System.Drawing.Point(0, 41)
        Me.HeaderGroup.Name = "grpHd"
        Me.HeaderGroup.Size = New System.Drawing.Size(1309, 42)
        Me.HeaderGroup.TabIndex = 2
        Me.HeaderGroup.TabStop = False
        Me.HeaderGroup.Text = "切断情報"
        'HeaderPanel
        Me.HeaderPanel.AutoScroll = True
        Me.HeaderPanel.Controls.Add(Me.pnlHdLine_1)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderPanel.Location = New System.Drawing.Point(3, 16)
        Me.HeaderPanel.Name = "pnlHd"
        Me.HeaderPanel.Size = New System.Drawing.Size(1303, 23)
        Me.HeaderPanel.TabIndex = 0
        'pnlHdLine_1
        Me.pnlHdLine_1.Controls.Add(Me.lblTanCd)
        Me.pnlHdLine_1.Controls.Add(Me.SlipDateLabel)
        Me.pnlHdLine_1.Controls.Add(Me.lblTanRm)
        Me.pnlHdLine_1.Controls.Add(Me.lblDenYmd_Title)
        Me.pnlHdLine_1.Controls.Add(Me.lblTanto_Title)
        Me.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlHdLine_1.Name = "pnlHdLine_1"
        Me.pnlHdLine_1.Size = New System.Drawing.Size(1303, 23)
        Me.pnlHdLine_1.TabIndex = 0
        'lblTanCd
        Me.lblTanCd.BackColor = System.Drawing.Color.White
        Me.lblTanCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTanCd.ForeColor = System.Drawing.Color.Black
        Me.lblTanCd.Location = New System.Drawing.Point(326, 1)
        Me.lblTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanCd.Name = "lblTanCd"
        Me.lblTanCd.Size = New System.Drawing.Size(55, 19)
        Me.lblTanCd.TabIndex = 14
        Me.lblTanCd.Text = "XXXX"
        Me.lblTanCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'SlipDateLabel
        Me.SlipDateLabel.BackColor = System.Drawing.Color.White
        Me.SlipDateLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SlipDateLabel.ForeColor = System.Drawing.Color.Black
        Me.SlipDateLabel.Location = New System.Drawing.Point(91, 1)
        Me.SlipDateLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.SlipDateLabel.Name = "lblDenYmd"
        Me.SlipDateLabel.Size = New System.Drawing.Size(120, 19)
        Me.SlipDateLabel.TabIndex = 13
        Me.SlipDateLabel.Text = "YYYY/MM/DD"
        Me.SlipDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblTanRm
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(382, 1)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblTanRm.TabIndex = 2
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblDenYmd_Title
        Me.lblDenYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblDenYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenYmd_Title.TabIndex = 5
        Me.lblDenYmd_Title.Text = "伝票日付"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblTanto_Title
        Me.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTanto_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanto_Title.Location = New System.Drawing.Point(235, 1)
        Me.lblTanto_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanto_Title.Name = "lblTanto_Title"
        Me.lblTanto_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTanto_Title.TabIndex = 0
        Me.lblTanto_Title.Text = "担当者"
        Me.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'pnlSetumei
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 497)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1311, 27)
        Me.pnlSetumei.TabIndex = 2
        'lblSetumei
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1311, 27)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'BodyGroup
        Me.BodyGroup.BackColor = System.Drawing.Color.Transparent
        Me.BodyGroup.Controls.Add(Me.pnlBd_Spd)
        Me.BodyGroup.Controls.Add(Me.pnlBd_Total)
        Me.BodyGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BodyGroup.Location = New System.Drawing.Point(0, 83)
        Me.BodyGroup.Name = "grpBd"
        Me.BodyGroup.Size = New System.Drawing.Size(1309, 378)
        Me.BodyGroup.TabIndex = 3
        Me.BodyGroup.TabStop = False
        'pnlBd_Spd
        Me.pnlBd_Spd.Controls.Add(Me.DetailSpread)
        Me.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBd_Spd.Location = New System.Drawing.Point(3, 16)
        Me.pnlBd_Spd.Name = "pnlBd_Spd"
        Me.pnlBd_Spd.Size = New System.Drawing.Size(1303, 319)
        Me.pnlBd_Spd.TabIndex = 0
        'DetailSpread
        Me.DetailSpread.AccessibleDescription = "spd1, Main, Row 0, Column 0"
        Me.DetailSpread.AllowUserZoom = False
        Me.DetailSpread.AutoClipboard = False
        Me.DetailSpread.BackColor = System.Drawing.Color.LightSkyBlue
        Me.DetailSpread.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DetailSpread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailSpread.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DetailSpread.Location = New System.Drawing.Point(0, 0)
        Me.DetailSpread.Name = "spd1"
        Me.DetailSpread.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DetailSpread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.DetailSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.DetailSpread.Size = New System.Drawing.Size(1303, 319)
        Me.DetailSpread.TabIndex = 8
        Me.DetailSpread.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.DetailSpread.SetViewportLeftColumn(0, 0, 2)
        Me.DetailSpread.SetActiveViewport(0, 0, -1)
        'spd1_Main
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 21
        Me.spd1_Main.RowCount = 47
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).CellType = CellType3
        Me.spd1_Main.Cells.Get(0, 0).Value = 999999999
        Me.spd1_Main.Cells.Get(0, 1).CellType = CellType4
        Me.spd1_Main.Cells.Get(0, 1).Value = "ＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 2).Value = "XXXXXXXXXQXXXXXXXXXQ"
        Me.spd1_Main.Cells.Get(0, 3).Value = "XXXXXXXXXXXXX"
        Me.spd1_Main.Cells.Get(0, 4).Value = "999,99.99"
        Me.spd1_Main.Cells.Get(0, 5).Value = "999,99.99"
        Me.spd1_Main.Cells.Get(0, 6).Value = "999,99.99"
        Me.spd1_Main.Cells.Get(0, 7).Value = "999,99.99"
        Me.spd1_Main.Cells.Get(0, 8).Value = 9999999.999R
        Me.spd1_Main.Cells.Get(0, 9).Value = 9999999.999R
        Me.spd1_Main.Cells.Get(0, 10).Value = 9999999.999R
        Me.spd1_Main.Cells.Get(0, 12).Value = "P"
        Me.spd1_Main.Cells.Get(0, 13).Value = 9999999.999R
        Me.spd1_Main.Cells.Get(0, 14).Value = 9999999.999R
        Me.spd1_Main.Cells.Get(0, 15).Value = "ＫＫＫＫＫＫＫＫＫＫＫＫＫＫＫＫＫＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 16).Value = "XXXXXXXXXXXX"
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "受注行No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "伝区"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "LOTNo"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "寸法１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "寸法２"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "寸法３"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "長さ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "単位重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "原"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "原価単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "原価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "LOT連番"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).Label = "受注行No"
        Me.spd1_Main.Columns.Get(0).Width = 84.0!
        Me.spd1_Main.Columns.Get(1).Label = "伝区"
        Me.spd1_Main.Columns.Get(1).Width = 49.0!
        Me.spd1_Main.Columns.Get(2).Label = "商品コード"
        Me.spd1_Main.Columns.Get(2).Width = 140.0!
        Me.spd1_Main.Columns.Get(3).Label = "LOTNo"
        Me.spd1_Main.Columns.Get(3).Width = 97.0!
        Me.spd1_Main.Columns.Get(4).Label = "寸法１"
        Me.spd1_Main.Columns.Get(4).Width = 71.0!
        Me.spd1_Main.Columns.Get(5).Label = "寸法２"
        Me.spd1_Main.Columns.Get(5).Width = 71.0!
        Me.spd1_Main.Columns.Get(6).Label = "寸法３"
        Me.spd1_Main.Columns.Get(6).Width = 71.0!
        Me.spd1_Main.Columns.Get(7).Label = "長さ"
        Me.spd1_Main.Columns.Get(7).Width = 71.0!
        Me.spd1_Main.Columns.Get(8).Label = "単位重量"
        Me.spd1_Main.Columns.Get(8).Width = 105.0!
        Me.spd1_Main.Columns.Get(9).Label = "員数"
        Me.spd1_Main.Columns.Get(9).Width = 105.0!
        Me.spd1_Main.Columns.Get(10).Label = "重量"
        Me.spd1_Main.Columns.Get(10).Width = 105.0!
        Me.spd1_Main.Columns.Get(11).Label = "倉庫"
        Me.spd1_Main.Columns.Get(11).Width = 88.0!
        Me.spd1_Main.Columns.Get(12).Label = "原"
        Me.spd1_Main.Columns.Get(12).Width = 28.0!
        Me.spd1_Main.Columns.Get(13).Label = "原価単価"
        Me.spd1_Main.Columns.Get(13).Width = 105.0!
        Me.spd1_Main.Columns.Get(14).Label = "原価"
        Me.spd1_Main.Columns.Get(14).Width = 105.0!
        Me.spd1_Main.Columns.Get(15).Label = "備考"
        Me.spd1_Main.Columns.Get(15).Width = 274.0!
        Me.spd1_Main.Columns.Get(16).Label = "LOT連番"
        Me.spd1_Main.Columns.Get(16).Width = 86.0!
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FrozenColumnCount = 2
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Columns.Get(0).Width = 36.0!
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.NotSet
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.NotSet
        Me.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        'pnlBd_Total
        Me.pnlBd_Total.BackColor = System.Drawing.Color.Transparent
        Me.pnlBd_Total.Controls.Add(Me.lblNotice)
        Me.pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBd_Total.Location = New System.Drawing.Point(3, 335)
        Me.pnlBd_Total.Name = "pnlBd_Total"
        Me.pnlBd_Total.Size = New System.Drawing.Size(1303, 40)
        Me.pnlBd_Total.TabIndex = 1
        'lblNotice
        Me.lblNotice.ForeColor = System.Drawing.Color.Red
        Me.lblNotice.Location = New System.Drawing.Point(20, 1)
        Me.lblNotice.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(300, 38)
        Me.lblNotice.TabIndex = 17
        Me.lblNotice.Text = "※この伝票は既に削除されています。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　最終履歴データの内容を" &
    "表示しています。"
        Me.lblNotice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNotice.Visible = False
        'HistoryPanel
        Me.HistoryPanel.Controls.Add(Me.btnMoveLast)
        Me.HistoryPanel.Controls.Add(Me.btnMoveNext)
        Me.HistoryPanel.Controls.Add(Me.lblLogFl)
        Me.HistoryPanel.Controls.Add(Me.MaintenanceDateLabel)
        Me.HistoryPanel.Controls.Add(Me.InputPersonRemarkLabel)
        Me.HistoryPanel.Controls.Add(Me.Label1)
        Me.HistoryPanel.Controls.Add(Me.lblRirekiCnt)
        Me.HistoryPanel.Controls.Add(Me.Label2)
        Me.HistoryPanel.Controls.Add(Me.lblRirekiPos)
        Me.HistoryPanel.Controls.Add(Me.btnMovePrevious)
        Me.HistoryPanel.Controls.Add(Me.btnMoveFirst)
        Me.HistoryPanel.Location = New System.Drawing.Point(244, 0)
        Me.HistoryPanel.Name = "pnlRireki"
        Me.HistoryPanel.Size = New System.Drawing.Size(394, 42)
        Me.HistoryPanel.TabIndex = 0
        'btnMoveLast
        Me.btnMoveLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveLast.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveLast.ForeColor = System.Drawing.Color.White
        Me.btnMoveLast.Location = New System.Drawing.Point(350, 3)
        Me.btnMoveLast.Name = "btnMoveLast"
        Me.btnMoveLast.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveLast.TabIndex = 18
        Me.btnMoveLast.Text = ">|"
        Me.btnMoveLast.UseVisualStyleBackColor = False
        'btnMoveNext
        Me.btnMoveNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveNext.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveNext.ForeColor = System.Drawing.Color.White
        Me.btnMoveNext.Location = New System.Drawing.Point(312, 3)
        Me.btnMoveNext.Name = "btnMoveNext"
        Me.btnMoveNext.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveNext.TabIndex = 17
        Me.btnMoveNext.Text = ">"
        Me.btnMoveNext.UseVisualStyleBackColor = False
        'lblLogFl
        Me.lblLogFl.BackColor = System.Drawing.Color.White
        Me.lblLogFl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLogFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLogFl.ForeColor = System.Drawing.Color.Black
        Me.lblLogFl.Location = New System.Drawing.Point(250, 21)
        Me.lblLogFl.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblLogFl.Name = "lblLogFl"
        Me.lblLogFl.Size = New System.Drawing.Size(57, 19)
        Me.lblLogFl.TabIndex = 16
        Me.lblLogFl.Text = "ＫＫＫ"
        Me.lblLogFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'MaintenanceDateLabel
        Me.MaintenanceDateLabel.BackColor = System.Drawing.Color.White
        Me.MaintenanceDateLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MaintenanceDateLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaintenanceDateLabel.ForeColor = System.Drawing.Color.Black
        Me.MaintenanceDateLabel.Location = New System.Drawing.Point(89, 21)
        Me.MaintenanceDateLabel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.MaintenanceDateLabel.Name = "lblMntYmd"
        Me.MaintenanceDateLabel.Size = New System.Drawing.Size(148, 19)
        Me.MaintenanceDateLabel.TabIndex = 15
        Me.MaintenanceDateLabel.Text = "YYYY/DD/DD HH:MM:SS"
        Me.MaintenanceDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'InputPersonRemarkLabel
        Me.InputPersonRemarkLabel.BackColor = System.Drawing.Color.White
        Me.InputPersonRemarkLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InputPersonRemarkLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InputPersonRemarkLabel.ForeColor = System.Drawing.Color.Black
        Me.InputPersonRemarkLabel.Location = New System.Drawing.Point(227, 1)
        Me.InputPersonRemarkLabel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.InputPersonRemarkLabel.Name = "lblInpManRm"
        Me.InputPersonRemarkLabel.Size = New System.Drawing.Size(80, 19)
        Me.InputPersonRemarkLabel.TabIndex = 14
        Me.InputPersonRemarkLabel.Text = "ＫＫＫＫＱ"
        Me.InputPersonRemarkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label1
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(189, 1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 19)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "件中"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblRirekiCnt
        Me.lblRirekiCnt.BackColor = System.Drawing.Color.White
        Me.lblRirekiCnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRirekiCnt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRirekiCnt.ForeColor = System.Drawing.Color.Black
        Me.lblRirekiCnt.Location = New System.Drawing.Point(157, 1)
        Me.lblRirekiCnt.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblRirekiCnt.Name = "lblRirekiCnt"
        Me.lblRirekiCnt.Size = New System.Drawing.Size(32, 19)
        Me.lblRirekiCnt.TabIndex = 12
        Me.lblRirekiCnt.Text = "999"
        Me.lblRirekiCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label2
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(121, 1)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 19)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "件目"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblRirekiPos
        Me.lblRirekiPos.BackColor = System.Drawing.Color.White
        Me.lblRirekiPos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRirekiPos.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRirekiPos.ForeColor = System.Drawing.Color.Black
        Me.lblRirekiPos.Location = New System.Drawing.Point(89, 1)
        Me.lblRirekiPos.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblRirekiPos.Name = "lblRirekiPos"
        Me.lblRirekiPos.Size = New System.Drawing.Size(32, 19)
        Me.lblRirekiPos.TabIndex = 10
        Me.lblRirekiPos.Text = "999"
        Me.lblRirekiPos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'btnMovePrevious
        Me.btnMovePrevious.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMovePrevious.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMovePrevious.ForeColor = System.Drawing.Color.White
        Me.btnMovePrevious.Location = New System.Drawing.Point(46, 3)
        Me.btnMovePrevious.Name = "btnMovePrevious"
        Me.btnMovePrevious.Size = New System.Drawing.Size(37, 35)
        Me.btnMovePrevious.TabIndex = 6
        Me.btnMovePrevious.Text = "<"
        Me.btnMovePrevious.UseVisualStyleBackColor = False
        'btnMoveFirst
        Me.btnMoveFirst.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveFirst.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveFirst.ForeColor = System.Drawing.Color.White
        Me.btnMoveFirst.Location = New System.Drawing.Point(8, 3)
        Me.btnMoveFirst.Name = "btnMoveFirst"
        Me.btnMoveFirst.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveFirst.TabIndex = 5
        Me.btnMoveFirst.Text = "|<"
        Me.btnMoveFirst.UseVisualStyleBackColor = False
        'MaintenanceProgramLabel
        Me.MaintenanceProgramLabel.AutoSize = True
        Me.MaintenanceProgramLabel.BackColor = System.Drawing.Color.Transparent
        Me.MaintenanceProgramLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaintenanceProgramLabel.ForeColor = System.Drawing.Color.DimGray
        Me.MaintenanceProgramLabel.Location = New System.Drawing.Point(840, 7)
        Me.MaintenanceProgramLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MaintenanceProgramLabel.Name = "lblMntPgId"
        Me.MaintenanceProgramLabel.Size = New System.Drawing.Size(63, 13)
        Me.MaintenanceProgramLabel.TabIndex = 61
        Me.MaintenanceProgramLabel.Text = "更新PGID"
        Me.MaintenanceProgramLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'MaintenancePcLabel
        Me.MaintenancePcLabel.AutoSize = True
        Me.MaintenancePcLabel.BackColor = System.Drawing.Color.Transparent
        Me.MaintenancePcLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaintenancePcLabel.ForeColor = System.Drawing.Color.DimGray
        Me.MaintenancePcLabel.Location = New System.Drawing.Point(840, 24)
        Me.MaintenancePcLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MaintenancePcLabel.Name = "lblMntPcNm"
        Me.MaintenancePcLabel.Size = New System.Drawing.Size(63, 13)
        Me.MaintenancePcLabel.TabIndex = 62
        Me.MaintenancePcLabel.Text = "更新PC名"
        Me.MaintenancePcLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'CutHistoryForm
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1311, 566)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 560)
        Me.Name = "FRM_DR63_001"
        Me.Text = "切断更新履歴照会"
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlFoot.PerformLayout()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.pnlKey.ResumeLayout(False)
        CType(Me.txtCutNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HeaderGroup.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.pnlHdLine_1.ResumeLayout(False)
        Me.pnlSetumei.ResumeLayout(False)
        Me.BodyGroup.ResumeLayout(False)
        Me.pnlBd_Spd.ResumeLayout(False)
        CType(Me.DetailSpread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBd_Total.ResumeLayout(False)
        Me.HistoryPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
