Partial Class FRM_LZ11_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim FlatScrollBarRenderer1 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim FlatScrollBarRenderer2 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LZ11_001))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblLotFukumu = New System.Windows.Forms.Label()
        Me.txtKeijouCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblKeijyouNmTo = New System.Windows.Forms.Label()
        Me.txtKousyuCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblKousyuNmTo = New System.Windows.Forms.Label()
        Me.txtKeijouCdFr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblKeijyouNmFr = New System.Windows.Forms.Label()
        Me.txtKousyuCdFr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblKousyuNmFr = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblSoukoNm = New System.Windows.Forms.Label()
        Me.txtLotNo_Aimai = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinCdFr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRmFr = New System.Windows.Forms.Label()
        Me.txtKijunYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.cboTyohyo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblTitleLotFl = New System.Windows.Forms.Label()
        Me.chkLotFl_Fukumu = New MiteRio.Ctl_ColorCheck()
        Me.lblTikuTitle = New System.Windows.Forms.Label()
        Me.lblTitleLotNo = New System.Windows.Forms.Label()
        Me.ViewerControl1 = New AdvanceSoftware.VBReport.ViewerControl()
        Me.lblHinRmTo = New System.Windows.Forms.Label()
        Me.txtHinCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.chkPreview = New MiteRio.Ctl_ColorCheck()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtKeijouCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKeijouCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLotNo_Aimai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKijunYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTyohyo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblFrmTitle.Text = "商品在庫一覧表"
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
        Me.Panel1.Controls.Add(Me.lblLotFukumu)
        Me.Panel1.Controls.Add(Me.txtKeijouCdTo)
        Me.Panel1.Controls.Add(Me.lblKeijyouNmTo)
        Me.Panel1.Controls.Add(Me.txtKousyuCdTo)
        Me.Panel1.Controls.Add(Me.lblKousyuNmTo)
        Me.Panel1.Controls.Add(Me.txtKeijouCdFr)
        Me.Panel1.Controls.Add(Me.txtKousyuCdFr)
        Me.Panel1.Controls.Add(Me.txtSoukoCd)
        Me.Panel1.Controls.Add(Me.txtLotNo_Aimai)
        Me.Panel1.Controls.Add(Me.txtHinCdFr)
        Me.Panel1.Controls.Add(Me.txtKijunYmd)
        Me.Panel1.Controls.Add(Me.cboTyohyo)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.lblKeijyouNmFr)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lblKousyuNmFr)
        Me.Panel1.Controls.Add(Me.lblTitleLotFl)
        Me.Panel1.Controls.Add(Me.chkLotFl_Fukumu)
        Me.Panel1.Controls.Add(Me.lblTikuTitle)
        Me.Panel1.Controls.Add(Me.lblSoukoNm)
        Me.Panel1.Controls.Add(Me.lblTitleLotNo)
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
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 205)
        Me.Panel1.TabIndex = 0
        '
        'lblLotFukumu
        '
        Me.lblLotFukumu.AutoSize = True
        Me.lblLotFukumu.Location = New System.Drawing.Point(199, 156)
        Me.lblLotFukumu.Name = "lblLotFukumu"
        Me.lblLotFukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblLotFukumu.TabIndex = 60
        Me.lblLotFukumu.Text = "を含む"
        '
        'txtKeijouCdTo
        '
        Me.txtKeijouCdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKeijouCdTo.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKeijouCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeijouCdTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKeijouCdTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKeijouCdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKeijouCdTo.Format = "Aa9#"
        Me.txtKeijouCdTo.HighlightText = True
        Me.txtKeijouCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKeijouCdTo.Location = New System.Drawing.Point(338, 111)
        Me.txtKeijouCdTo.MaxLength = 4
        Me.txtKeijouCdTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtKeijouCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Keijou
        Me.txtKeijouCdTo.Size = New System.Drawing.Size(55, 19)
        Me.txtKeijouCdTo.TabIndex = 8
        Me.txtKeijouCdTo.Text = "1234"
        '
        'lblKeijyouNmTo
        '
        Me.lblKeijyouNmTo.AutoSize = True
        Me.lblKeijyouNmTo.Location = New System.Drawing.Point(399, 114)
        Me.lblKeijyouNmTo.Name = "lblKeijyouNmTo"
        Me.lblKeijyouNmTo.Size = New System.Drawing.Size(147, 13)
        Me.lblKeijyouNmTo.TabIndex = 57
        Me.lblKeijyouNmTo.Text = "形状名あああああああ"
        '
        'txtKousyuCdTo
        '
        Me.txtKousyuCdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKousyuCdTo.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKousyuCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousyuCdTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKousyuCdTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKousyuCdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKousyuCdTo.Format = "Aa9#"
        Me.txtKousyuCdTo.HighlightText = True
        Me.txtKousyuCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousyuCdTo.Location = New System.Drawing.Point(423, 90)
        Me.txtKousyuCdTo.MaxLength = 15
        Me.txtKousyuCdTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtKousyuCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousyuCdTo.Size = New System.Drawing.Size(134, 19)
        Me.txtKousyuCdTo.TabIndex = 6
        Me.txtKousyuCdTo.Text = "123456789012345"
        '
        'lblKousyuNmTo
        '
        Me.lblKousyuNmTo.AutoSize = True
        Me.lblKousyuNmTo.Location = New System.Drawing.Point(563, 93)
        Me.lblKousyuNmTo.Name = "lblKousyuNmTo"
        Me.lblKousyuNmTo.Size = New System.Drawing.Size(147, 13)
        Me.lblKousyuNmTo.TabIndex = 55
        Me.lblKousyuNmTo.Text = "鋼種名あああああああ"
        '
        'txtKeijouCdFr
        '
        Me.txtKeijouCdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKeijouCdFr.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKeijouCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeijouCdFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKeijouCdFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKeijouCdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKeijouCdFr.Format = "Aa9#"
        Me.txtKeijouCdFr.HighlightText = True
        Me.txtKeijouCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKeijouCdFr.Location = New System.Drawing.Point(96, 111)
        Me.txtKeijouCdFr.MaxLength = 4
        Me.txtKeijouCdFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtKeijouCdFr.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Keijou
        Me.txtKeijouCdFr.Size = New System.Drawing.Size(55, 19)
        Me.txtKeijouCdFr.TabIndex = 7
        Me.txtKeijouCdFr.Text = "1234"
        '
        'lblKeijyouNmFr
        '
        Me.lblKeijyouNmFr.AutoSize = True
        Me.lblKeijyouNmFr.Location = New System.Drawing.Point(157, 114)
        Me.lblKeijyouNmFr.Name = "lblKeijyouNmFr"
        Me.lblKeijyouNmFr.Size = New System.Drawing.Size(147, 13)
        Me.lblKeijyouNmFr.TabIndex = 50
        Me.lblKeijyouNmFr.Text = "形状名あああああああ"
        '
        'txtKousyuCdFr
        '
        Me.txtKousyuCdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKousyuCdFr.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKousyuCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousyuCdFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKousyuCdFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKousyuCdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKousyuCdFr.Format = "Aa9#"
        Me.txtKousyuCdFr.HighlightText = True
        Me.txtKousyuCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousyuCdFr.Location = New System.Drawing.Point(96, 90)
        Me.txtKousyuCdFr.MaxLength = 15
        Me.txtKousyuCdFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtKousyuCdFr.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousyuCdFr.Size = New System.Drawing.Size(134, 19)
        Me.txtKousyuCdFr.TabIndex = 5
        Me.txtKousyuCdFr.Text = "123456789012345"
        '
        'lblKousyuNmFr
        '
        Me.lblKousyuNmFr.AutoSize = True
        Me.lblKousyuNmFr.Location = New System.Drawing.Point(236, 93)
        Me.lblKousyuNmFr.Name = "lblKousyuNmFr"
        Me.lblKousyuNmFr.Size = New System.Drawing.Size(147, 13)
        Me.lblKousyuNmFr.TabIndex = C_DSN_PAGEROW
        Me.lblKousyuNmFr.Text = "鋼種名あああああああ"
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSoukoCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSoukoCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSoukoCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(96, 69)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgInvalidCdClear = True
        Me.txtSoukoCd.orgLabelNm1 = Nothing
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Me.lblSoukoNm
        Me.txtSoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSoukoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 4
        Me.txtSoukoCd.Text = "1234"
        '
        'lblSoukoNm
        '
        Me.lblSoukoNm.AutoSize = True
        Me.lblSoukoNm.Location = New System.Drawing.Point(153, 74)
        Me.lblSoukoNm.Name = "lblSoukoNm"
        Me.lblSoukoNm.Size = New System.Drawing.Size(63, 13)
        Me.lblSoukoNm.TabIndex = 39
        Me.lblSoukoNm.Text = "倉庫略名"
        '
        'txtLotNo_Aimai
        '
        Me.txtLotNo_Aimai.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtLotNo_Aimai.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtLotNo_Aimai.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtLotNo_Aimai.BackColor = System.Drawing.Color.White
        Me.txtLotNo_Aimai.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLotNo_Aimai.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLotNo_Aimai.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtLotNo_Aimai.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtLotNo_Aimai.ForeColor = System.Drawing.Color.Black
        Me.txtLotNo_Aimai.Format = "H"
        Me.txtLotNo_Aimai.HighlightText = True
        Me.txtLotNo_Aimai.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtLotNo_Aimai.Location = New System.Drawing.Point(96, 154)
        Me.txtLotNo_Aimai.MaxLength = 12
        Me.txtLotNo_Aimai.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtLotNo_Aimai.Name = "txtLotNo_Aimai"
        Me.txtLotNo_Aimai.Size = New System.Drawing.Size(99, 19)
        Me.txtLotNo_Aimai.TabIndex = 11
        Me.txtLotNo_Aimai.Text = "123456789012"
        '
        'txtHinCdFr
        '
        Me.txtHinCdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCdFr.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtHinCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCdFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCdFr.Format = "Aa9#"
        Me.txtHinCdFr.HighlightText = True
        Me.txtHinCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdFr.Location = New System.Drawing.Point(96, 132)
        Me.txtHinCdFr.MaxLength = 20
        Me.txtHinCdFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtHinCdFr.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdFr.Size = New System.Drawing.Size(168, 19)
        Me.txtHinCdFr.TabIndex = 9
        Me.txtHinCdFr.Text = "12345678901234567890"
        '
        'lblHinRmFr
        '
        Me.lblHinRmFr.AutoSize = True
        Me.lblHinRmFr.Location = New System.Drawing.Point(270, 135)
        Me.lblHinRmFr.Name = "lblHinRmFr"
        Me.lblHinRmFr.Size = New System.Drawing.Size(133, 13)
        Me.lblHinRmFr.TabIndex = 18
        Me.lblHinRmFr.Text = "商品略名ＫＫＫＫＱ"
        '
        'txtKijunYmd
        '
        Me.txtKijunYmd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKijunYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKijunYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKijunYmd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKijunYmd.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtKijunYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKijunYmd.Location = New System.Drawing.Point(96, 27)
        Me.txtKijunYmd.Name = "txtKijunYmd"
        Me.txtKijunYmd.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtKijunYmd.orgMaxValue = "9999/12/31"
        Me.txtKijunYmd.orgMinValue = "0001/01/01"
        Me.txtKijunYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKijunYmd.Size = New System.Drawing.Size(99, 19)
        Me.txtKijunYmd.TabIndex = 0
        Me.txtKijunYmd.Value = New Date(2010, 7, 5, 14, 3, 28, 0)
        '
        'cboTyohyo
        '
        Me.cboTyohyo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboTyohyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTyohyo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboTyohyo.DropDown.AllowResize = False
        Me.cboTyohyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTyohyo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboTyohyo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTyohyo.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboTyohyo.ListHeaderPane.Visible = False
        Me.cboTyohyo.Location = New System.Drawing.Point(96, 48)
        Me.cboTyohyo.Name = "cboTyohyo"
        Me.cboTyohyo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTyohyo.Size = New System.Drawing.Size(229, 19)
        Me.cboTyohyo.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(310, 114)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 51
        Me.Label12.Text = "～"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(19, 111)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 19)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "形状"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(389, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "～"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(19, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 19)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "鋼種"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitleLotFl
        '
        Me.lblTitleLotFl.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitleLotFl.Location = New System.Drawing.Point(353, 47)
        Me.lblTitleLotFl.Name = "lblTitleLotFl"
        Me.lblTitleLotFl.Size = New System.Drawing.Size(77, 19)
        Me.lblTitleLotFl.TabIndex = 41
        Me.lblTitleLotFl.Text = "LOT区分"
        Me.lblTitleLotFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkLotFl_Fukumu
        '
        Me.chkLotFl_Fukumu.AutoSize = True
        Me.chkLotFl_Fukumu.Location = New System.Drawing.Point(438, 49)
        Me.chkLotFl_Fukumu.Name = "chkLotFl_Fukumu"
        Me.chkLotFl_Fukumu.Size = New System.Drawing.Size(117, 17)
        Me.chkLotFl_Fukumu.TabIndex = 3
        Me.chkLotFl_Fukumu.Text = "LOT商品を含む"
        Me.chkLotFl_Fukumu.UseVisualStyleBackColor = True
        '
        'lblTikuTitle
        '
        Me.lblTikuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTikuTitle.Location = New System.Drawing.Point(19, 69)
        Me.lblTikuTitle.Name = "lblTikuTitle"
        Me.lblTikuTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblTikuTitle.TabIndex = 38
        Me.lblTikuTitle.Text = "倉庫"
        Me.lblTikuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitleLotNo
        '
        Me.lblTitleLotNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitleLotNo.Location = New System.Drawing.Point(19, 153)
        Me.lblTitleLotNo.Name = "lblTitleLotNo"
        Me.lblTitleLotNo.Size = New System.Drawing.Size(77, 19)
        Me.lblTitleLotNo.TabIndex = 33
        Me.lblTitleLotNo.Text = "LotNo"
        Me.lblTitleLotNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ViewerControl1
        '
        Me.ViewerControl1.Enabled = False
        Me.ViewerControl1.Location = New System.Drawing.Point(313, 173)
        Me.ViewerControl1.MinimumSize = New System.Drawing.Size(75, 69)
        Me.ViewerControl1.Name = "ViewerControl1"
        Me.ViewerControl1.ShowAllButton = False
        Me.ViewerControl1.ShowAsideButton = False
        Me.ViewerControl1.ShowLastButton = False
        Me.ViewerControl1.ShowLengthwiseButton = False
        Me.ViewerControl1.ShowNextButton = False
        Me.ViewerControl1.ShowPrevButton = False
        Me.ViewerControl1.ShowPrintButton = False
        Me.ViewerControl1.ShowReportFrame = CType(0, AdvanceSoftware.VBReport.ReportFrame)
        Me.ViewerControl1.ShowZoomButton = False
        Me.ViewerControl1.Size = New System.Drawing.Size(162, 478)
        Me.ViewerControl1.TabIndex = 20
        Me.ViewerControl1.Visible = False
        '
        'lblHinRmTo
        '
        Me.lblHinRmTo.AutoSize = True
        Me.lblHinRmTo.Location = New System.Drawing.Point(613, 135)
        Me.lblHinRmTo.Name = "lblHinRmTo"
        Me.lblHinRmTo.Size = New System.Drawing.Size(133, 13)
        Me.lblHinRmTo.TabIndex = 18
        Me.lblHinRmTo.Text = "商品略名ＫＫＫＫＱ"
        '
        'txtHinCdTo
        '
        Me.txtHinCdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCdTo.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtHinCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCdTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCdTo.Format = "Aa9#"
        Me.txtHinCdTo.HighlightText = True
        Me.txtHinCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdTo.Location = New System.Drawing.Point(436, 132)
        Me.txtHinCdTo.MaxLength = 20
        Me.txtHinCdTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtHinCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdTo.Size = New System.Drawing.Size(168, 19)
        Me.txtHinCdTo.TabIndex = C_DSN_COLS_SUNPOU
        Me.txtHinCdTo.Text = "12345678901234"
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(654, 168)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 14
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(548, 168)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 13
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(22, 179)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = C_DSN_COLS_LOT_SUNPOU_3
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(409, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "～"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(19, 132)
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
        Me.Label2.Text = "基準日"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(19, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "帳票種別"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(C_DSN_COLS_LOT_SUNPOU_3, C_DSN_COLS_SUNPOU)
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
        FlatScrollBarRenderer1.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer1.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer1.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spdMain.HorizontalScrollBar.Renderer = FlatScrollBarRenderer1
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 205)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain.Size = New System.Drawing.Size(788, 281)
        Me.spdMain.TabIndex = 0
        Me.spdMain.VerticalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spdMain.VerticalScrollBar.Name = ""
        FlatScrollBarRenderer2.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer2.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer2.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spdMain.VerticalScrollBar.Renderer = FlatScrollBarRenderer2
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        Me.spdMain_Sheet1.ReferenceStyle = CType(1, FarPoint.Win.Spread.Model.ReferenceStyle)
        Me.spdMain_Sheet1.ColumnCount = 0
        Me.spdMain_Sheet1.RowCount = 1
        Me.spdMain_Sheet1.ActiveColumnIndex = -1
        Me.spdMain_Sheet1.ActiveRowIndex = -1
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), CType(3, FarPoint.Win.Spread.GridLines), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMain_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(1, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMain_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VerticalAlignment = CType(2, FarPoint.Win.Spread.CellVerticalAlignment)
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(1, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ReferenceStyle = CType(0, FarPoint.Win.Spread.Model.ReferenceStyle)
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'FRM_LZ11_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_LZ11_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtKeijouCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKousyuCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKeijouCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKousyuCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLotNo_Aimai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKijunYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTyohyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
