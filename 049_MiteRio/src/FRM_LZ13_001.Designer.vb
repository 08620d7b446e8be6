Partial Public Class FRM_LZ13_001
    Inherits FRM_COM01_001

#Region " Windows フォーム デザイナで生成されたコード "

    '''<summary>
    '''デザイナ サポートに必要なメソッドです。
    '''このメソッドの内容をコード エディタで変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim ListItem1 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem
        Dim SubItem3 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem
        Dim ListItem2 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem
        Dim SubItem1 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem
        Dim ListItem3 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem
        Dim SubItem2 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem
        Dim ListItem4 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem
        Dim SubItem4 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem
        Dim ListItem5 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem
        Dim SubItem5 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem
        Dim ListItem6 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem
        Dim SubItem6 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem
        Dim ListItem7 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem
        Dim SubItem7 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LZ13_001))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblHinRmTo = New System.Windows.Forms.Label
        Me.lblHinRmFr = New System.Windows.Forms.Label
        Me.txtHinCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinCdFr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlHazai = New System.Windows.Forms.Panel
        Me.ChbHazai = New MiteRio.Ctl_ColorCheck
        Me.ChbTeijyaku = New MiteRio.Ctl_ColorCheck
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtSunpou4_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSunpou3_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSunpou2_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblSunpou3_To_Title = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtSunpou1_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtSunpou4_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton34 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSunpou3_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton33 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSunpou2_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton32 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label58 = New System.Windows.Forms.Label
        Me.lblSunpou3_Fr_Title = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.txtSunpou1_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtKikan = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.btnSyosai = New System.Windows.Forms.Button
        Me.btnSearch = New System.Windows.Forms.Button
        Me.chkPreview = New MiteRio.Ctl_ColorCheck
        Me.cboTyohyo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ViewerControl1 = New AdvanceSoftware.VBReport.ViewerControl
        Me.spdMain = New FarPoint.Win.Spread.FpSpread
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHazai.SuspendLayout()
        CType(Me.txtSunpou4_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou2_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou4_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou2_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKikan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTyohyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 626)
        Me.pnlFoot.Size = New System.Drawing.Size(917, 42)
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
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "印刷"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(917, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "在庫照会"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdMain)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Controls.Add(Me.ViewerControl1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(917, 592)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblHinRmTo)
        Me.Panel1.Controls.Add(Me.lblHinRmFr)
        Me.Panel1.Controls.Add(Me.txtHinCdTo)
        Me.Panel1.Controls.Add(Me.txtHinCdFr)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.pnlHazai)
        Me.Panel1.Controls.Add(Me.Label59)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.txtSunpou4_To)
        Me.Panel1.Controls.Add(Me.txtSunpou3_To)
        Me.Panel1.Controls.Add(Me.txtSunpou2_To)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.lblSunpou3_To_Title)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.txtSunpou1_To)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.txtSunpou4_Fr)
        Me.Panel1.Controls.Add(Me.txtSunpou3_Fr)
        Me.Panel1.Controls.Add(Me.txtSunpou2_Fr)
        Me.Panel1.Controls.Add(Me.Label58)
        Me.Panel1.Controls.Add(Me.lblSunpou3_Fr_Title)
        Me.Panel1.Controls.Add(Me.Label56)
        Me.Panel1.Controls.Add(Me.txtSunpou1_Fr)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtKikan)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.cboTyohyo)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(913, 171)
        Me.Panel1.TabIndex = 0
        '
        'lblHinRmTo
        '
        Me.lblHinRmTo.AutoSize = True
        Me.lblHinRmTo.Location = New System.Drawing.Point(663, 75)
        Me.lblHinRmTo.Name = "lblHinRmTo"
        Me.lblHinRmTo.Size = New System.Drawing.Size(133, 13)
        Me.lblHinRmTo.TabIndex = 211
        Me.lblHinRmTo.Text = "商品略名ＫＫＫＫＱ"
        '
        'lblHinRmFr
        '
        Me.lblHinRmFr.AutoSize = True
        Me.lblHinRmFr.Location = New System.Drawing.Point(289, 75)
        Me.lblHinRmFr.Name = "lblHinRmFr"
        Me.lblHinRmFr.Size = New System.Drawing.Size(133, 13)
        Me.lblHinRmFr.TabIndex = 212
        Me.lblHinRmFr.Text = "商品略名ＫＫＫＫＱ"
        '
        'txtHinCdTo
        '
        Me.txtHinCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtHinCdTo.Format = "Aa9#"
        Me.txtHinCdTo.HighlightText = True
        Me.txtHinCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdTo.Location = New System.Drawing.Point(486, 72)
        Me.txtHinCdTo.MaxLength = 20
        Me.txtHinCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdTo.Name = "txtHinCdTo"
        Me.txtHinCdTo.orgInvalidCdClear = True
        Me.txtHinCdTo.orgLabelNm1 = Nothing
        Me.txtHinCdTo.orgLabelNm2 = Nothing
        Me.txtHinCdTo.orgLabelRm = Me.lblHinRmTo
        Me.txtHinCdTo.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdTo.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdTo.orgNeedKeyDownSansyo = True
        Me.txtHinCdTo.orgNeedValidCheck = True
        Me.txtHinCdTo.orgNeedZaikoYou = False
        Me.txtHinCdTo.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdTo.Size = New System.Drawing.Size(168, 19)
        Me.txtHinCdTo.TabIndex = 4
        Me.txtHinCdTo.Text = "12345678901234567890"
        '
        'txtHinCdFr
        '
        Me.txtHinCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtHinCdFr.Format = "Aa9#"
        Me.txtHinCdFr.HighlightText = True
        Me.txtHinCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdFr.Location = New System.Drawing.Point(118, 72)
        Me.txtHinCdFr.MaxLength = 20
        Me.txtHinCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdFr.Name = "txtHinCdFr"
        Me.txtHinCdFr.orgInvalidCdClear = True
        Me.txtHinCdFr.orgLabelNm1 = Nothing
        Me.txtHinCdFr.orgLabelNm2 = Nothing
        Me.txtHinCdFr.orgLabelRm = Me.lblHinRmFr
        Me.txtHinCdFr.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedKeyDownSansyo = True
        Me.txtHinCdFr.orgNeedValidCheck = True
        Me.txtHinCdFr.orgNeedZaikoYou = False
        Me.txtHinCdFr.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdFr.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdFr.Size = New System.Drawing.Size(168, 19)
        Me.txtHinCdFr.TabIndex = 3
        Me.txtHinCdFr.Text = "12345678901234567890"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(447, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 210
        Me.Label7.Text = "～"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(37, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 19)
        Me.Label3.TabIndex = 207
        Me.Label3.Text = "商品コード"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHazai
        '
        Me.pnlHazai.Controls.Add(Me.ChbHazai)
        Me.pnlHazai.Controls.Add(Me.ChbTeijyaku)
        Me.pnlHazai.Location = New System.Drawing.Point(733, 23)
        Me.pnlHazai.Name = "pnlHazai"
        Me.pnlHazai.Size = New System.Drawing.Size(139, 21)
        Me.pnlHazai.TabIndex = 13
        '
        'ChbHazai
        '
        Me.ChbHazai.AutoSize = True
        Me.ChbHazai.Location = New System.Drawing.Point(67, 3)
        Me.ChbHazai.Name = "ChbHazai"
        Me.ChbHazai.Size = New System.Drawing.Size(54, 17)
        Me.ChbHazai.TabIndex = 14
        Me.ChbHazai.Text = "端材"
        Me.ChbHazai.UseVisualStyleBackColor = True
        '
        'ChbTeijyaku
        '
        Me.ChbTeijyaku.AutoSize = True
        Me.ChbTeijyaku.Location = New System.Drawing.Point(7, 3)
        Me.ChbTeijyaku.Name = "ChbTeijyaku"
        Me.ChbTeijyaku.Size = New System.Drawing.Size(54, 17)
        Me.ChbTeijyaku.TabIndex = 13
        Me.ChbTeijyaku.Text = "定尺"
        Me.ChbTeijyaku.UseVisualStyleBackColor = True
        '
        'Label59
        '
        Me.Label59.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label59.ForeColor = System.Drawing.Color.Black
        Me.Label59.Location = New System.Drawing.Point(656, 24)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(80, 19)
        Me.Label59.TabIndex = 194
        Me.Label59.Text = "端材区分"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(715, 100)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 160
        Me.Label13.Text = "～"
        '
        'txtSunpou4_To
        '
        Me.txtSunpou4_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou4_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou4_To.HighlightText = True
        Me.txtSunpou4_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4_To.Location = New System.Drawing.Point(594, 116)
        Me.txtSunpou4_To.Name = "txtSunpou4_To"
        Me.txtSunpou4_To.orgDisableArrowKeys = False
        Me.txtSunpou4_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Mask
        Me.txtSunpou4_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou4_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtSunpou4_To.Size = New System.Drawing.Size(108, 19)
        Me.txtSunpou4_To.Spin.AllowSpin = False
        Me.txtSunpou4_To.TabIndex = 12
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'txtSunpou3_To
        '
        Me.txtSunpou3_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou3_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou3_To.HighlightText = True
        Me.txtSunpou3_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3_To.Location = New System.Drawing.Point(422, 116)
        Me.txtSunpou3_To.Name = "txtSunpou3_To"
        Me.txtSunpou3_To.orgDisableArrowKeys = False
        Me.txtSunpou3_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Mask
        Me.txtSunpou3_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou3_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtSunpou3_To.Size = New System.Drawing.Size(108, 19)
        Me.txtSunpou3_To.Spin.AllowSpin = False
        Me.txtSunpou3_To.TabIndex = 11
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'txtSunpou2_To
        '
        Me.txtSunpou2_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou2_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou2_To.HighlightText = True
        Me.txtSunpou2_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2_To.Location = New System.Drawing.Point(251, 116)
        Me.txtSunpou2_To.Name = "txtSunpou2_To"
        Me.txtSunpou2_To.orgDisableArrowKeys = False
        Me.txtSunpou2_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Mask
        Me.txtSunpou2_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou2_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtSunpou2_To.Size = New System.Drawing.Size(108, 19)
        Me.txtSunpou2_To.Spin.AllowSpin = False
        Me.txtSunpou2_To.TabIndex = 10
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(544, 116)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 19)
        Me.Label9.TabIndex = 156
        Me.Label9.Text = "長さ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSunpou3_To_Title
        '
        Me.lblSunpou3_To_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSunpou3_To_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou3_To_Title.Location = New System.Drawing.Point(372, 116)
        Me.lblSunpou3_To_Title.Name = "lblSunpou3_To_Title"
        Me.lblSunpou3_To_Title.Size = New System.Drawing.Size(50, 19)
        Me.lblSunpou3_To_Title.TabIndex = 155
        Me.lblSunpou3_To_Title.Text = "寸法３"
        Me.lblSunpou3_To_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(204, 116)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 19)
        Me.Label11.TabIndex = 154
        Me.Label11.Text = "寸法２"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1_To
        '
        Me.txtSunpou1_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou1_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou1_To.HighlightText = True
        Me.txtSunpou1_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1_To.Location = New System.Drawing.Point(84, 116)
        Me.txtSunpou1_To.Name = "txtSunpou1_To"
        Me.txtSunpou1_To.orgDisableArrowKeys = False
        Me.txtSunpou1_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Mask
        Me.txtSunpou1_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou1_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtSunpou1_To.Size = New System.Drawing.Size(108, 19)
        Me.txtSunpou1_To.Spin.AllowSpin = False
        Me.txtSunpou1_To.TabIndex = 9
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(37, 116)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(50, 19)
        Me.Label12.TabIndex = 153
        Me.Label12.Text = "寸法１"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou4_Fr
        '
        Me.txtSunpou4_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou4_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou4_Fr.HighlightText = True
        Me.txtSunpou4_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4_Fr.Location = New System.Drawing.Point(594, 94)
        Me.txtSunpou4_Fr.Name = "txtSunpou4_Fr"
        Me.txtSunpou4_Fr.orgDisableArrowKeys = False
        Me.txtSunpou4_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Mask
        Me.txtSunpou4_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou4_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton34})
        Me.txtSunpou4_Fr.Size = New System.Drawing.Size(108, 19)
        Me.txtSunpou4_Fr.Spin.AllowSpin = False
        Me.txtSunpou4_Fr.TabIndex = 8
        '
        'DropDownButton34
        '
        Me.DropDownButton34.Name = "DropDownButton34"
        '
        'txtSunpou3_Fr
        '
        Me.txtSunpou3_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou3_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou3_Fr.HighlightText = True
        Me.txtSunpou3_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3_Fr.Location = New System.Drawing.Point(422, 94)
        Me.txtSunpou3_Fr.Name = "txtSunpou3_Fr"
        Me.txtSunpou3_Fr.orgDisableArrowKeys = False
        Me.txtSunpou3_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Mask
        Me.txtSunpou3_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou3_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton33})
        Me.txtSunpou3_Fr.Size = New System.Drawing.Size(108, 19)
        Me.txtSunpou3_Fr.Spin.AllowSpin = False
        Me.txtSunpou3_Fr.TabIndex = 7
        '
        'DropDownButton33
        '
        Me.DropDownButton33.Name = "DropDownButton33"
        '
        'txtSunpou2_Fr
        '
        Me.txtSunpou2_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou2_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou2_Fr.HighlightText = True
        Me.txtSunpou2_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2_Fr.Location = New System.Drawing.Point(251, 94)
        Me.txtSunpou2_Fr.Name = "txtSunpou2_Fr"
        Me.txtSunpou2_Fr.orgDisableArrowKeys = False
        Me.txtSunpou2_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Mask
        Me.txtSunpou2_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou2_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton32})
        Me.txtSunpou2_Fr.Size = New System.Drawing.Size(108, 19)
        Me.txtSunpou2_Fr.Spin.AllowSpin = False
        Me.txtSunpou2_Fr.TabIndex = 6
        '
        'DropDownButton32
        '
        Me.DropDownButton32.Name = "DropDownButton32"
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label58.ForeColor = System.Drawing.Color.Black
        Me.Label58.Location = New System.Drawing.Point(544, 94)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(50, 19)
        Me.Label58.TabIndex = 145
        Me.Label58.Text = "長さ"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSunpou3_Fr_Title
        '
        Me.lblSunpou3_Fr_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSunpou3_Fr_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou3_Fr_Title.Location = New System.Drawing.Point(372, 94)
        Me.lblSunpou3_Fr_Title.Name = "lblSunpou3_Fr_Title"
        Me.lblSunpou3_Fr_Title.Size = New System.Drawing.Size(50, 19)
        Me.lblSunpou3_Fr_Title.TabIndex = 144
        Me.lblSunpou3_Fr_Title.Text = "寸法３"
        Me.lblSunpou3_Fr_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label56.ForeColor = System.Drawing.Color.Black
        Me.Label56.Location = New System.Drawing.Point(204, 94)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(50, 19)
        Me.Label56.TabIndex = 143
        Me.Label56.Text = "寸法２"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1_Fr
        '
        Me.txtSunpou1_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou1_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou1_Fr.HighlightText = True
        Me.txtSunpou1_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1_Fr.Location = New System.Drawing.Point(84, 94)
        Me.txtSunpou1_Fr.Name = "txtSunpou1_Fr"
        Me.txtSunpou1_Fr.orgDisableArrowKeys = False
        Me.txtSunpou1_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Mask
        Me.txtSunpou1_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou1_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton31})
        Me.txtSunpou1_Fr.Size = New System.Drawing.Size(108, 19)
        Me.txtSunpou1_Fr.Spin.AllowSpin = False
        Me.txtSunpou1_Fr.TabIndex = 5
        '
        'DropDownButton31
        '
        Me.DropDownButton31.Name = "DropDownButton31"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(37, 94)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 19)
        Me.Label6.TabIndex = 142
        Me.Label6.Text = "寸法１"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(219, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "時点"
        '
        'txtKikan
        '
        Me.txtKikan.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikan.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikan.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtKikan.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKikan.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikan.Location = New System.Drawing.Point(114, 47)
        Me.txtKikan.Name = "txtKikan"
        Me.txtKikan.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Mask
        Me.txtKikan.orgMaxValue = "9999/12/31"
        Me.txtKikan.orgMinValue = "0001/01/01"
        Me.txtKikan.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKikan.Size = New System.Drawing.Size(99, 19)
        Me.txtKikan.TabIndex = 1
        Me.txtKikan.Value = New Date(2010, 7, 5, 14, 3, 28, 0)
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(790, 141)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 17
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(684, 141)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 16
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(40, 141)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 15
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'cboTyohyo
        '
        Me.cboTyohyo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTyohyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTyohyo.DropDown.AllowResize = False
        Me.cboTyohyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTyohyo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboTyohyo.ImeMode = System.Windows.Forms.ImeMode.Off
        SubItem3.Value = "商品順"
        ListItem1.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem3})
        SubItem1.Value = "倉庫別商品順"
        ListItem2.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem1})
        SubItem2.Value = "商品別倉庫順"
        ListItem3.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem2})
        SubItem4.Value = "分類１別商品順"
        ListItem4.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem4})
        SubItem5.Value = "分類２別商品順"
        ListItem5.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem5})
        SubItem6.Value = "分類３別商品順"
        ListItem6.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem6})
        SubItem7.Value = "分類４別商品順"
        ListItem7.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem7})
        Me.cboTyohyo.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem1, ListItem2, ListItem3, ListItem4, ListItem5, ListItem6, ListItem7})
        Me.cboTyohyo.ListHeaderPane.Visible = False
        Me.cboTyohyo.Location = New System.Drawing.Point(114, 25)
        Me.cboTyohyo.Name = "cboTyohyo"
        Me.cboTyohyo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTyohyo.Size = New System.Drawing.Size(229, 19)
        Me.cboTyohyo.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(37, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "日付"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(37, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "帳票種別"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "検索条件"
        '
        'ViewerControl1
        '
        Me.ViewerControl1.Enabled = False
        Me.ViewerControl1.Location = New System.Drawing.Point(32734, 27743)
        Me.ViewerControl1.Margin = New System.Windows.Forms.Padding(18, 13, 18, 13)
        Me.ViewerControl1.MinimumSize = New System.Drawing.Size(761117, 8543)
        Me.ViewerControl1.Name = "ViewerControl1"
        Me.ViewerControl1.ShowNextButton = False
        Me.ViewerControl1.ShowPrevButton = False
        Me.ViewerControl1.ShowPrintButton = False
        Me.ViewerControl1.ShowReportFrame = AdvanceSoftware.VBReport.ReportFrame.Low
        Me.ViewerControl1.ShowZoomButton = False
        Me.ViewerControl1.Size = New System.Drawing.Size(65535, 59109)
        Me.ViewerControl1.TabIndex = 20
        Me.ViewerControl1.Visible = False
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0"
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.Location = New System.Drawing.Point(0, 171)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain.Size = New System.Drawing.Size(913, 417)
        Me.spdMain.TabIndex = 0
        Me.spdMain.SetViewportLeftColumn(0, 0, 6)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ColumnCount = 19
        Me.spdMain_Sheet1.RowCount = 1
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.Cells.Get(0, 0).Value = "12345678901234567890"
        Me.spdMain_Sheet1.Cells.Get(0, 0).VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.Cells.Get(0, 1).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 2).Value = "ＫＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 3).Value = "ＫＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 4).Value = "ＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 5).Value = 99999.99R
        Me.spdMain_Sheet1.Cells.Get(0, 6).Value = 99999.99R
        Me.spdMain_Sheet1.Cells.Get(0, 7).Value = 99999.99R
        Me.spdMain_Sheet1.Cells.Get(0, 8).Value = 99999.99R
        Me.spdMain_Sheet1.Cells.Get(0, 11).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 13).Value = 9999999.9999R
        Me.spdMain_Sheet1.Cells.Get(0, 14).Value = 9999999.9999R
        Me.spdMain_Sheet1.Cells.Get(0, 15).Value = 9999999.9999R
        Me.spdMain_Sheet1.Cells.Get(0, 16).Value = 9999999.9999R
        Me.spdMain_Sheet1.Cells.Get(0, 17).Value = 9999999.9999R
        Me.spdMain_Sheet1.Cells.Get(0, 18).Value = 9999999.9999R
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "商品ｺｰﾄﾞ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "品名１"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "倉庫ｺｰﾄﾞ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "倉庫略名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "端材区分"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "寸法１"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "寸法２"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "寸法３"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "長さ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "LOTNo"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "LOT連番"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "入庫日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "備考"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "実在庫員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "実在庫重量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "有効在庫員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "有効在庫重量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "最低在庫員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "最大在庫員数"
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Columns.Get(0).Label = "商品ｺｰﾄﾞ"
        Me.spdMain_Sheet1.Columns.Get(0).Width = 157.0!
        Me.spdMain_Sheet1.Columns.Get(1).Label = "品名１"
        Me.spdMain_Sheet1.Columns.Get(1).Width = 272.0!
        Me.spdMain_Sheet1.Columns.Get(2).Label = "倉庫ｺｰﾄﾞ"
        Me.spdMain_Sheet1.Columns.Get(2).Width = 97.0!
        Me.spdMain_Sheet1.Columns.Get(3).Label = "倉庫略名"
        Me.spdMain_Sheet1.Columns.Get(3).Width = 97.0!
        Me.spdMain_Sheet1.Columns.Get(4).Label = "端材区分"
        Me.spdMain_Sheet1.Columns.Get(4).Width = 67.0!
        Me.spdMain_Sheet1.Columns.Get(5).Label = "寸法１"
        Me.spdMain_Sheet1.Columns.Get(5).Width = 78.0!
        Me.spdMain_Sheet1.Columns.Get(6).Label = "寸法２"
        Me.spdMain_Sheet1.Columns.Get(6).Width = 78.0!
        Me.spdMain_Sheet1.Columns.Get(7).Label = "寸法３"
        Me.spdMain_Sheet1.Columns.Get(7).Width = 78.0!
        Me.spdMain_Sheet1.Columns.Get(8).Label = "長さ"
        Me.spdMain_Sheet1.Columns.Get(8).Width = 78.0!
        Me.spdMain_Sheet1.Columns.Get(9).Label = "LOTNo"
        Me.spdMain_Sheet1.Columns.Get(9).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(10).Label = "LOT連番"
        Me.spdMain_Sheet1.Columns.Get(10).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(11).Label = "入庫日"
        Me.spdMain_Sheet1.Columns.Get(11).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(12).Label = "備考"
        Me.spdMain_Sheet1.Columns.Get(12).Width = 150.0!
        Me.spdMain_Sheet1.Columns.Get(13).Label = "実在庫員数"
        Me.spdMain_Sheet1.Columns.Get(13).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(14).Label = "実在庫重量"
        Me.spdMain_Sheet1.Columns.Get(14).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(15).Label = "有効在庫員数"
        Me.spdMain_Sheet1.Columns.Get(15).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(16).Label = "有効在庫重量"
        Me.spdMain_Sheet1.Columns.Get(16).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(17).Label = "最低在庫員数"
        Me.spdMain_Sheet1.Columns.Get(17).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(18).Label = "最大在庫員数"
        Me.spdMain_Sheet1.Columns.Get(18).Width = 100.0!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FrozenColumnCount = 6
        Me.spdMain_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMain_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMain_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'FRM_LZ13_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(917, 668)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_LZ13_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FRM_LZ13_001"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHazai.ResumeLayout(False)
        Me.pnlHazai.PerformLayout()
        CType(Me.txtSunpou4_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou2_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou4_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou2_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTyohyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
