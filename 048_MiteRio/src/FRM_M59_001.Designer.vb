<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_M59_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M59_001))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.txtTokskRankCd = New Ctl_GcCdBox(Me.components)
        Me.lblTokskRankNm = New System.Windows.Forms.Label()
        Me.txtKousyuCd = New Ctl_GcCdBox(Me.components)
        Me.lblKousyuNm = New System.Windows.Forms.Label()
        Me.cboJigyou = New Ctl_GcColorCombo(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblKeijouNm = New System.Windows.Forms.Label()
        Me.txtKeijouCd = New Ctl_GcCdBox(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboTnkKbn = New Ctl_GcColorCombo(Me.components)
        Me.btnKakutei = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grpMeisai = New System.Windows.Forms.GroupBox()
        Me.txtItiranSunpou = New Ctl_GcColorNum(Me.components)
        Me.txtDummy = New Ctl_GcColorText(Me.components)
        Me.txtItiranNum = New Ctl_GcColorNum(Me.components)
        Me.spdMeisai = New FarPoint.Win.Spread.FpSpread()
        Me.spdMeisai_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnAllAlive = New System.Windows.Forms.Button()
        Me.btnAllDelete = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        CType(Me.txtTokskRankCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTnkKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMeisai.SuspendLayout()
        CType(Me.txtItiranSunpou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(792, 42)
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
        Me.btnF11.Text = ""
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "出力"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "鋼種形状寸法別単価登録"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.grpMeisai)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(792, 490)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 19)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "得意先事業所"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(534, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'grpKey
        '
        Me.grpKey.Controls.Add(Me.txtTokskRankCd)
        Me.grpKey.Controls.Add(Me.txtKousyuCd)
        Me.grpKey.Controls.Add(Me.cboJigyou)
        Me.grpKey.Controls.Add(Me.lblTokskRankNm)
        Me.grpKey.Controls.Add(Me.Label5)
        Me.grpKey.Controls.Add(Me.lblKeijouNm)
        Me.grpKey.Controls.Add(Me.txtKeijouCd)
        Me.grpKey.Controls.Add(Me.Label4)
        Me.grpKey.Controls.Add(Me.lblKousyuNm)
        Me.grpKey.Controls.Add(Me.Label2)
        Me.grpKey.Controls.Add(Me.cboTnkKbn)
        Me.grpKey.Controls.Add(Me.btnKakutei)
        Me.grpKey.Controls.Add(Me.Label6)
        Me.grpKey.Controls.Add(Me.Label1)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(788, 85)
        Me.grpKey.TabIndex = 2
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "事業所・鋼種・形状指定"
        '
        'txtTokskRankCd
        '
        Me.txtTokskRankCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtTokskRankCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskRankCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskRankCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskRankCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskRankCd.Format = "Aa9#"
        Me.txtTokskRankCd.HighlightText = True
        Me.txtTokskRankCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskRankCd.Location = New System.Drawing.Point(116, 60)
        Me.txtTokskRankCd.MaxLength = 4
        Me.txtTokskRankCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskRankCd.Name = "txtTokskRankCd"
        Me.txtTokskRankCd.orgInvalidCdClear = True
        Me.txtTokskRankCd.orgLabelNm1 = Nothing
        Me.txtTokskRankCd.orgLabelNm2 = Nothing
        Me.txtTokskRankCd.orgLabelRm = Me.lblTokskRankNm
        Me.txtTokskRankCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokskRankCd.orgNeedKeyDownSansyo = True
        Me.txtTokskRankCd.orgNeedValidCheck = True
        Me.txtTokskRankCd.orgNeedZaikoYou = False
        Me.txtTokskRankCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskRankCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskRank
        Me.txtTokskRankCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTokskRankCd.TabIndex = 4
        Me.txtTokskRankCd.Text = "1234"
        '
        'lblTokskRankNm
        '
        Me.lblTokskRankNm.AutoSize = True
        Me.lblTokskRankNm.Location = New System.Drawing.Point(178, 63)
        Me.lblTokskRankNm.Name = "lblTokskRankNm"
        Me.lblTokskRankNm.Size = New System.Drawing.Size(91, 13)
        Me.lblTokskRankNm.TabIndex = 42
        Me.lblTokskRankNm.Text = "得意先ランク"
        '
        'txtKousyuCd
        '
        Me.txtKousyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtKousyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKousyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKousyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKousyuCd.Format = "Aa9#"
        Me.txtKousyuCd.HighlightText = True
        Me.txtKousyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousyuCd.Location = New System.Drawing.Point(116, 38)
        Me.txtKousyuCd.MaxLength = 15
        Me.txtKousyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKousyuCd.Name = "txtKousyuCd"
        Me.txtKousyuCd.orgInvalidCdClear = True
        Me.txtKousyuCd.orgLabelNm1 = Nothing
        Me.txtKousyuCd.orgLabelNm2 = Nothing
        Me.txtKousyuCd.orgLabelRm = Me.lblKousyuNm
        Me.txtKousyuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCd.orgNeedKeyDownSansyo = True
        Me.txtKousyuCd.orgNeedValidCheck = True
        Me.txtKousyuCd.orgNeedZaikoYou = False
        Me.txtKousyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKousyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousyuCd.Size = New System.Drawing.Size(130, 19)
        Me.txtKousyuCd.TabIndex = 2
        Me.txtKousyuCd.Text = "123456789012345"
        '
        'lblKousyuNm
        '
        Me.lblKousyuNm.AutoSize = True
        Me.lblKousyuNm.Location = New System.Drawing.Point(252, 41)
        Me.lblKousyuNm.Name = "lblKousyuNm"
        Me.lblKousyuNm.Size = New System.Drawing.Size(49, 13)
        Me.lblKousyuNm.TabIndex = 36
        Me.lblKousyuNm.Text = "鋼種名"
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(116, 16)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(130, 19)
        Me.cboJigyou.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(9, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 19)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "得意先ﾗﾝｸ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKeijouNm
        '
        Me.lblKeijouNm.AutoSize = True
        Me.lblKeijouNm.Location = New System.Drawing.Point(539, 41)
        Me.lblKeijouNm.Name = "lblKeijouNm"
        Me.lblKeijouNm.Size = New System.Drawing.Size(49, 13)
        Me.lblKeijouNm.TabIndex = 39
        Me.lblKeijouNm.Text = "形状名"
        '
        'txtKeijouCd
        '
        Me.txtKeijouCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtKeijouCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKeijouCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeijouCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKeijouCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKeijouCd.Format = "Aa9#"
        Me.txtKeijouCd.HighlightText = True
        Me.txtKeijouCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKeijouCd.Location = New System.Drawing.Point(477, 38)
        Me.txtKeijouCd.MaxLength = 4
        Me.txtKeijouCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKeijouCd.Name = "txtKeijouCd"
        Me.txtKeijouCd.orgInvalidCdClear = True
        Me.txtKeijouCd.orgLabelNm1 = Nothing
        Me.txtKeijouCd.orgLabelNm2 = Nothing
        Me.txtKeijouCd.orgLabelRm = Me.lblKeijouNm
        Me.txtKeijouCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCd.orgNeedKeyDownSansyo = True
        Me.txtKeijouCd.orgNeedValidCheck = True
        Me.txtKeijouCd.orgNeedZaikoYou = False
        Me.txtKeijouCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKeijouCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Keijou
        Me.txtKeijouCd.Size = New System.Drawing.Size(55, 19)
        Me.txtKeijouCd.TabIndex = 3
        Me.txtKeijouCd.Text = "1234"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(397, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 19)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "形状"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(9, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 19)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "鋼種"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboTnkKbn
        '
        Me.cboTnkKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.cboTnkKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTnkKbn.DropDown.AllowResize = False
        Me.cboTnkKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTnkKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboTnkKbn.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTnkKbn.ListHeaderPane.Visible = False
        Me.cboTnkKbn.Location = New System.Drawing.Point(477, 15)
        Me.cboTnkKbn.Name = "cboTnkKbn"
        Me.cboTnkKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTnkKbn.Size = New System.Drawing.Size(66, 19)
        Me.cboTnkKbn.TabIndex = 1
        '
        'btnKakutei
        '
        Me.btnKakutei.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKakutei.ForeColor = System.Drawing.Color.White
        Me.btnKakutei.Location = New System.Drawing.Point(606, 55)
        Me.btnKakutei.Name = "btnKakutei"
        Me.btnKakutei.Size = New System.Drawing.Size(139, 24)
        Me.btnKakutei.TabIndex = 5
        Me.btnKakutei.Text = "単価入力へ進む"
        Me.btnKakutei.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(397, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 19)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "単価区分"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpMeisai
        '
        Me.grpMeisai.Controls.Add(Me.txtItiranSunpou)
        Me.grpMeisai.Controls.Add(Me.txtDummy)
        Me.grpMeisai.Controls.Add(Me.txtItiranNum)
        Me.grpMeisai.Controls.Add(Me.spdMeisai)
        Me.grpMeisai.Controls.Add(Me.Panel2)
        Me.grpMeisai.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMeisai.Location = New System.Drawing.Point(0, 85)
        Me.grpMeisai.Name = "grpMeisai"
        Me.grpMeisai.Size = New System.Drawing.Size(788, 373)
        Me.grpMeisai.TabIndex = 3
        Me.grpMeisai.TabStop = False
        Me.grpMeisai.Text = "単価情報"
        '
        'txtItiranSunpou
        '
        Me.txtItiranSunpou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtItiranSunpou.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranSunpou.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranSunpou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranSunpou.HighlightText = True
        Me.txtItiranSunpou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranSunpou.Location = New System.Drawing.Point(413, 43)
        Me.txtItiranSunpou.Name = "txtItiranSunpou"
        Me.txtItiranSunpou.orgDisableArrowKeys = True
        Me.txtItiranSunpou.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.MinValue
        Me.txtItiranSunpou.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranSunpou.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranSunpou, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Delete, System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranSunpou, Me.txtItiranSunpou}, New String() {"SetZero", "SwitchDropDown"}))
        Me.txtItiranSunpou.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranSunpou.Spin.SpinOnKeys = False
        Me.txtItiranSunpou.TabIndex = 6
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Filter
        Me.txtDummy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(138, 29)
        Me.txtDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 3
        Me.txtDummy.Text = "ダミー"
        Me.txtDummy.Visible = False
        '
        'txtItiranNum
        '
        Me.txtItiranNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum.Location = New System.Drawing.Point(273, 29)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = True
        Me.txtItiranNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.MinValue
        Me.txtItiranNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranNum, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Delete, System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranNum, Me.txtItiranNum}, New String() {"SetZero", "SwitchDropDown"}))
        Me.txtItiranNum.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranNum.Spin.SpinOnKeys = False
        Me.txtItiranNum.TabIndex = 1
        '
        'spdMeisai
        '
        Me.spdMeisai.AccessibleDescription = "spdMeisai, Sheet1, Row 0, Column 0"
        Me.spdMeisai.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMeisai.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMeisai.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMeisai.Location = New System.Drawing.Point(138, 88)
        Me.spdMeisai.Name = "spdMeisai"
        Me.spdMeisai.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMeisai.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMeisai_Sheet1})
        Me.spdMeisai.Size = New System.Drawing.Size(516, 149)
        Me.spdMeisai.TabIndex = 4
        '
        'spdMeisai_Sheet1
        '
        Me.spdMeisai_Sheet1.Reset()
        Me.spdMeisai_Sheet1.SheetName = "Sheet1"
        '  データ モデルの設定
        Me.spdMeisai_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMeisai_Sheet1.ColumnCount = 487
        Me.spdMeisai_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMeisai_Sheet1.Cells.Get(0, 2).Value = 999999.99R
        Me.spdMeisai_Sheet1.Cells.Get(0, 3).Value = 999999.99R
        Me.spdMeisai_Sheet1.Cells.Get(0, 4).Value = 999999.99R
        Me.spdMeisai_Sheet1.Cells.Get(0, 5).Value = 9999999.9999R
        Me.spdMeisai_Sheet1.Cells.Get(0, 6).Value = 9999999.9999R
        Me.spdMeisai_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMeisai_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変更FL"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "To寸法１"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "To寸法２"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "To長さ"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "売上単価"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "切断単価"
        Me.spdMeisai_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ColumnHeader.Rows.Get(0).Height = 32.0!
        Me.spdMeisai_Sheet1.Columns.Get(0).Label = "変更FL"
        Me.spdMeisai_Sheet1.Columns.Get(0).Locked = False
        Me.spdMeisai_Sheet1.Columns.Get(0).Width = 36.0!
        Me.spdMeisai_Sheet1.Columns.Get(1).Label = "削除"
        Me.spdMeisai_Sheet1.Columns.Get(1).Width = 36.0!
        Me.spdMeisai_Sheet1.Columns.Get(2).Label = "To寸法１"
        Me.spdMeisai_Sheet1.Columns.Get(2).Width = 91.0!
        Me.spdMeisai_Sheet1.Columns.Get(3).Label = "To寸法２"
        Me.spdMeisai_Sheet1.Columns.Get(3).Width = 91.0!
        Me.spdMeisai_Sheet1.Columns.Get(4).Label = "To長さ"
        Me.spdMeisai_Sheet1.Columns.Get(4).Width = 91.0!
        Me.spdMeisai_Sheet1.Columns.Get(5).Label = "売上単価"
        Me.spdMeisai_Sheet1.Columns.Get(5).Width = 119.0!
        Me.spdMeisai_Sheet1.Columns.Get(6).Label = "切断単価"
        Me.spdMeisai_Sheet1.Columns.Get(6).Width = 119.0!
        Me.spdMeisai_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMeisai_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '  シートの設定
        Me.spdMeisai_Sheet1.Protect = True
        Me.spdMeisai_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMeisai_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMeisai_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '  データ モデル設定
        Me.spdMeisai_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnAllAlive)
        Me.Panel2.Controls.Add(Me.btnAllDelete)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(95, 354)
        Me.Panel2.TabIndex = 5
        '
        'btnAllAlive
        '
        Me.btnAllAlive.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllAlive.ForeColor = System.Drawing.Color.White
        Me.btnAllAlive.Location = New System.Drawing.Point(5, 92)
        Me.btnAllAlive.Name = "btnAllAlive"
        Me.btnAllAlive.Size = New System.Drawing.Size(82, 27)
        Me.btnAllAlive.TabIndex = 0
        Me.btnAllAlive.Text = "全行復活"
        Me.btnAllAlive.UseVisualStyleBackColor = False
        '
        'btnAllDelete
        '
        Me.btnAllDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllDelete.ForeColor = System.Drawing.Color.White
        Me.btnAllDelete.Location = New System.Drawing.Point(5, 59)
        Me.btnAllDelete.Name = "btnAllDelete"
        Me.btnAllDelete.Size = New System.Drawing.Size(82, 27)
        Me.btnAllDelete.TabIndex = 0
        Me.btnAllDelete.Text = "全行削除"
        Me.btnAllDelete.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblSetumei)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 458)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 28)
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
        'FRM_M59_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_M59_001"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.grpKey.PerformLayout()
        CType(Me.txtTokskRankCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTnkKbn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMeisai.ResumeLayout(False)
        CType(Me.txtItiranSunpou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents grpKey As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboTnkKbn As MiteRio.Ctl_GcColorCombo
    Friend WithEvents grpMeisai As System.Windows.Forms.GroupBox
    Friend WithEvents spdMeisai As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMeisai_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtItiranNum As MiteRio.Ctl_GcColorNum
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnKakutei As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnAllDelete As System.Windows.Forms.Button
    Friend WithEvents btnAllAlive As System.Windows.Forms.Button
    Friend WithEvents txtDummy As MiteRio.Ctl_GcColorText
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblKeijouNm As System.Windows.Forms.Label
    Friend WithEvents txtKeijouCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblKousyuNm As System.Windows.Forms.Label
    Friend WithEvents txtKousyuCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtItiranSunpou As Ctl_GcColorNum
    Friend WithEvents txtTokskRankCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTokskRankNm As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
