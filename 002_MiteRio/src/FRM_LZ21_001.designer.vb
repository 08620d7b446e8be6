Partial Class FRM_LZ21_001
    Inherits FRM_COM01_001

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim FlatScrollBarRenderer3 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim FlatScrollBarRenderer4 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LZ21_001))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtKijunYmdTo = New Ctl_GcColorDate(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtKeijouCdTo = New Ctl_GcCdBox(Me.components)
        Me.lblKeijyouNmTo = New System.Windows.Forms.Label()
        Me.txtKousyuCdTo = New Ctl_GcCdBox(Me.components)
        Me.lblKousyuNmTo = New System.Windows.Forms.Label()
        Me.txtKeijouCdFr = New Ctl_GcCdBox(Me.components)
        Me.lblKeijyouNmFr = New System.Windows.Forms.Label()
        Me.txtKousyuCdFr = New Ctl_GcCdBox(Me.components)
        Me.lblKousyuNmFr = New System.Windows.Forms.Label()
        Me.txtHinCdFr = New Ctl_GcCdBox(Me.components)
        Me.lblHinRmFr = New System.Windows.Forms.Label()
        Me.txtKijunYmdFr = New Ctl_GcColorDate(Me.components)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ViewerControl1 = New AdvanceSoftware.VBReport.ViewerControl()
        Me.lblHinRmTo = New System.Windows.Forms.Label()
        Me.txtHinCdTo = New Ctl_GcCdBox(Me.components)
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.chkPreview = New Ctl_ColorCheck()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtKijunYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKeijouCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKeijouCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKijunYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "商品損益一覧表"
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
        Me.Panel1.Controls.Add(Me.txtKijunYmdTo)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtKeijouCdTo)
        Me.Panel1.Controls.Add(Me.lblKeijyouNmTo)
        Me.Panel1.Controls.Add(Me.txtKousyuCdTo)
        Me.Panel1.Controls.Add(Me.lblKousyuNmTo)
        Me.Panel1.Controls.Add(Me.txtKeijouCdFr)
        Me.Panel1.Controls.Add(Me.txtKousyuCdFr)
        Me.Panel1.Controls.Add(Me.txtHinCdFr)
        Me.Panel1.Controls.Add(Me.txtKijunYmdFr)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.lblKeijyouNmFr)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lblKousyuNmFr)
        Me.Panel1.Controls.Add(Me.ViewerControl1)
        Me.Panel1.Controls.Add(Me.lblHinRmTo)
        Me.Panel1.Controls.Add(Me.lblHinRmFr)
        Me.Panel1.Controls.Add(Me.txtHinCdTo)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 150)
        Me.Panel1.TabIndex = 0
        '
        'txtKijunYmdTo
        '
        Me.txtKijunYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKijunYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKijunYmdTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKijunYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat3D
        Me.txtKijunYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKijunYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKijunYmdTo.Location = New System.Drawing.Point(232, 27)
        Me.txtKijunYmdTo.Name = "txtKijunYmdTo"
        Me.txtKijunYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ChangeToNull
        Me.txtKijunYmdTo.orgMaxValue = "9999/12/31"
        Me.txtKijunYmdTo.orgMinValue = "0001/01/01"
        Me.txtKijunYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKijunYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtKijunYmdTo.TabIndex = 1
        Me.txtKijunYmdTo.Value = New Date(2010, 7, 5, 14, 3, 28, 0)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(202, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "～"
        '
        'txtKeijouCdTo
        '
        Me.txtKeijouCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKeijouCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKeijouCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeijouCdTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKeijouCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKeijouCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat3D
        Me.txtKeijouCdTo.Format = "Aa9#"
        Me.txtKeijouCdTo.HighlightText = True
        Me.txtKeijouCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKeijouCdTo.Location = New System.Drawing.Point(338, 69)
        Me.txtKeijouCdTo.MaxLength = 4
        Me.txtKeijouCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKeijouCdTo.Name = "txtKeijouCdTo"
        Me.txtKeijouCdTo.orgInvalidCdClear = True
        Me.txtKeijouCdTo.orgLabelNm1 = Me.lblKeijyouNmTo
        Me.txtKeijouCdTo.orgLabelNm2 = Nothing
        Me.txtKeijouCdTo.orgLabelRm = Nothing
        Me.txtKeijouCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCdTo.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKeijouCdTo.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKeijouCdTo.orgNeedKeyDownSansyo = True
        Me.txtKeijouCdTo.orgNeedValidCheck = True
        Me.txtKeijouCdTo.orgNeedZaikoYou = False
        Me.txtKeijouCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKeijouCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Keijou
        Me.txtKeijouCdTo.Size = New System.Drawing.Size(55, 19)
        Me.txtKeijouCdTo.TabIndex = 6
        Me.txtKeijouCdTo.Text = "1234"
        '
        'lblKeijyouNmTo
        '
        Me.lblKeijyouNmTo.AutoSize = True
        Me.lblKeijyouNmTo.Location = New System.Drawing.Point(399, 72)
        Me.lblKeijyouNmTo.Name = "lblKeijyouNmTo"
        Me.lblKeijyouNmTo.Size = New System.Drawing.Size(147, 13)
        Me.lblKeijyouNmTo.TabIndex = C_DSN_PAGEROW
        Me.lblKeijyouNmTo.Text = "形状名あああああああ"
        '
        'txtKousyuCdTo
        '
        Me.txtKousyuCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKousyuCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKousyuCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousyuCdTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKousyuCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKousyuCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat3D
        Me.txtKousyuCdTo.Format = "Aa9#"
        Me.txtKousyuCdTo.HighlightText = True
        Me.txtKousyuCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousyuCdTo.Location = New System.Drawing.Point(423, 48)
        Me.txtKousyuCdTo.MaxLength = 15
        Me.txtKousyuCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKousyuCdTo.Name = "txtKousyuCdTo"
        Me.txtKousyuCdTo.orgInvalidCdClear = True
        Me.txtKousyuCdTo.orgLabelNm1 = Me.lblKousyuNmTo
        Me.txtKousyuCdTo.orgLabelNm2 = Nothing
        Me.txtKousyuCdTo.orgLabelRm = Nothing
        Me.txtKousyuCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCdTo.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKousyuCdTo.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKousyuCdTo.orgNeedKeyDownSansyo = True
        Me.txtKousyuCdTo.orgNeedValidCheck = True
        Me.txtKousyuCdTo.orgNeedZaikoYou = False
        Me.txtKousyuCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKousyuCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousyuCdTo.Size = New System.Drawing.Size(134, 19)
        Me.txtKousyuCdTo.TabIndex = 4
        Me.txtKousyuCdTo.Text = "123456789012345"
        '
        'lblKousyuNmTo
        '
        Me.lblKousyuNmTo.AutoSize = True
        Me.lblKousyuNmTo.Location = New System.Drawing.Point(563, 51)
        Me.lblKousyuNmTo.Name = "lblKousyuNmTo"
        Me.lblKousyuNmTo.Size = New System.Drawing.Size(147, 13)
        Me.lblKousyuNmTo.TabIndex = 55
        Me.lblKousyuNmTo.Text = "鋼種名あああああああ"
        '
        'txtKeijouCdFr
        '
        Me.txtKeijouCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKeijouCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKeijouCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeijouCdFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKeijouCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKeijouCdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat3D
        Me.txtKeijouCdFr.Format = "Aa9#"
        Me.txtKeijouCdFr.HighlightText = True
        Me.txtKeijouCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKeijouCdFr.Location = New System.Drawing.Point(96, 69)
        Me.txtKeijouCdFr.MaxLength = 4
        Me.txtKeijouCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKeijouCdFr.Name = "txtKeijouCdFr"
        Me.txtKeijouCdFr.orgInvalidCdClear = True
        Me.txtKeijouCdFr.orgLabelNm1 = Me.lblKeijyouNmFr
        Me.txtKeijouCdFr.orgLabelNm2 = Nothing
        Me.txtKeijouCdFr.orgLabelRm = Nothing
        Me.txtKeijouCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKeijouCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKeijouCdFr.orgNeedKeyDownSansyo = True
        Me.txtKeijouCdFr.orgNeedValidCheck = True
        Me.txtKeijouCdFr.orgNeedZaikoYou = False
        Me.txtKeijouCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKeijouCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Keijou
        Me.txtKeijouCdFr.Size = New System.Drawing.Size(55, 19)
        Me.txtKeijouCdFr.TabIndex = 5
        Me.txtKeijouCdFr.Text = "1234"
        '
        'lblKeijyouNmFr
        '
        Me.lblKeijyouNmFr.AutoSize = True
        Me.lblKeijyouNmFr.Location = New System.Drawing.Point(157, 72)
        Me.lblKeijyouNmFr.Name = "lblKeijyouNmFr"
        Me.lblKeijyouNmFr.Size = New System.Drawing.Size(147, 13)
        Me.lblKeijyouNmFr.TabIndex = 50
        Me.lblKeijyouNmFr.Text = "形状名あああああああ"
        '
        'txtKousyuCdFr
        '
        Me.txtKousyuCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKousyuCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKousyuCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousyuCdFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKousyuCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKousyuCdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat3D
        Me.txtKousyuCdFr.Format = "Aa9#"
        Me.txtKousyuCdFr.HighlightText = True
        Me.txtKousyuCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousyuCdFr.Location = New System.Drawing.Point(96, 48)
        Me.txtKousyuCdFr.MaxLength = 15
        Me.txtKousyuCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKousyuCdFr.Name = "txtKousyuCdFr"
        Me.txtKousyuCdFr.orgInvalidCdClear = True
        Me.txtKousyuCdFr.orgLabelNm1 = Me.lblKousyuNmFr
        Me.txtKousyuCdFr.orgLabelNm2 = Nothing
        Me.txtKousyuCdFr.orgLabelRm = Nothing
        Me.txtKousyuCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKousyuCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKousyuCdFr.orgNeedKeyDownSansyo = True
        Me.txtKousyuCdFr.orgNeedValidCheck = True
        Me.txtKousyuCdFr.orgNeedZaikoYou = False
        Me.txtKousyuCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKousyuCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousyuCdFr.Size = New System.Drawing.Size(134, 19)
        Me.txtKousyuCdFr.TabIndex = 3
        Me.txtKousyuCdFr.Text = "123456789012345"
        '
        'lblKousyuNmFr
        '
        Me.lblKousyuNmFr.AutoSize = True
        Me.lblKousyuNmFr.Location = New System.Drawing.Point(236, 51)
        Me.lblKousyuNmFr.Name = "lblKousyuNmFr"
        Me.lblKousyuNmFr.Size = New System.Drawing.Size(147, 13)
        Me.lblKousyuNmFr.TabIndex = 44
        Me.lblKousyuNmFr.Text = "鋼種名あああああああ"
        '
        'txtHinCdFr
        '
        Me.txtHinCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat3D
        Me.txtHinCdFr.Format = "Aa9#"
        Me.txtHinCdFr.HighlightText = True
        Me.txtHinCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdFr.Location = New System.Drawing.Point(96, 90)
        Me.txtHinCdFr.MaxLength = 20
        Me.txtHinCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdFr.Name = "txtHinCdFr"
        Me.txtHinCdFr.orgInvalidCdClear = True
        Me.txtHinCdFr.orgLabelNm1 = Nothing
        Me.txtHinCdFr.orgLabelNm2 = Nothing
        Me.txtHinCdFr.orgLabelRm = Me.lblHinRmFr
        Me.txtHinCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedKeyDownSansyo = True
        Me.txtHinCdFr.orgNeedValidCheck = True
        Me.txtHinCdFr.orgNeedZaikoYou = False
        Me.txtHinCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdFr.Size = New System.Drawing.Size(168, 19)
        Me.txtHinCdFr.TabIndex = 7
        Me.txtHinCdFr.Text = "12345678901234567890"
        '
        'lblHinRmFr
        '
        Me.lblHinRmFr.AutoSize = True
        Me.lblHinRmFr.Location = New System.Drawing.Point(270, 93)
        Me.lblHinRmFr.Name = "lblHinRmFr"
        Me.lblHinRmFr.Size = New System.Drawing.Size(133, 13)
        Me.lblHinRmFr.TabIndex = 18
        Me.lblHinRmFr.Text = "商品略名ＫＫＫＫＱ"
        '
        'txtKijunYmdFr
        '
        Me.txtKijunYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKijunYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKijunYmdFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKijunYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat3D
        Me.txtKijunYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKijunYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKijunYmdFr.Location = New System.Drawing.Point(96, 27)
        Me.txtKijunYmdFr.Name = "txtKijunYmdFr"
        Me.txtKijunYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ChangeToNull
        Me.txtKijunYmdFr.orgMaxValue = "9999/12/31"
        Me.txtKijunYmdFr.orgMinValue = "0001/01/01"
        Me.txtKijunYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKijunYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtKijunYmdFr.TabIndex = 0
        Me.txtKijunYmdFr.Value = New Date(2010, 7, 5, 14, 3, 28, 0)
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(310, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 51
        Me.Label12.Text = "～"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(19, 69)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 19)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "形状"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(389, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "～"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(19, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 19)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "鋼種"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ViewerControl1
        '
        Me.ViewerControl1.Enabled = False
        Me.ViewerControl1.Location = New System.Drawing.Point(297, 115)
        Me.ViewerControl1.MinimumSize = New System.Drawing.Size(75, 69)
        Me.ViewerControl1.Name = "ViewerControl1"
        Me.ViewerControl1.ShowAllButton = False
        Me.ViewerControl1.ShowAsideButton = False
        Me.ViewerControl1.ShowLastButton = False
        Me.ViewerControl1.ShowLengthwiseButton = False
        Me.ViewerControl1.ShowNextButton = False
        Me.ViewerControl1.ShowPrevButton = False
        Me.ViewerControl1.ShowPrintButton = False
        Me.ViewerControl1.ShowReportFrame = AdvanceSoftware.VBReport.ReportFrame.None
        Me.ViewerControl1.ShowZoomButton = False
        Me.ViewerControl1.Size = New System.Drawing.Size(162, 478)
        Me.ViewerControl1.TabIndex = 20
        Me.ViewerControl1.Visible = False
        '
        'lblHinRmTo
        '
        Me.lblHinRmTo.AutoSize = True
        Me.lblHinRmTo.Location = New System.Drawing.Point(613, 93)
        Me.lblHinRmTo.Name = "lblHinRmTo"
        Me.lblHinRmTo.Size = New System.Drawing.Size(133, 13)
        Me.lblHinRmTo.TabIndex = 18
        Me.lblHinRmTo.Text = "商品略名ＫＫＫＫＱ"
        '
        'txtHinCdTo
        '
        Me.txtHinCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat3D
        Me.txtHinCdTo.Format = "Aa9#"
        Me.txtHinCdTo.HighlightText = True
        Me.txtHinCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdTo.Location = New System.Drawing.Point(436, 90)
        Me.txtHinCdTo.MaxLength = 20
        Me.txtHinCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdTo.Name = "txtHinCdTo"
        Me.txtHinCdTo.orgInvalidCdClear = True
        Me.txtHinCdTo.orgLabelNm1 = Nothing
        Me.txtHinCdTo.orgLabelNm2 = Nothing
        Me.txtHinCdTo.orgLabelRm = Me.lblHinRmTo
        Me.txtHinCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdTo.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdTo.orgNeedKeyDownSansyo = True
        Me.txtHinCdTo.orgNeedValidCheck = True
        Me.txtHinCdTo.orgNeedZaikoYou = False
        Me.txtHinCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdTo.Size = New System.Drawing.Size(168, 19)
        Me.txtHinCdTo.TabIndex = 8
        Me.txtHinCdTo.Text = "12345678901234"
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(656, 115)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 11
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(550, 115)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 10
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(22, 121)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 9
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(409, 93)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "～"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(19, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "商品"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(19, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "日付"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0"
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.HorizontalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spdMain.HorizontalScrollBar.Name = ""
        FlatScrollBarRenderer3.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer3.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer3.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spdMain.HorizontalScrollBar.Renderer = FlatScrollBarRenderer3
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 150)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain.Size = New System.Drawing.Size(788, 336)
        Me.spdMain.TabIndex = 0
        Me.spdMain.VerticalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spdMain.VerticalScrollBar.Name = ""
        FlatScrollBarRenderer4.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer4.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer4.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spdMain.VerticalScrollBar.Renderer = FlatScrollBarRenderer4
        Me.spdMain.SetViewportLeftColumn(0, 0, 2)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ColumnCount = 21
        Me.spdMain_Sheet1.ColumnHeader.RowCount = 2
        Me.spdMain_Sheet1.RowCount = 1
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.Cells.Get(0, 0).Value = "XXXXXXXXXQXXXX"
        Me.spdMain_Sheet1.Cells.Get(0, 1).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 2).Value = "ＫＫＫＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 7).Value = 2569.25R
        Me.spdMain_Sheet1.Cells.Get(0, 15).Value = 925387578
        Me.spdMain_Sheet1.Cells.Get(0, 16).Value = 5748225.25R
        Me.spdMain_Sheet1.Cells.Get(0, 17).Value = 9999999999.0R
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "商品コード"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "商品略名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "棚卸評価法"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "繰越残高"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "繰越残高"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "繰越残高"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).ColumnSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "仕入"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "仕入"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "仕入"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).ColumnSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "売上"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "売上"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "売上"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 12).ColumnSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "入出庫 等"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "入出庫 等"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "入出庫 等"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 15).ColumnSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "残高"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "残高"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "残高"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 18).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "売上原価"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 19).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 19).Value = "損益"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 20).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 20).Value = "利益率(％)"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "重量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 6).Value = "員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 7).Value = "重量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 8).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 9).Value = "員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 10).Value = "重量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 11).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 12).Value = "員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 13).Value = "重量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 14).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 15).Value = "員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 16).Value = "重量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 17).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 20).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Columns.Get(0).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(1).Width = 140.0!
        Me.spdMain_Sheet1.Columns.Get(2).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(3).Label = "員数"
        Me.spdMain_Sheet1.Columns.Get(3).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(4).Label = "重量"
        Me.spdMain_Sheet1.Columns.Get(4).Width = 90.0!
        Me.spdMain_Sheet1.Columns.Get(5).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(5).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(6).Label = "員数"
        Me.spdMain_Sheet1.Columns.Get(6).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(7).Label = "重量"
        Me.spdMain_Sheet1.Columns.Get(7).Width = 90.0!
        Me.spdMain_Sheet1.Columns.Get(8).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(8).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(9).Label = "員数"
        Me.spdMain_Sheet1.Columns.Get(9).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(10).Label = "重量"
        Me.spdMain_Sheet1.Columns.Get(10).Width = 90.0!
        Me.spdMain_Sheet1.Columns.Get(11).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(11).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(12).Label = "員数"
        Me.spdMain_Sheet1.Columns.Get(12).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(13).Label = "重量"
        Me.spdMain_Sheet1.Columns.Get(13).Width = 90.0!
        Me.spdMain_Sheet1.Columns.Get(14).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(14).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(15).Label = "員数"
        Me.spdMain_Sheet1.Columns.Get(15).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(16).Label = "重量"
        Me.spdMain_Sheet1.Columns.Get(16).Width = 90.0!
        Me.spdMain_Sheet1.Columns.Get(17).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(17).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(18).Width = 95.0!
        Me.spdMain_Sheet1.Columns.Get(19).Width = 95.0!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FrozenColumnCount = 2
        Me.spdMain_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMain_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMain_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'FRM_LZ21_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_LZ21_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtKijunYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKeijouCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKousyuCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKeijouCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKousyuCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKijunYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
