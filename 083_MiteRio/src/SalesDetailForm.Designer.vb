Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports FarPoint.CalcEngine

Partial Class SalesDetailForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SalesDetailForm))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.BusinessUnitCombo = New Ctl_GcColorCombo(Me.components)
        Me.txtTanCd = New Ctl_GcCdBox(Me.components)
        Me.txtSunpou2 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton32 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtSunpou1 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtHinCdFr = New Ctl_GcCdBox(Me.components)
        Me.ProductNameLabel = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTokskCd = New Ctl_GcCdBox(Me.components)
        Me.lblTokskRm = New System.Windows.Forms.Label()
        Me.chkPreview = New Ctl_ColorCheck()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.ChgDateToBox = New Ctl_GcColorDate(Me.components)
        Me.txtDenYmdTo = New Ctl_GcColorDate(Me.components)
        Me.ChgDateFromBox = New Ctl_GcColorDate(Me.components)
        Me.txtDenYmdFr = New Ctl_GcColorDate(Me.components)
        Me.cboKey3 = New Ctl_GcColorCombo(Me.components)
        Me.cboKey2 = New Ctl_GcColorCombo(Me.components)
        Me.cboKey1 = New Ctl_GcColorCombo(Me.components)
        Me.cboJoken = New Ctl_GcColorCombo(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spdMain_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.spdMain_Sheet3 = New FarPoint.Win.Spread.SheetView()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.BusinessUnitCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChgDateToBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChgDateFromBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(792, 42)
        '
        'btnF5
        '
        Me.btnF5.Text = ""
        '
        'btnF6
        '
        Me.btnF6.Text = ""
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = "エクセル"
        '
        'btnF8
        '
        Me.btnF8.Text = " "
        '
        'btnF10
        '
        Me.btnF10.Text = "印刷"
        '
        'btnF9
        '
        Me.btnF9.Text = "ｴｸｽﾎﾟｰﾄ"
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "売上明細表"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdMain)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(792, 490)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.lblTanRm)
        Me.Panel1.Controls.Add(Me.BusinessUnitCombo)
        Me.Panel1.Controls.Add(Me.txtTanCd)
        Me.Panel1.Controls.Add(Me.txtSunpou2)
        Me.Panel1.Controls.Add(Me.Label31)
        Me.Panel1.Controls.Add(Me.txtSunpou1)
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Panel1.Controls.Add(Me.txtHinCdFr)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txtTokskCd)
        Me.Panel1.Controls.Add(Me.ProductNameLabel)
        Me.Panel1.Controls.Add(Me.lblTokskRm)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.ChgDateToBox)
        Me.Panel1.Controls.Add(Me.txtDenYmdTo)
        Me.Panel1.Controls.Add(Me.ChgDateFromBox)
        Me.Panel1.Controls.Add(Me.txtDenYmdFr)
        Me.Panel1.Controls.Add(Me.cboKey3)
        Me.Panel1.Controls.Add(Me.cboKey2)
        Me.Panel1.Controls.Add(Me.cboKey1)
        Me.Panel1.Controls.Add(Me.cboJoken)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 197)
        Me.Panel1.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(42, 117)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 19)
        Me.Label8.TabIndex = 166
        Me.Label8.Text = "事業所"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(468, 117)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 19)
        Me.Label15.TabIndex = 167
        Me.Label15.Text = "担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Location = New System.Drawing.Point(607, 120)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRm.TabIndex = 170
        Me.lblTanRm.Text = "担当略名"
        '
        'BusinessUnitCombo
        '
        Me.BusinessUnitCombo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.BusinessUnitCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.BusinessUnitCombo.DropDown.AllowResize = False
        Me.BusinessUnitCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BusinessUnitCombo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.BusinessUnitCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.BusinessUnitCombo.ListHeaderPane.Visible = False
        Me.BusinessUnitCombo.Location = New System.Drawing.Point(119, 117)
        Me.BusinessUnitCombo.Name = "cboJigyou"
        Me.BusinessUnitCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.BusinessUnitCombo.Size = New System.Drawing.Size(126, 19)
        Me.BusinessUnitCombo.TabIndex = 9
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTanCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTanCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(546, 117)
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
        Me.txtTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 10
        Me.txtTanCd.Text = "1234"
        '
        'txtSunpou2
        '
        Me.txtSunpou2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSunpou2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSunpou2.HighlightText = True
        Me.txtSunpou2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2.Location = New System.Drawing.Point(731, 95)
        Me.txtSunpou2.Name = "txtSunpou2"
        Me.txtSunpou2.orgDisableArrowKeys = False
        Me.txtSunpou2.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSunpou2.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou2.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton32})
        Me.txtSunpou2.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou2.Spin.AllowSpin = False
        Me.txtSunpou2.TabIndex = 8
        '
        'DropDownButton32
        '
        Me.DropDownButton32.Name = "DropDownButton32"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(654, 95)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(77, 19)
        Me.Label31.TabIndex = 165
        Me.Label31.Text = "寸法２"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1
        '
        Me.txtSunpou1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSunpou1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSunpou1.HighlightText = True
        Me.txtSunpou1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1.Location = New System.Drawing.Point(545, 95)
        Me.txtSunpou1.Name = "txtSunpou1"
        Me.txtSunpou1.orgDisableArrowKeys = False
        Me.txtSunpou1.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSunpou1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton31})
        Me.txtSunpou1.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou1.Spin.AllowSpin = False
        Me.txtSunpou1.TabIndex = 7
        '
        'DropDownButton31
        '
        Me.DropDownButton31.Name = "DropDownButton31"
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(468, 95)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(77, 19)
        Me.Label32.TabIndex = 164
        Me.Label32.Text = "寸法１"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinCdFr
        '
        Me.txtHinCdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCdFr.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtHinCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCdFr.Format = "Aa9#"
        Me.txtHinCdFr.HighlightText = True
        Me.txtHinCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdFr.Location = New System.Drawing.Point(118, 95)
        Me.txtHinCdFr.MaxLength = 20
        Me.txtHinCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdFr.Name = "txtHinCdFr"
        Me.txtHinCdFr.orgInvalidCdClear = True
        Me.txtHinCdFr.orgLabelNm1 = Nothing
        Me.txtHinCdFr.orgLabelNm2 = Nothing
        Me.txtHinCdFr.orgLabelRm = Me.ProductNameLabel
        Me.txtHinCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedKeyDownSansyo = True
        Me.txtHinCdFr.orgNeedValidCheck = True
        Me.txtHinCdFr.orgNeedZaikoYou = False
        Me.txtHinCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdFr.Size = New System.Drawing.Size(170, 19)
        Me.txtHinCdFr.TabIndex = 6
        Me.txtHinCdFr.Text = "12345678901234567890"
        '
        'ProductNameLabel
        '
        Me.ProductNameLabel.AutoSize = True
        Me.ProductNameLabel.Location = New System.Drawing.Point(297, 98)
        Me.ProductNameLabel.Name = "lblHinRm"
        Me.ProductNameLabel.Size = New System.Drawing.Size(147, 13)
        Me.ProductNameLabel.TabIndex = 161
        Me.ProductNameLabel.Text = "商品略名ＱＫＫＫＫＱ"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(42, 95)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(77, 19)
        Me.Label24.TabIndex = 163
        Me.Label24.Text = "商品"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(42, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 160
        Me.Label9.Text = "得意先"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTokskCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(119, 73)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgInvalidCdClear = True
        Me.txtTokskCd.orgLabelNm1 = Nothing
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Me.lblTokskRm
        Me.txtTokskCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokskCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokskCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokskCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.Size = New System.Drawing.Size(126, 19)
        Me.txtTokskCd.TabIndex = 5
        Me.txtTokskCd.Text = "12345678901234"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.AutoSize = True
        Me.lblTokskRm.Location = New System.Drawing.Point(251, 76)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskRm.TabIndex = 162
        Me.lblTokskRm.Text = "得意先略名ＫＫＫＫＱ"
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(45, 164)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 14
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(618, 160)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 16
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(512, 160)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 15
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'ChgDateToBox
        '
        Me.ChgDateToBox.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.ChgDateToBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChgDateToBox.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.ChgDateToBox.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.ChgDateToBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ChgDateToBox.Location = New System.Drawing.Point(677, 54)
        Me.ChgDateToBox.Name = "txtChgYmdTo"
        Me.ChgDateToBox.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.ChgDateToBox.orgMaxValue = "9999/12/31"
        Me.ChgDateToBox.orgMinValue = "0001/01/01"
        Me.ChgDateToBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.ChgDateToBox.Size = New System.Drawing.Size(97, 19)
        Me.ChgDateToBox.TabIndex = 4
        Me.ChgDateToBox.Value = New Date(2010, 7, 8, 18, 8, 46, 0)
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDenYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdTo.Location = New System.Drawing.Point(251, 51)
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
        Me.txtDenYmdTo.orgMinValue = "0001/01/01"
        Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtDenYmdTo.TabIndex = 2
        Me.txtDenYmdTo.Value = New Date(2010, 7, 8, 18, 8, 47, 0)
        '
        'ChgDateFromBox
        '
        Me.ChgDateFromBox.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.ChgDateFromBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChgDateFromBox.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.ChgDateFromBox.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.ChgDateFromBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ChgDateFromBox.Location = New System.Drawing.Point(545, 54)
        Me.ChgDateFromBox.Name = "txtChgYmdFr"
        Me.ChgDateFromBox.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.ChgDateFromBox.orgMaxValue = "9999/12/31"
        Me.ChgDateFromBox.orgMinValue = "0001/01/01"
        Me.ChgDateFromBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.ChgDateFromBox.Size = New System.Drawing.Size(99, 19)
        Me.ChgDateFromBox.TabIndex = 3
        Me.ChgDateFromBox.Value = New Date(2010, 7, 8, 18, 8, 47, 0)
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDenYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdFr.Location = New System.Drawing.Point(119, 51)
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
        Me.txtDenYmdFr.orgMinValue = "0001/01/01"
        Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenYmdFr.TabIndex = 1
        Me.txtDenYmdFr.Value = New Date(2010, 7, 8, 18, 8, 47, 0)
        '
        'cboKey3
        '
        Me.cboKey3.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboKey3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey3.DropDown.AllowResize = False
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey3.ListHeaderPane.Visible = False
        Me.cboKey3.Location = New System.Drawing.Point(471, 139)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey3.Size = New System.Drawing.Size(173, 19)
        Me.cboKey3.TabIndex = 13
        '
        'cboKey2
        '
        Me.cboKey2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboKey2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey2.DropDown.AllowResize = False
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey2.ListHeaderPane.Visible = False
        Me.cboKey2.Location = New System.Drawing.Point(295, 139)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey2.Size = New System.Drawing.Size(170, 19)
        Me.cboKey2.TabIndex = 12
        '
        'cboKey1
        '
        Me.cboKey1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboKey1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey1.DropDown.AllowResize = False
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey1.ListHeaderPane.Visible = False
        Me.cboKey1.Location = New System.Drawing.Point(119, 139)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey1.Size = New System.Drawing.Size(170, 19)
        Me.cboKey1.TabIndex = 11
        '
        'cboJoken
        '
        Me.cboJoken.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJoken.DropDown.AllowResize = False
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJoken.ListHeaderPane.Visible = False
        Me.cboJoken.Location = New System.Drawing.Point(119, 28)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJoken.Size = New System.Drawing.Size(238, 19)
        Me.cboJoken.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(42, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "並べ替え"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(468, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "更新日"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(42, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "売上日"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(650, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(C_SPD_COLHD_HEIGHT, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "～"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(42, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "帳票種類"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(224, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(C_SPD_COLHD_HEIGHT, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "～"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力条件"
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Goukeihyou_Nuki, Row 0, Column 0"
        Me.spdMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 197)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1, Me.spdMain_Sheet2, Me.spdMain_Sheet3})
        Me.spdMain.Size = New System.Drawing.Size(788, 289)
        Me.spdMain.TabIndex = 1
        Me.spdMain.ActiveSheetIndex = 2
        Me.spdMain.SetViewportLeftColumn(0, 0, 1)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Meisaihyou"
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ColumnCount = 14
        Me.spdMain_Sheet1.ColumnHeader.RowCount = 2
        Me.spdMain_Sheet1.RowCount = 5
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKHyoSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.White, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "DATA_NO"
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.FrozenColumnCount = 1
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.Rows.Default.Height = 19.0!
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdMain_Sheet2
        '
        Me.spdMain_Sheet2.Reset()
        Me.spdMain_Sheet2.SheetName = "Goukeihyou"
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet2.ColumnCount = 505
        Me.spdMain_Sheet2.ActiveColumnIndex = 7
        Me.spdMain_Sheet2.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet2.Cells.Get(0, 1).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet2.Cells.Get(0, 2).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 3).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet2.Cells.Get(0, 4).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 5).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet2.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 7).Value = 99999999999
        Me.spdMain_Sheet2.Cells.Get(0, 8).Value = 99999999999
        Me.spdMain_Sheet2.Cells.Get(0, 9).Value = 99999999999
        Me.spdMain_Sheet2.Cells.Get(0, 10).Value = 99999999999
        Me.spdMain_Sheet2.Cells.Get(0, 11).Value = 0.99
        Me.spdMain_Sheet2.Cells.Get(1, 4).BackColor = System.Drawing.Color.Lavender
        Me.spdMain_Sheet2.Cells.Get(1, 4).CellType = TextCellType1
        Me.spdMain_Sheet2.Cells.Get(1, 4).Font = Nothing
        Me.spdMain_Sheet2.Cells.Get(1, 4).ForeColor = System.Drawing.Color.Blue
        Me.spdMain_Sheet2.Cells.Get(1, 4).Value = "aaaaa"
        Me.spdMain_Sheet2.Cells.Get(2, 4).BackColor = System.Drawing.Color.Lavender
        Me.spdMain_Sheet2.Cells.Get(2, 4).CellType = TextCellType2
        Me.spdMain_Sheet2.Cells.Get(2, 4).Font = Nothing
        Me.spdMain_Sheet2.Cells.Get(2, 4).ForeColor = System.Drawing.Color.Green
        Me.spdMain_Sheet2.Cells.Get(2, 4).Value = "aaaaa"
        Me.spdMain_Sheet2.Cells.Get(3, 4).BackColor = System.Drawing.Color.Lavender
        Me.spdMain_Sheet2.Cells.Get(3, 4).CellType = TextCellType3
        Me.spdMain_Sheet2.Cells.Get(3, 4).Font = Nothing
        Me.spdMain_Sheet2.Cells.Get(3, 4).ForeColor = System.Drawing.Color.Firebrick
        Me.spdMain_Sheet2.Cells.Get(3, 4).Value = "aaaaa"
        Me.spdMain_Sheet2.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 0).Value = "計行フラグ"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 1).ColumnSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 1).Value = "並べ替え１"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 3).Value = "並べ替え２"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 5).ColumnSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 5).Value = "並べ替え３"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 7).Value = "員数"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 8).Value = "重量"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 9).Value = "金額"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 10).Value = "税抜粗利"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 11).Value = "粗利率"
        Me.spdMain_Sheet2.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMain_Sheet2.Columns.Get(1).Label = "並べ替え１"
        Me.spdMain_Sheet2.Columns.Get(1).Width = 110.0!
        Me.spdMain_Sheet2.Columns.Get(2).Width = 156.0!
        Me.spdMain_Sheet2.Columns.Get(3).Label = "並べ替え２"
        Me.spdMain_Sheet2.Columns.Get(3).Width = 110.0!
        Me.spdMain_Sheet2.Columns.Get(4).Width = 157.0!
        Me.spdMain_Sheet2.Columns.Get(5).Label = "並べ替え３"
        Me.spdMain_Sheet2.Columns.Get(5).Width = 110.0!
        Me.spdMain_Sheet2.Columns.Get(6).Width = 154.0!
        Me.spdMain_Sheet2.Columns.Get(7).Label = "員数"
        Me.spdMain_Sheet2.Columns.Get(7).Width = 74.0!
        Me.spdMain_Sheet2.Columns.Get(8).Label = "重量"
        Me.spdMain_Sheet2.Columns.Get(8).Width = 94.0!
        Me.spdMain_Sheet2.Columns.Get(9).Label = "金額"
        Me.spdMain_Sheet2.Columns.Get(9).Width = 94.0!
        Me.spdMain_Sheet2.Columns.Get(10).Label = "税抜粗利"
        Me.spdMain_Sheet2.Columns.Get(10).Width = 94.0!
        Me.spdMain_Sheet2.Columns.Get(11).Label = "粗利率"
        Me.spdMain_Sheet2.Columns.Get(11).Width = 55.0!
        Me.spdMain_Sheet2.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet2.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet2.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.Protect = True
        Me.spdMain_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet2.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdMain_Sheet3
        '
        Me.spdMain_Sheet3.Reset()
        Me.spdMain_Sheet3.SheetName = "Goukeihyou_Nuki"
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet3.ColumnCount = 506
        Me.spdMain_Sheet3.Cells.Get(0, 1).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet3.Cells.Get(0, 2).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet3.Cells.Get(0, 3).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet3.Cells.Get(0, 4).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet3.Cells.Get(0, 5).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet3.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet3.Cells.Get(0, 7).Value = 99999999999
        Me.spdMain_Sheet3.Cells.Get(0, 8).Value = 99999999999
        Me.spdMain_Sheet3.Cells.Get(0, 9).Value = 99999999999
        Me.spdMain_Sheet3.Cells.Get(0, 10).Value = 99999999999
        Me.spdMain_Sheet3.Cells.Get(0, 11).Value = 99999999999
        Me.spdMain_Sheet3.Cells.Get(0, 12).Value = 0.99
        Me.spdMain_Sheet3.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 0).Value = "計行フラグ"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 1).ColumnSpan = 2
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 1).Value = "並べ替え１"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 2
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 3).Value = "並べ替え２"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 5).ColumnSpan = 2
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 5).Value = "並べ替え３"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 7).Value = "員数"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 8).Value = "重量"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 9).Value = "税抜金額"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 10).Value = "消費税"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 11).Value = "税抜粗利"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 12).Value = "粗利率"
        Me.spdMain_Sheet3.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMain_Sheet3.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.Columns.Get(1).Label = "並べ替え１"
        Me.spdMain_Sheet3.Columns.Get(1).Width = 110.0!
        Me.spdMain_Sheet3.Columns.Get(2).Width = 156.0!
        Me.spdMain_Sheet3.Columns.Get(3).Label = "並べ替え２"
        Me.spdMain_Sheet3.Columns.Get(3).Width = 110.0!
        Me.spdMain_Sheet3.Columns.Get(4).Width = 157.0!
        Me.spdMain_Sheet3.Columns.Get(5).Label = "並べ替え３"
        Me.spdMain_Sheet3.Columns.Get(5).Width = 110.0!
        Me.spdMain_Sheet3.Columns.Get(6).Width = 154.0!
        Me.spdMain_Sheet3.Columns.Get(7).Label = "員数"
        Me.spdMain_Sheet3.Columns.Get(7).Width = 74.0!
        Me.spdMain_Sheet3.Columns.Get(8).Label = "重量"
        Me.spdMain_Sheet3.Columns.Get(8).Width = 94.0!
        Me.spdMain_Sheet3.Columns.Get(9).Label = "税抜金額"
        Me.spdMain_Sheet3.Columns.Get(9).Width = 110.0!
        Me.spdMain_Sheet3.Columns.Get(10).Label = "消費税"
        Me.spdMain_Sheet3.Columns.Get(10).Width = 110.0!
        Me.spdMain_Sheet3.Columns.Get(11).Label = "税抜粗利"
        Me.spdMain_Sheet3.Columns.Get(11).Width = 110.0!
        Me.spdMain_Sheet3.Columns.Get(12).Label = "粗利率"
        Me.spdMain_Sheet3.Columns.Get(12).Width = 55.0!
        Me.spdMain_Sheet3.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet3.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet3.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet3.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMain_Sheet3.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.Protect = True
        Me.spdMain_Sheet3.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet3.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMain_Sheet3.SelectionForeColor = System.Drawing.Color.White
        Me.spdMain_Sheet3.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet3.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'SalesDetailForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_LU01_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.BusinessUnitCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChgDateToBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChgDateFromBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
