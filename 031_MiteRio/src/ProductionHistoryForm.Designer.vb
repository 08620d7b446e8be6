Partial Class ProductionHistoryForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CheckBoxCellType2 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CheckBoxCellType3 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim TextCellType11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CheckBoxCellType4 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductionHistoryForm))
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.lblKanseihinNm2 = New System.Windows.Forms.Label()
        Me.lblKanseihinNm1 = New System.Windows.Forms.Label()
        Me.lblKanseihinCd = New System.Windows.Forms.Label()
        Me.lblToksk_Title = New System.Windows.Forms.Label()
        Me.txtDenNo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblDenNo_Title = New System.Windows.Forms.Label()
        Me.HeaderGroup = New System.Windows.Forms.GroupBox()
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.pnlHdLine_4 = New System.Windows.Forms.Panel()
        Me.lblTankaJur = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.lblTankaInsu = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.QuantityLabel = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblInsu = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblTaniJur = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.FractionLabel4 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.FractionLabel3 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.FractionLabel2 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.FractionLabel1 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.AmountLabel = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblLotRenban = New System.Windows.Forms.Label()
        Me.lblHdLotRenbanTitle = New System.Windows.Forms.Label()
        Me.LotNoLabel = New System.Windows.Forms.Label()
        Me.lblHdLotNoTitle = New System.Windows.Forms.Label()
        Me.lblSoukoRm = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblSoukoCd = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblEndYmd = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblStartYmd = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PlannedDateLabel = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlHdLine_3 = New System.Windows.Forms.Panel()
        Me.radPrdState_Finish = New MiteRio.Ctl_ColorRadio()
        Me.radPrdState_Start = New MiteRio.Ctl_ColorRadio()
        Me.radPrdState_Mi = New MiteRio.Ctl_ColorRadio()
        Me.lblNounyu_Title = New System.Windows.Forms.Label()
        Me.pnlHdLine_2 = New System.Windows.Forms.Panel()
        Me.lblJyuNo_LineNo = New System.Windows.Forms.Label()
        Me.lblGotantou_Title = New System.Windows.Forms.Label()
        Me.pnlHdLine_1 = New System.Windows.Forms.Panel()
        Me.lblMemo = New System.Windows.Forms.Label()
        Me.SlipDateLabel = New System.Windows.Forms.Label()
        Me.lblTanto_Title = New System.Windows.Forms.Label()
        Me.lblTanCd = New System.Windows.Forms.Label()
        Me.lblJigyou_Title = New System.Windows.Forms.Label()
        Me.btnMemo = New System.Windows.Forms.Button()
        Me.lblJyuYmd_Title = New System.Windows.Forms.Label()
        Me.BusinessNameLabel = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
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
        Me.InputStaffNameLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblRirekiCnt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblRirekiPos = New System.Windows.Forms.Label()
        Me.btnMovePrevious = New System.Windows.Forms.Button()
        Me.btnMoveFirst = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.MaintenanceProgramIdLabel = New System.Windows.Forms.Label()
        Me.MaintenancePcNameLabel = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.pnlKey.SuspendLayout()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HeaderGroup.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.pnlHdLine_4.SuspendLayout()
        Me.pnlHdLine_3.SuspendLayout()
        Me.pnlHdLine_2.SuspendLayout()
        Me.pnlHdLine_1.SuspendLayout()
        Me.pnlSetumei.SuspendLayout()
        Me.BodyGroup.SuspendLayout()
        Me.pnlBd_Spd.SuspendLayout()
        CType(Me.DetailSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBd_Total.SuspendLayout()
        Me.HistoryPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Controls.Add(Me.MaintenanceProgramIdLabel)
        Me.pnlFoot.Controls.Add(Me.MaintenancePcNameLabel)
        Me.pnlFoot.Controls.Add(Me.HistoryPanel)
        Me.pnlFoot.Size = New System.Drawing.Size(1362, 42)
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
        Me.pnlFoot.Controls.SetChildIndex(Me.MaintenancePcNameLabel, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.MaintenanceProgramIdLabel, 0)
        '
        'btnF5
        '
        Me.btnF5.Enabled = False
        Me.btnF5.Text = ""
        Me.btnF5.Visible = False
        '
        'btnF7
        '
        Me.btnF7.Enabled = False
        Me.btnF7.Text = ""
        Me.btnF7.Visible = False
        '
        'btnF11
        '
        Me.btnF11.Enabled = False
        Me.btnF11.Text = ""
        Me.btnF11.Visible = False
        '
        'btnF8
        '
        Me.btnF8.Enabled = False
        Me.btnF8.Text = ""
        Me.btnF8.Visible = False
        '
        'btnF10
        '
        Me.btnF10.Enabled = False
        Me.btnF10.Text = ""
        Me.btnF10.Visible = False
        '
        'btnF9
        '
        Me.btnF9.Enabled = False
        Me.btnF9.Text = ""
        Me.btnF9.Visible = False
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1362, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblF5
        '
        Me.lblF5.Visible = False
        '
        'lblF11
        '
        Me.lblF11.Visible = False
        '
        'lblF10
        '
        Me.lblF10.Visible = False
        '
        'lblF9
        '
        Me.lblF9.Visible = False
        '
        'lblF8
        '
        Me.lblF8.Visible = False
        '
        'lblF7
        '
        Me.lblF7.Visible = False
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = "生産更新履歴照会"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.BodyGroup)
        Me.pnl1.Controls.Add(Me.HeaderGroup)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1362, 463)
        Me.pnl1.TabIndex = 1
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(1250, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 1
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'grpKey
        '
        Me.grpKey.BackColor = System.Drawing.Color.Transparent
        Me.grpKey.Controls.Add(Me.pnlKey)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(1360, 64)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "伝票指定"
        '
        'pnlKey
        '
        Me.pnlKey.Controls.Add(Me.lblKanseihinNm2)
        Me.pnlKey.Controls.Add(Me.lblKanseihinNm1)
        Me.pnlKey.Controls.Add(Me.lblKanseihinCd)
        Me.pnlKey.Controls.Add(Me.lblToksk_Title)
        Me.pnlKey.Controls.Add(Me.txtDenNo)
        Me.pnlKey.Controls.Add(Me.lblDenNo_Title)
        Me.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKey.Location = New System.Drawing.Point(3, 16)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1354, 45)
        Me.pnlKey.TabIndex = 0
        '
        'lblKanseihinNm2
        '
        Me.lblKanseihinNm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblKanseihinNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKanseihinNm2.ForeColor = System.Drawing.Color.Black
        Me.lblKanseihinNm2.Location = New System.Drawing.Point(541, 22)
        Me.lblKanseihinNm2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKanseihinNm2.Name = "lblKanseihinNm2"
        Me.lblKanseihinNm2.Size = New System.Drawing.Size(290, 19)
        Me.lblKanseihinNm2.TabIndex = 13
        Me.lblKanseihinNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblKanseihinNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblKanseihinNm2.UseMnemonic = False
        '
        'lblKanseihinNm1
        '
        Me.lblKanseihinNm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblKanseihinNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKanseihinNm1.ForeColor = System.Drawing.Color.Black
        Me.lblKanseihinNm1.Location = New System.Drawing.Point(245, 22)
        Me.lblKanseihinNm1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKanseihinNm1.Name = "lblKanseihinNm1"
        Me.lblKanseihinNm1.Size = New System.Drawing.Size(295, 19)
        Me.lblKanseihinNm1.TabIndex = 12
        Me.lblKanseihinNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblKanseihinNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblKanseihinNm1.UseMnemonic = False
        '
        'lblKanseihinCd
        '
        Me.lblKanseihinCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblKanseihinCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKanseihinCd.ForeColor = System.Drawing.Color.Black
        Me.lblKanseihinCd.Location = New System.Drawing.Point(91, 22)
        Me.lblKanseihinCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKanseihinCd.Name = "lblKanseihinCd"
        Me.lblKanseihinCd.Size = New System.Drawing.Size(155, 19)
        Me.lblKanseihinCd.TabIndex = 7
        Me.lblKanseihinCd.Text = "XXXXXXXXXQXXXXXXXXXQ"
        Me.lblKanseihinCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblToksk_Title
        '
        Me.lblToksk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblToksk_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblToksk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblToksk_Title.Location = New System.Drawing.Point(0, 22)
        Me.lblToksk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblToksk_Title.Name = "lblToksk_Title"
        Me.lblToksk_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblToksk_Title.TabIndex = 4
        Me.lblToksk_Title.Text = "完成品"
        Me.lblToksk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNo
        '
        Me.txtDenNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disabled
        Me.txtDenNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtDenNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtDenNo.Format = "9"
        Me.txtDenNo.HighlightText = True
        Me.txtDenNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo.Location = New System.Drawing.Point(91, 1)
        Me.txtDenNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo.MaxLength = 9
        Me.txtDenNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtDenNo.Name = "txtDenNo"
        Me.txtDenNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtDenNo.Size = New System.Drawing.Size(101, 19)
        Me.txtDenNo.TabIndex = 1
        Me.txtDenNo.Text = "999999999"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'lblDenNo_Title
        '
        Me.lblDenNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenNo_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblDenNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenNo_Title.Name = "lblDenNo_Title"
        Me.lblDenNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenNo_Title.TabIndex = 0
        Me.lblDenNo_Title.Text = "伝票No"
        Me.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HeaderGroup
        '
        Me.HeaderGroup.BackColor = System.Drawing.Color.Transparent
        Me.HeaderGroup.Controls.Add(Me.HeaderPanel)
        Me.HeaderGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderGroup.Location = New System.Drawing.Point(0, 64)
        Me.HeaderGroup.Name = "HeaderGroup"
        Me.HeaderGroup.Size = New System.Drawing.Size(1360, 163)
        Me.HeaderGroup.TabIndex = 2
        Me.HeaderGroup.TabStop = False
        Me.HeaderGroup.Text = "基本情報"
        '
        'HeaderPanel
        '
        Me.HeaderPanel.AutoScroll = True
        Me.HeaderPanel.Controls.Add(Me.pnlHdLine_4)
        Me.HeaderPanel.Controls.Add(Me.pnlHdLine_3)
        Me.HeaderPanel.Controls.Add(Me.pnlHdLine_2)
        Me.HeaderPanel.Controls.Add(Me.pnlHdLine_1)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderPanel.Location = New System.Drawing.Point(3, 16)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Size = New System.Drawing.Size(1354, 144)
        Me.HeaderPanel.TabIndex = 0
        '
        'pnlHdLine_4
        '
        Me.pnlHdLine_4.Controls.Add(Me.lblTankaJur)
        Me.pnlHdLine_4.Controls.Add(Me.Label37)
        Me.pnlHdLine_4.Controls.Add(Me.lblTankaInsu)
        Me.pnlHdLine_4.Controls.Add(Me.Label21)
        Me.pnlHdLine_4.Controls.Add(Me.QuantityLabel)
        Me.pnlHdLine_4.Controls.Add(Me.Label23)
        Me.pnlHdLine_4.Controls.Add(Me.lblInsu)
        Me.pnlHdLine_4.Controls.Add(Me.Label25)
        Me.pnlHdLine_4.Controls.Add(Me.lblTaniJur)
        Me.pnlHdLine_4.Controls.Add(Me.Label27)
        Me.pnlHdLine_4.Controls.Add(Me.FractionLabel4)
        Me.pnlHdLine_4.Controls.Add(Me.Label29)
        Me.pnlHdLine_4.Controls.Add(Me.FractionLabel3)
        Me.pnlHdLine_4.Controls.Add(Me.Label31)
        Me.pnlHdLine_4.Controls.Add(Me.FractionLabel2)
        Me.pnlHdLine_4.Controls.Add(Me.Label33)
        Me.pnlHdLine_4.Controls.Add(Me.FractionLabel1)
        Me.pnlHdLine_4.Controls.Add(Me.Label35)
        Me.pnlHdLine_4.Controls.Add(Me.AmountLabel)
        Me.pnlHdLine_4.Controls.Add(Me.Label19)
        Me.pnlHdLine_4.Controls.Add(Me.lblLotRenban)
        Me.pnlHdLine_4.Controls.Add(Me.lblHdLotRenbanTitle)
        Me.pnlHdLine_4.Controls.Add(Me.LotNoLabel)
        Me.pnlHdLine_4.Controls.Add(Me.lblHdLotNoTitle)
        Me.pnlHdLine_4.Controls.Add(Me.lblSoukoRm)
        Me.pnlHdLine_4.Controls.Add(Me.Label13)
        Me.pnlHdLine_4.Controls.Add(Me.lblSoukoCd)
        Me.pnlHdLine_4.Controls.Add(Me.Label11)
        Me.pnlHdLine_4.Controls.Add(Me.lblEndYmd)
        Me.pnlHdLine_4.Controls.Add(Me.Label9)
        Me.pnlHdLine_4.Controls.Add(Me.lblStartYmd)
        Me.pnlHdLine_4.Controls.Add(Me.Label7)
        Me.pnlHdLine_4.Controls.Add(Me.PlannedDateLabel)
        Me.pnlHdLine_4.Controls.Add(Me.Label3)
        Me.pnlHdLine_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_4.Location = New System.Drawing.Point(0, 63)
        Me.pnlHdLine_4.Name = "pnlHdLine_4"
        Me.pnlHdLine_4.Size = New System.Drawing.Size(1354, 77)
        Me.pnlHdLine_4.TabIndex = 2
        '
        'lblTankaJur
        '
        Me.lblTankaJur.BackColor = System.Drawing.Color.White
        Me.lblTankaJur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTankaJur.ForeColor = System.Drawing.Color.Black
        Me.lblTankaJur.Location = New System.Drawing.Point(883, 55)
        Me.lblTankaJur.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTankaJur.Name = "lblTankaJur"
        Me.lblTankaJur.Size = New System.Drawing.Size(110, 19)
        Me.lblTankaJur.TabIndex = 54
        Me.lblTankaJur.Text = "9,999,999.9999"
        Me.lblTankaJur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label37.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(883, 37)
        Me.Label37.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(110, 19)
        Me.Label37.TabIndex = 53
        Me.Label37.Text = "受入重量単価"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTankaInsu
        '
        Me.lblTankaInsu.BackColor = System.Drawing.Color.White
        Me.lblTankaInsu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTankaInsu.ForeColor = System.Drawing.Color.Black
        Me.lblTankaInsu.Location = New System.Drawing.Point(774, 55)
        Me.lblTankaInsu.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTankaInsu.Name = "lblTankaInsu"
        Me.lblTankaInsu.Size = New System.Drawing.Size(110, 19)
        Me.lblTankaInsu.TabIndex = 52
        Me.lblTankaInsu.Text = "9,999,999.9999"
        Me.lblTankaInsu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(774, 37)
        Me.Label21.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(110, 19)
        Me.Label21.TabIndex = 51
        Me.Label21.Text = "受入員数単価"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'QuantityLabel
        '
        Me.QuantityLabel.BackColor = System.Drawing.Color.White
        Me.QuantityLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.QuantityLabel.ForeColor = System.Drawing.Color.Black
        Me.QuantityLabel.Location = New System.Drawing.Point(665, 55)
        Me.QuantityLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.QuantityLabel.Name = "QuantityLabel"
        Me.QuantityLabel.Size = New System.Drawing.Size(110, 19)
        Me.QuantityLabel.TabIndex = 50
        Me.QuantityLabel.Text = "9,999,999.9999"
        Me.QuantityLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(665, 37)
        Me.Label23.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(110, 19)
        Me.Label23.TabIndex = 49
        Me.Label23.Text = "生産重量"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInsu
        '
        Me.lblInsu.BackColor = System.Drawing.Color.White
        Me.lblInsu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInsu.ForeColor = System.Drawing.Color.Black
        Me.lblInsu.Location = New System.Drawing.Point(556, 55)
        Me.lblInsu.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblInsu.Name = "lblInsu"
        Me.lblInsu.Size = New System.Drawing.Size(110, 19)
        Me.lblInsu.TabIndex = 48
        Me.lblInsu.Text = "9,999,999.9999"
        Me.lblInsu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(556, 37)
        Me.Label25.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(110, 19)
        Me.Label25.TabIndex = 47
        Me.Label25.Text = "生産員数"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTaniJur
        '
        Me.lblTaniJur.BackColor = System.Drawing.Color.White
        Me.lblTaniJur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTaniJur.ForeColor = System.Drawing.Color.Black
        Me.lblTaniJur.Location = New System.Drawing.Point(447, 55)
        Me.lblTaniJur.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTaniJur.Name = "lblTaniJur"
        Me.lblTaniJur.Size = New System.Drawing.Size(110, 19)
        Me.lblTaniJur.TabIndex = 46
        Me.lblTaniJur.Text = "9,999,999.9999"
        Me.lblTaniJur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(447, 37)
        Me.Label27.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(110, 19)
        Me.Label27.TabIndex = 45
        Me.Label27.Text = "単位重量"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FractionLabel4
        '
        Me.FractionLabel4.BackColor = System.Drawing.Color.White
        Me.FractionLabel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FractionLabel4.ForeColor = System.Drawing.Color.Black
        Me.FractionLabel4.Location = New System.Drawing.Point(358, 55)
        Me.FractionLabel4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.FractionLabel4.Name = "FractionLabel4"
        Me.FractionLabel4.Size = New System.Drawing.Size(90, 19)
        Me.FractionLabel4.TabIndex = 44
        Me.FractionLabel4.Text = "999,999.99"
        Me.FractionLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(358, 37)
        Me.Label29.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(90, 19)
        Me.Label29.TabIndex = 43
        Me.Label29.Text = "長さ"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FractionLabel3
        '
        Me.FractionLabel3.BackColor = System.Drawing.Color.White
        Me.FractionLabel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FractionLabel3.ForeColor = System.Drawing.Color.Black
        Me.FractionLabel3.Location = New System.Drawing.Point(269, 55)
        Me.FractionLabel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.FractionLabel3.Name = "FractionLabel3"
        Me.FractionLabel3.Size = New System.Drawing.Size(90, 19)
        Me.FractionLabel3.TabIndex = 42
        Me.FractionLabel3.Text = "999,999.99"
        Me.FractionLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(269, 37)
        Me.Label31.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(90, 19)
        Me.Label31.TabIndex = 41
        Me.Label31.Text = "寸法３"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FractionLabel2
        '
        Me.FractionLabel2.BackColor = System.Drawing.Color.White
        Me.FractionLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FractionLabel2.ForeColor = System.Drawing.Color.Black
        Me.FractionLabel2.Location = New System.Drawing.Point(180, 55)
        Me.FractionLabel2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.FractionLabel2.Name = "FractionLabel2"
        Me.FractionLabel2.Size = New System.Drawing.Size(90, 19)
        Me.FractionLabel2.TabIndex = 40
        Me.FractionLabel2.Text = "999,999.99"
        Me.FractionLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label33.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(180, 37)
        Me.Label33.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(90, 19)
        Me.Label33.TabIndex = 39
        Me.Label33.Text = "寸法２"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FractionLabel1
        '
        Me.FractionLabel1.BackColor = System.Drawing.Color.White
        Me.FractionLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FractionLabel1.ForeColor = System.Drawing.Color.Black
        Me.FractionLabel1.Location = New System.Drawing.Point(91, 55)
        Me.FractionLabel1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.FractionLabel1.Name = "FractionLabel1"
        Me.FractionLabel1.Size = New System.Drawing.Size(90, 19)
        Me.FractionLabel1.TabIndex = 38
        Me.FractionLabel1.Text = "999,999.99"
        Me.FractionLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label35.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(91, 37)
        Me.Label35.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(90, 19)
        Me.Label35.TabIndex = 37
        Me.Label35.Text = "寸法１"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AmountLabel
        '
        Me.AmountLabel.BackColor = System.Drawing.Color.White
        Me.AmountLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AmountLabel.ForeColor = System.Drawing.Color.Black
        Me.AmountLabel.Location = New System.Drawing.Point(774, 19)
        Me.AmountLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.AmountLabel.Name = "AmountLabel"
        Me.AmountLabel.Size = New System.Drawing.Size(110, 19)
        Me.AmountLabel.TabIndex = 36
        Me.AmountLabel.Text = "999,999,999"
        Me.AmountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(774, 1)
        Me.Label19.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(110, 19)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "受入金額"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLotRenban
        '
        Me.lblLotRenban.BackColor = System.Drawing.Color.White
        Me.lblLotRenban.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLotRenban.ForeColor = System.Drawing.Color.Black
        Me.lblLotRenban.Location = New System.Drawing.Point(665, 19)
        Me.lblLotRenban.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblLotRenban.Name = "lblLotRenban"
        Me.lblLotRenban.Size = New System.Drawing.Size(110, 19)
        Me.lblLotRenban.TabIndex = 34
        Me.lblLotRenban.Text = "XXXXXXXXXQXX"
        Me.lblLotRenban.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHdLotRenbanTitle
        '
        Me.lblHdLotRenbanTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHdLotRenbanTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHdLotRenbanTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHdLotRenbanTitle.ForeColor = System.Drawing.Color.Black
        Me.lblHdLotRenbanTitle.Location = New System.Drawing.Point(665, 1)
        Me.lblHdLotRenbanTitle.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHdLotRenbanTitle.Name = "lblHdLotRenbanTitle"
        Me.lblHdLotRenbanTitle.Size = New System.Drawing.Size(110, 19)
        Me.lblHdLotRenbanTitle.TabIndex = 33
        Me.lblHdLotRenbanTitle.Text = "LOT連番"
        Me.lblHdLotRenbanTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LotNoLabel
        '
        Me.LotNoLabel.BackColor = System.Drawing.Color.White
        Me.LotNoLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LotNoLabel.ForeColor = System.Drawing.Color.Black
        Me.LotNoLabel.Location = New System.Drawing.Point(556, 19)
        Me.LotNoLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.LotNoLabel.Name = "LotNoLabel"
        Me.LotNoLabel.Size = New System.Drawing.Size(110, 19)
        Me.LotNoLabel.TabIndex = 32
        Me.LotNoLabel.Text = "XXXXXXXXXQXX"
        Me.LotNoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHdLotNoTitle
        '
        Me.lblHdLotNoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHdLotNoTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHdLotNoTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHdLotNoTitle.ForeColor = System.Drawing.Color.Black
        Me.lblHdLotNoTitle.Location = New System.Drawing.Point(556, 1)
        Me.lblHdLotNoTitle.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHdLotNoTitle.Name = "lblHdLotNoTitle"
        Me.lblHdLotNoTitle.Size = New System.Drawing.Size(110, 19)
        Me.lblHdLotNoTitle.TabIndex = 31
        Me.lblHdLotNoTitle.Text = "LOTNo"
        Me.lblHdLotNoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.BackColor = System.Drawing.Color.White
        Me.lblSoukoRm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSoukoRm.ForeColor = System.Drawing.Color.Black
        Me.lblSoukoRm.Location = New System.Drawing.Point(447, 19)
        Me.lblSoukoRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(110, 19)
        Me.lblSoukoRm.TabIndex = 30
        Me.lblSoukoRm.Text = "ＫＫＫＫＱ"
        Me.lblSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(447, 1)
        Me.Label13.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(110, 19)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "倉庫略名"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoCd
        '
        Me.lblSoukoCd.BackColor = System.Drawing.Color.White
        Me.lblSoukoCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSoukoCd.ForeColor = System.Drawing.Color.Black
        Me.lblSoukoCd.Location = New System.Drawing.Point(358, 19)
        Me.lblSoukoCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSoukoCd.Name = "lblSoukoCd"
        Me.lblSoukoCd.Size = New System.Drawing.Size(90, 19)
        Me.lblSoukoCd.TabIndex = 28
        Me.lblSoukoCd.Text = "XXXX"
        Me.lblSoukoCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(358, 1)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 19)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "倉庫ｺｰﾄﾞ"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEndYmd
        '
        Me.lblEndYmd.BackColor = System.Drawing.Color.White
        Me.lblEndYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEndYmd.ForeColor = System.Drawing.Color.Black
        Me.lblEndYmd.Location = New System.Drawing.Point(269, 19)
        Me.lblEndYmd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblEndYmd.Name = "lblEndYmd"
        Me.lblEndYmd.Size = New System.Drawing.Size(90, 19)
        Me.lblEndYmd.TabIndex = 26
        Me.lblEndYmd.Text = "YYYY/MM/DD"
        Me.lblEndYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(269, 1)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 19)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "完成日"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStartYmd
        '
        Me.lblStartYmd.BackColor = System.Drawing.Color.White
        Me.lblStartYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStartYmd.ForeColor = System.Drawing.Color.Black
        Me.lblStartYmd.Location = New System.Drawing.Point(180, 19)
        Me.lblStartYmd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblStartYmd.Name = "lblStartYmd"
        Me.lblStartYmd.Size = New System.Drawing.Size(90, 19)
        Me.lblStartYmd.TabIndex = 24
        Me.lblStartYmd.Text = "YYYY/MM/DD"
        Me.lblStartYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(180, 1)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 19)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "開始日"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PlannedDateLabel
        '
        Me.PlannedDateLabel.BackColor = System.Drawing.Color.White
        Me.PlannedDateLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlannedDateLabel.ForeColor = System.Drawing.Color.Black
        Me.PlannedDateLabel.Location = New System.Drawing.Point(91, 19)
        Me.PlannedDateLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.PlannedDateLabel.Name = "PlannedDateLabel"
        Me.PlannedDateLabel.Size = New System.Drawing.Size(90, 19)
        Me.PlannedDateLabel.TabIndex = 22
        Me.PlannedDateLabel.Text = "YYYY/MM/DD"
        Me.PlannedDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(91, 1)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 19)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "完成予定日"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_3
        '
        Me.pnlHdLine_3.Controls.Add(Me.radPrdState_Finish)
        Me.pnlHdLine_3.Controls.Add(Me.radPrdState_Start)
        Me.pnlHdLine_3.Controls.Add(Me.radPrdState_Mi)
        Me.pnlHdLine_3.Controls.Add(Me.lblNounyu_Title)
        Me.pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_3.Location = New System.Drawing.Point(0, 42)
        Me.pnlHdLine_3.Name = "pnlHdLine_3"
        Me.pnlHdLine_3.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_3.TabIndex = 1
        '
        'radPrdState_Finish
        '
        Me.radPrdState_Finish.AutoSize = True
        Me.radPrdState_Finish.Location = New System.Drawing.Point(268, 3)
        Me.radPrdState_Finish.Name = "radPrdState_Finish"
        Me.radPrdState_Finish.Size = New System.Drawing.Size(53, 17)
        Me.radPrdState_Finish.TabIndex = 3
        Me.radPrdState_Finish.TabStop = True
        Me.radPrdState_Finish.Text = "完成"
        Me.radPrdState_Finish.UseVisualStyleBackColor = True
        '
        'radPrdState_Start
        '
        Me.radPrdState_Start.AutoSize = True
        Me.radPrdState_Start.Location = New System.Drawing.Point(181, 3)
        Me.radPrdState_Start.Name = "radPrdState_Start"
        Me.radPrdState_Start.Size = New System.Drawing.Size(67, 17)
        Me.radPrdState_Start.TabIndex = 2
        Me.radPrdState_Start.TabStop = True
        Me.radPrdState_Start.Text = "生産中"
        Me.radPrdState_Start.UseVisualStyleBackColor = True
        '
        'radPrdState_Mi
        '
        Me.radPrdState_Mi.AutoSize = True
        Me.radPrdState_Mi.Location = New System.Drawing.Point(94, 3)
        Me.radPrdState_Mi.Name = "radPrdState_Mi"
        Me.radPrdState_Mi.Size = New System.Drawing.Size(67, 17)
        Me.radPrdState_Mi.TabIndex = 1
        Me.radPrdState_Mi.TabStop = True
        Me.radPrdState_Mi.Text = "未着手"
        Me.radPrdState_Mi.UseVisualStyleBackColor = True
        '
        'lblNounyu_Title
        '
        Me.lblNounyu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNounyu_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNounyu_Title.ForeColor = System.Drawing.Color.Black
        Me.lblNounyu_Title.Location = New System.Drawing.Point(1, 1)
        Me.lblNounyu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNounyu_Title.Name = "lblNounyu_Title"
        Me.lblNounyu_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblNounyu_Title.TabIndex = 0
        Me.lblNounyu_Title.Text = "状況"
        Me.lblNounyu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_2
        '
        Me.pnlHdLine_2.Controls.Add(Me.lblJyuNo_LineNo)
        Me.pnlHdLine_2.Controls.Add(Me.lblGotantou_Title)
        Me.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlHdLine_2.Name = "pnlHdLine_2"
        Me.pnlHdLine_2.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_2.TabIndex = 7
        '
        'lblJyuNo_LineNo
        '
        Me.lblJyuNo_LineNo.BackColor = System.Drawing.Color.White
        Me.lblJyuNo_LineNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblJyuNo_LineNo.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_LineNo.Location = New System.Drawing.Point(92, 1)
        Me.lblJyuNo_LineNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo_LineNo.Name = "lblJyuNo_LineNo"
        Me.lblJyuNo_LineNo.Size = New System.Drawing.Size(101, 19)
        Me.lblJyuNo_LineNo.TabIndex = 18
        Me.lblJyuNo_LineNo.Text = "999999999-999"
        Me.lblJyuNo_LineNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGotantou_Title
        '
        Me.lblGotantou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGotantou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGotantou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou_Title.Location = New System.Drawing.Point(1, 1)
        Me.lblGotantou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou_Title.Name = "lblGotantou_Title"
        Me.lblGotantou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGotantou_Title.TabIndex = 5
        Me.lblGotantou_Title.Text = "受注No"
        Me.lblGotantou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_1
        '
        Me.pnlHdLine_1.Controls.Add(Me.lblMemo)
        Me.pnlHdLine_1.Controls.Add(Me.SlipDateLabel)
        Me.pnlHdLine_1.Controls.Add(Me.lblTanto_Title)
        Me.pnlHdLine_1.Controls.Add(Me.lblTanCd)
        Me.pnlHdLine_1.Controls.Add(Me.lblJigyou_Title)
        Me.pnlHdLine_1.Controls.Add(Me.btnMemo)
        Me.pnlHdLine_1.Controls.Add(Me.lblJyuYmd_Title)
        Me.pnlHdLine_1.Controls.Add(Me.BusinessNameLabel)
        Me.pnlHdLine_1.Controls.Add(Me.lblTanRm)
        Me.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlHdLine_1.Name = "pnlHdLine_1"
        Me.pnlHdLine_1.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_1.TabIndex = 0
        '
        'lblMemo
        '
        Me.lblMemo.AutoSize = True
        Me.lblMemo.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo.Location = New System.Drawing.Point(794, 5)
        Me.lblMemo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(77, 13)
        Me.lblMemo.TabIndex = 20
        Me.lblMemo.Text = "ＫＫＫＫＱ"
        Me.lblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SlipDateLabel
        '
        Me.SlipDateLabel.BackColor = System.Drawing.Color.White
        Me.SlipDateLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SlipDateLabel.ForeColor = System.Drawing.Color.Black
        Me.SlipDateLabel.Location = New System.Drawing.Point(91, 1)
        Me.SlipDateLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.SlipDateLabel.Name = "SlipDateLabel"
        Me.SlipDateLabel.Size = New System.Drawing.Size(120, 19)
        Me.SlipDateLabel.TabIndex = 13
        Me.SlipDateLabel.Text = "YYYY/MM/DD"
        Me.SlipDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanto_Title
        '
        Me.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTanto_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanto_Title.Location = New System.Drawing.Point(230, 1)
        Me.lblTanto_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanto_Title.Name = "lblTanto_Title"
        Me.lblTanto_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTanto_Title.TabIndex = 0
        Me.lblTanto_Title.Text = "担当者"
        Me.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanCd
        '
        Me.lblTanCd.BackColor = System.Drawing.Color.White
        Me.lblTanCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTanCd.ForeColor = System.Drawing.Color.Black
        Me.lblTanCd.Location = New System.Drawing.Point(321, 1)
        Me.lblTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanCd.Name = "lblTanCd"
        Me.lblTanCd.Size = New System.Drawing.Size(75, 19)
        Me.lblTanCd.TabIndex = 14
        Me.lblTanCd.Text = "XXXX"
        Me.lblTanCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblJigyou_Title
        '
        Me.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJigyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJigyou_Title.Location = New System.Drawing.Point(489, 1)
        Me.lblJigyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyou_Title.Name = "lblJigyou_Title"
        Me.lblJigyou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJigyou_Title.TabIndex = 3
        Me.lblJigyou_Title.Text = "事業所"
        Me.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnMemo
        '
        Me.btnMemo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMemo.ForeColor = System.Drawing.Color.White
        Me.btnMemo.Location = New System.Drawing.Point(694, 0)
        Me.btnMemo.Name = "btnMemo"
        Me.btnMemo.Size = New System.Drawing.Size(94, 21)
        Me.btnMemo.TabIndex = 4
        Me.btnMemo.Text = "メモ 有"
        Me.btnMemo.UseVisualStyleBackColor = False
        '
        'lblJyuYmd_Title
        '
        Me.lblJyuYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJyuYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuYmd_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblJyuYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuYmd_Title.Name = "lblJyuYmd_Title"
        Me.lblJyuYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuYmd_Title.TabIndex = 5
        Me.lblJyuYmd_Title.Text = "伝票日付"
        Me.lblJyuYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BusinessNameLabel
        '
        Me.BusinessNameLabel.AutoSize = True
        Me.BusinessNameLabel.ForeColor = System.Drawing.Color.Black
        Me.BusinessNameLabel.Location = New System.Drawing.Point(580, 4)
        Me.BusinessNameLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.BusinessNameLabel.Name = "BusinessNameLabel"
        Me.BusinessNameLabel.Size = New System.Drawing.Size(77, 13)
        Me.BusinessNameLabel.TabIndex = 4
        Me.BusinessNameLabel.Text = "ＫＫＫＫＱ"
        Me.BusinessNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(399, 4)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblTanRm.TabIndex = 2
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 497)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1362, 27)
        Me.pnlSetumei.TabIndex = 2
        '
        'lblSetumei
        '
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1362, 27)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BodyGroup
        '
        Me.BodyGroup.BackColor = System.Drawing.Color.Transparent
        Me.BodyGroup.Controls.Add(Me.pnlBd_Spd)
        Me.BodyGroup.Controls.Add(Me.pnlBd_Total)
        Me.BodyGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BodyGroup.Location = New System.Drawing.Point(0, 227)
        Me.BodyGroup.Name = "BodyGroup"
        Me.BodyGroup.Size = New System.Drawing.Size(1360, 234)
        Me.BodyGroup.TabIndex = 3
        Me.BodyGroup.TabStop = False
        Me.BodyGroup.Text = "明細情報"
        '
        'pnlBd_Spd
        '
        Me.pnlBd_Spd.Controls.Add(Me.DetailSpread)
        Me.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBd_Spd.Location = New System.Drawing.Point(3, 16)
        Me.pnlBd_Spd.Name = "pnlBd_Spd"
        Me.pnlBd_Spd.Size = New System.Drawing.Size(1354, 175)
        Me.pnlBd_Spd.TabIndex = 0
        '
        'DetailSpread
        '
        Me.DetailSpread.AccessibleDescription = "DetailSpread, Main, Row 0, Column 0"
        Me.DetailSpread.AllowUserZoom = False
        Me.DetailSpread.AutoClipboard = False
        Me.DetailSpread.BackColor = System.Drawing.Color.LightSkyBlue
        Me.DetailSpread.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DetailSpread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailSpread.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DetailSpread.Location = New System.Drawing.Point(0, 0)
        Me.DetailSpread.Name = "DetailSpread"
        Me.DetailSpread.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DetailSpread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.DetailSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.DetailSpread.Size = New System.Drawing.Size(1354, 175)
        Me.DetailSpread.TabIndex = 8
        Me.DetailSpread.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.DetailSpread.SetViewportLeftColumn(0, 0, 2)
        Me.DetailSpread.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spd1_Main.ColumnCount = 49
        Me.spd1_Main.ColumnHeader.RowCount = 3
        Me.spd1_Main.RowCount = 48
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 0).CellType = TextCellType1
        Me.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 0).Value = "XXXXQXXXXQXXXXQXXXXQ"
        Me.spd1_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 1).CellType = TextCellType2
        Me.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 1).Value = "XXXXXXXXXQXX"
        Me.spd1_Main.Cells.Get(0, 2).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 2).Value = "XXXX"
        Me.spd1_Main.Cells.Get(0, 3).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 3).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 4).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 4).Value = 99999.99R
        Me.spd1_Main.Cells.Get(0, 5).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 5).Value = 99999.99R
        Me.spd1_Main.Cells.Get(0, 6).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 6).Value = 99999.99R
        Me.spd1_Main.Cells.Get(0, 7).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 7).Value = 99999.99R
        Me.spd1_Main.Cells.Get(0, 8).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 8).CellType = TextCellType3
        Me.spd1_Main.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 8).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(0, 9).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 9).CellType = TextCellType4
        Me.spd1_Main.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 9).Value = "9999"
        Me.spd1_Main.Cells.Get(0, 10).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 10).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(0, 10).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(0, 11).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 11).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(0, 11).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(0, 11).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(0, 12).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 13).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 13).CellType = CheckBoxCellType1
        Me.spd1_Main.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 13).Value = False
        Me.spd1_Main.Cells.Get(0, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 14).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 14).CellType = TextCellType5
        Me.spd1_Main.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 14).Value = "X"
        Me.spd1_Main.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 15).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 15).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(0, 15).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(0, 16).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 16).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 16).Value = 999999999
        Me.spd1_Main.Cells.Get(1, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 0).CellType = TextCellType6
        Me.spd1_Main.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 1).CellType = TextCellType7
        Me.spd1_Main.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 1).Value = " "
        Me.spd1_Main.Cells.Get(1, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 4).Value = 99999.99R
        Me.spd1_Main.Cells.Get(1, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 5).Value = 99999.99R
        Me.spd1_Main.Cells.Get(1, 6).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 6).Value = 99999.99R
        Me.spd1_Main.Cells.Get(1, 7).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 7).Value = 99999.99R
        Me.spd1_Main.Cells.Get(1, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 8).CellType = TextCellType8
        Me.spd1_Main.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 8).Locked = True
        Me.spd1_Main.Cells.Get(1, 8).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 9).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 9).CellType = TextCellType9
        Me.spd1_Main.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 9).Value = " "
        Me.spd1_Main.Cells.Get(1, 10).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 10).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(1, 10).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(1, 11).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 11).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(1, 11).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(1, 11).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(1, 12).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 13).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 13).CellType = CheckBoxCellType2
        Me.spd1_Main.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 13).Value = False
        Me.spd1_Main.Cells.Get(1, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 14).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 14).CellType = TextCellType10
        Me.spd1_Main.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 14).Value = "X"
        Me.spd1_Main.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 15).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 15).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(1, 15).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(1, 16).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 16).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(1, 16).Value = 999999999
        Me.spd1_Main.Cells.Get(2, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 4).Value = 99999.99R
        Me.spd1_Main.Cells.Get(2, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 5).Value = 99999.99R
        Me.spd1_Main.Cells.Get(2, 6).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 6).Value = 99999.99R
        Me.spd1_Main.Cells.Get(2, 7).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 7).Value = 99999.99R
        Me.spd1_Main.Cells.Get(2, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 8).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 8).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(2, 9).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 10).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 10).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 10).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(2, 11).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 11).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(2, 11).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 11).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(2, 12).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 13).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 13).CellType = CheckBoxCellType3
        Me.spd1_Main.Cells.Get(2, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(2, 13).Value = False
        Me.spd1_Main.Cells.Get(2, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(2, 14).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 14).CellType = TextCellType11
        Me.spd1_Main.Cells.Get(2, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(2, 14).Value = "X"
        Me.spd1_Main.Cells.Get(2, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(2, 15).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 15).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 15).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(2, 16).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 16).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(2, 16).Value = 999999999
        Me.spd1_Main.Cells.Get(3, 0).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 0).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(3, 1).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 1).CellType = TextCellType12
        Me.spd1_Main.Cells.Get(3, 1).Value = "999999999999"
        Me.spd1_Main.Cells.Get(3, 2).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 2).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(3, 2).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(3, 3).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 4).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 4).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(3, 4).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(3, 5).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 6).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 7).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 7).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(3, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(3, 7).Value = "XXXXXXXXXQXXXX"
        Me.spd1_Main.Cells.Get(3, 8).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 9).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 9).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(3, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(3, 9).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(3, 10).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 11).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 11).Value = "ＫＫ"
        Me.spd1_Main.Cells.Get(3, 12).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 12).Value = "ＫＫ"
        Me.spd1_Main.Cells.Get(3, 13).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 13).CellType = CheckBoxCellType4
        Me.spd1_Main.Cells.Get(3, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(3, 13).Value = False
        Me.spd1_Main.Cells.Get(3, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(3, 14).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 14).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(3, 15).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(3, 16).BackColor = System.Drawing.Color.White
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
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "LOTNo"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "寸法１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "寸法２"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "寸法３"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "長さ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "単位重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "構成数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "原"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "払出単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "払出金額"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 0).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = "寸法１"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "寸法２"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).Value = "寸法３"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 7).Value = "長さ"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 9).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 9).Value = "LOT連番"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).Value = "単"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 0).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 1).Value = "LOT連番"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 2).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 2).Value = "規格型番"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 4).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 4).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 7).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 7).Value = "仕入先ｺｰﾄﾞ"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 9).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 9).Value = "仕入先略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 11).Value = "単位"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 12).Value = "種別"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 13).Value = "ﾏｰｸ"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 14).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 14).Value = "　"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.ColumnHeader.Rows.Get(1).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(0).Label = "品名"
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 150.0!
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Label = "LOT連番"
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 90.0!
        Me.spd1_Main.Columns.Get(2).Label = "規格型番"
        Me.spd1_Main.Columns.Get(2).Width = 46.0!
        Me.spd1_Main.Columns.Get(3).Width = 99.0!
        Me.spd1_Main.Columns.Get(4).Label = "備考"
        Me.spd1_Main.Columns.Get(4).Width = 87.0!
        Me.spd1_Main.Columns.Get(5).Width = 96.0!
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(6).Width = 96.0!
        Me.spd1_Main.Columns.Get(7).Label = "仕入先ｺｰﾄﾞ"
        Me.spd1_Main.Columns.Get(7).Width = 95.0!
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 103.0!
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Label = "仕入先略名"
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 47.0!
        Me.spd1_Main.Columns.Get(10).Width = 126.0!
        Me.spd1_Main.Columns.Get(11).Label = "単位"
        Me.spd1_Main.Columns.Get(11).Width = 41.0!
        Me.spd1_Main.Columns.Get(12).Label = "種別"
        Me.spd1_Main.Columns.Get(12).Width = 41.0!
        Me.spd1_Main.Columns.Get(13).Label = "ﾏｰｸ"
        Me.spd1_Main.Columns.Get(13).Width = 41.0!
        Me.spd1_Main.Columns.Get(14).Label = "　"
        Me.spd1_Main.Columns.Get(14).Width = 25.0!
        Me.spd1_Main.Columns.Get(15).Width = 106.0!
        Me.spd1_Main.Columns.Get(16).Width = 106.0!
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
        Me.spd1_Main.RowHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.Cells.Get(0, 0).RowSpan = 4
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Columns.Get(0).Width = 36.0!
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Rows.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '
        'pnlBd_Total
        '
        Me.pnlBd_Total.BackColor = System.Drawing.Color.Transparent
        Me.pnlBd_Total.Controls.Add(Me.lblNotice)
        Me.pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBd_Total.Location = New System.Drawing.Point(3, 191)
        Me.pnlBd_Total.Name = "pnlBd_Total"
        Me.pnlBd_Total.Size = New System.Drawing.Size(1354, 40)
        Me.pnlBd_Total.TabIndex = 1
        '
        'lblNotice
        '
        Me.lblNotice.ForeColor = System.Drawing.Color.Red
        Me.lblNotice.Location = New System.Drawing.Point(20, 1)
        Me.lblNotice.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(300, 38)
        Me.lblNotice.TabIndex = 17
        Me.lblNotice.Text = "※この伝票は既に削除されています。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　最終履歴データの内容を表示していま" &
    "す。"
        Me.lblNotice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNotice.Visible = False
        '
        'HistoryPanel
        '
        Me.HistoryPanel.Controls.Add(Me.btnMoveLast)
        Me.HistoryPanel.Controls.Add(Me.btnMoveNext)
        Me.HistoryPanel.Controls.Add(Me.lblLogFl)
        Me.HistoryPanel.Controls.Add(Me.MaintenanceDateLabel)
        Me.HistoryPanel.Controls.Add(Me.InputStaffNameLabel)
        Me.HistoryPanel.Controls.Add(Me.Label1)
        Me.HistoryPanel.Controls.Add(Me.lblRirekiCnt)
        Me.HistoryPanel.Controls.Add(Me.Label2)
        Me.HistoryPanel.Controls.Add(Me.lblRirekiPos)
        Me.HistoryPanel.Controls.Add(Me.btnMovePrevious)
        Me.HistoryPanel.Controls.Add(Me.btnMoveFirst)
        Me.HistoryPanel.Location = New System.Drawing.Point(244, 0)
        Me.HistoryPanel.Name = "HistoryPanel"
        Me.HistoryPanel.Size = New System.Drawing.Size(394, 42)
        Me.HistoryPanel.TabIndex = 0
        '
        'btnMoveLast
        '
        Me.btnMoveLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveLast.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveLast.ForeColor = System.Drawing.Color.White
        Me.btnMoveLast.Location = New System.Drawing.Point(350, 3)
        Me.btnMoveLast.Name = "btnMoveLast"
        Me.btnMoveLast.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveLast.TabIndex = 18
        Me.btnMoveLast.Text = ">|"
        Me.btnMoveLast.UseVisualStyleBackColor = False
        '
        'btnMoveNext
        '
        Me.btnMoveNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveNext.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveNext.ForeColor = System.Drawing.Color.White
        Me.btnMoveNext.Location = New System.Drawing.Point(312, 3)
        Me.btnMoveNext.Name = "btnMoveNext"
        Me.btnMoveNext.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveNext.TabIndex = 17
        Me.btnMoveNext.Text = ">"
        Me.btnMoveNext.UseVisualStyleBackColor = False
        '
        'lblLogFl
        '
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
        '
        'MaintenanceDateLabel
        '
        Me.MaintenanceDateLabel.BackColor = System.Drawing.Color.White
        Me.MaintenanceDateLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MaintenanceDateLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaintenanceDateLabel.ForeColor = System.Drawing.Color.Black
        Me.MaintenanceDateLabel.Location = New System.Drawing.Point(89, 21)
        Me.MaintenanceDateLabel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.MaintenanceDateLabel.Name = "MaintenanceDateLabel"
        Me.MaintenanceDateLabel.Size = New System.Drawing.Size(148, 19)
        Me.MaintenanceDateLabel.TabIndex = 15
        Me.MaintenanceDateLabel.Text = "YYYY/DD/DD HH:MM:SS"
        Me.MaintenanceDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'InputStaffNameLabel
        '
        Me.InputStaffNameLabel.BackColor = System.Drawing.Color.White
        Me.InputStaffNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InputStaffNameLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InputStaffNameLabel.ForeColor = System.Drawing.Color.Black
        Me.InputStaffNameLabel.Location = New System.Drawing.Point(227, 1)
        Me.InputStaffNameLabel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.InputStaffNameLabel.Name = "InputStaffNameLabel"
        Me.InputStaffNameLabel.Size = New System.Drawing.Size(80, 19)
        Me.InputStaffNameLabel.TabIndex = 14
        Me.InputStaffNameLabel.Text = "ＫＫＫＫＱ"
        Me.InputStaffNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(189, 1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 19)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "件中"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRirekiCnt
        '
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
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(121, 1)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 19)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "件目"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRirekiPos
        '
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
        '
        'btnMovePrevious
        '
        Me.btnMovePrevious.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMovePrevious.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMovePrevious.ForeColor = System.Drawing.Color.White
        Me.btnMovePrevious.Location = New System.Drawing.Point(46, 3)
        Me.btnMovePrevious.Name = "btnMovePrevious"
        Me.btnMovePrevious.Size = New System.Drawing.Size(37, 35)
        Me.btnMovePrevious.TabIndex = 6
        Me.btnMovePrevious.Text = "<"
        Me.btnMovePrevious.UseVisualStyleBackColor = False
        '
        'btnMoveFirst
        '
        Me.btnMoveFirst.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveFirst.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveFirst.ForeColor = System.Drawing.Color.White
        Me.btnMoveFirst.Location = New System.Drawing.Point(8, 3)
        Me.btnMoveFirst.Name = "btnMoveFirst"
        Me.btnMoveFirst.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveFirst.TabIndex = 5
        Me.btnMoveFirst.Text = "|<"
        Me.btnMoveFirst.UseVisualStyleBackColor = False
        '
        'MaintenanceProgramIdLabel
        '
        Me.MaintenanceProgramIdLabel.AutoSize = True
        Me.MaintenanceProgramIdLabel.BackColor = System.Drawing.Color.Transparent
        Me.MaintenanceProgramIdLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaintenanceProgramIdLabel.ForeColor = System.Drawing.Color.DimGray
        Me.MaintenanceProgramIdLabel.Location = New System.Drawing.Point(840, 7)
        Me.MaintenanceProgramIdLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MaintenanceProgramIdLabel.Name = "MaintenanceProgramIdLabel"
        Me.MaintenanceProgramIdLabel.Size = New System.Drawing.Size(63, 13)
        Me.MaintenanceProgramIdLabel.TabIndex = 65
        Me.MaintenanceProgramIdLabel.Text = "更新PGID"
        Me.MaintenanceProgramIdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MaintenancePcNameLabel
        '
        Me.MaintenancePcNameLabel.AutoSize = True
        Me.MaintenancePcNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.MaintenancePcNameLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaintenancePcNameLabel.ForeColor = System.Drawing.Color.DimGray
        Me.MaintenancePcNameLabel.Location = New System.Drawing.Point(840, 24)
        Me.MaintenancePcNameLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MaintenancePcNameLabel.Name = "MaintenancePcNameLabel"
        Me.MaintenancePcNameLabel.Size = New System.Drawing.Size(63, 13)
        Me.MaintenancePcNameLabel.TabIndex = 66
        Me.MaintenancePcNameLabel.Text = "更新PC名"
        Me.MaintenancePcNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProductionHistoryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1362, 566)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 560)
        Me.Name = "ProductionHistoryForm"
        Me.Text = "生産更新履歴照会"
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
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HeaderGroup.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.pnlHdLine_4.ResumeLayout(False)
        Me.pnlHdLine_3.ResumeLayout(False)
        Me.pnlHdLine_3.PerformLayout()
        Me.pnlHdLine_2.ResumeLayout(False)
        Me.pnlHdLine_1.ResumeLayout(False)
        Me.pnlHdLine_1.PerformLayout()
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
