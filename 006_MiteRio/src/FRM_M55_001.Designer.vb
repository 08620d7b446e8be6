<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_M55_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim FlatScrollBarRenderer1 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim FlatScrollBarRenderer2 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M55_001))
        Me.txtSirskCd = New Ctl_GcCdBox(Me.components)
        Me.lblTokskNm1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.chkAllHin = New Ctl_ColorCheck()
        Me.cboTnkKbn = New Ctl_GcColorCombo(Me.components)
        Me.btnKakutei = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grpMeisai = New System.Windows.Forms.GroupBox()
        Me.txtItiranRate = New Ctl_GcColorNum(Me.components)
        Me.SpinButton1 = New GrapeCity.Win.Editors.SpinButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnSetAllRate = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtSirskRate = New Ctl_GcColorNum(Me.components)
        Me.txtDummy = New Ctl_GcColorText(Me.components)
        Me.txtItiranStr = New Ctl_GcColorText(Me.components)
        Me.txtItiranNum = New Ctl_GcColorNum(Me.components)
        Me.txtItiranMstCd = New Ctl_GcCdBox(Me.components)
        Me.spdMeisai = New FarPoint.Win.Spread.FpSpread()
        Me.spdMeisai_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpKey.SuspendLayout()
        CType(Me.cboTnkKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMeisai.SuspendLayout()
        CType(Me.txtItiranRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.txtSirskRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblFrmTitle.Text = "仕入先別商品単価登録"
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
        'txtSirskCd
        '
        Me.txtSirskCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSirskCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSirskCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirskCd.Format = "Aa9#"
        Me.txtSirskCd.HighlightText = True
        Me.txtSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskCd.Location = New System.Drawing.Point(93, 16)
        Me.txtSirskCd.MaxLength = 14
        Me.txtSirskCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSirskCd.Name = "txtSirskCd"
        Me.txtSirskCd.orgInvalidCdClear = True
        Me.txtSirskCd.orgLabelNm1 = Me.lblTokskNm1
        Me.txtSirskCd.orgLabelNm2 = Nothing
        Me.txtSirskCd.orgLabelRm = Nothing
        Me.txtSirskCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirskCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirskCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSirskCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSirskCd.orgNeedKeyDownSansyo = True
        Me.txtSirskCd.orgNeedValidCheck = True
        Me.txtSirskCd.orgNeedZaikoYou = False
        Me.txtSirskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtSirskCd.Size = New System.Drawing.Size(128, 19)
        Me.txtSirskCd.TabIndex = 3
        Me.txtSirskCd.Text = "12345678901234"
        '
        'lblTokskNm1
        '
        Me.lblTokskNm1.ForeColor = System.Drawing.Color.Black
        Me.lblTokskNm1.Location = New System.Drawing.Point(227, 16)
        Me.lblTokskNm1.Name = "lblTokskNm1"
        Me.lblTokskNm1.Size = New System.Drawing.Size(296, 19)
        Me.lblTokskNm1.TabIndex = 14
        Me.lblTokskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTokskNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(13, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 19)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "仕入先"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bgWorkerKousin
        '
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
        Me.grpKey.Controls.Add(Me.chkAllHin)
        Me.grpKey.Controls.Add(Me.cboTnkKbn)
        Me.grpKey.Controls.Add(Me.btnKakutei)
        Me.grpKey.Controls.Add(Me.Label6)
        Me.grpKey.Controls.Add(Me.Label1)
        Me.grpKey.Controls.Add(Me.lblTokskNm1)
        Me.grpKey.Controls.Add(Me.txtSirskCd)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(788, 71)
        Me.grpKey.TabIndex = 2
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "仕入先指定"
        '
        'chkAllHin
        '
        Me.chkAllHin.AutoSize = True
        Me.chkAllHin.Location = New System.Drawing.Point(165, 39)
        Me.chkAllHin.Name = "chkAllHin"
        Me.chkAllHin.Size = New System.Drawing.Size(124, 17)
        Me.chkAllHin.TabIndex = 1
        Me.chkAllHin.Text = "全商品表示する"
        Me.chkAllHin.UseVisualStyleBackColor = True
        '
        'cboTnkKbn
        '
        Me.cboTnkKbn.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboTnkKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTnkKbn.DropDown.AllowResize = False
        Me.cboTnkKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTnkKbn.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboTnkKbn.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTnkKbn.ListHeaderPane.Visible = False
        Me.cboTnkKbn.Location = New System.Drawing.Point(93, 38)
        Me.cboTnkKbn.Name = "cboTnkKbn"
        Me.cboTnkKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTnkKbn.Size = New System.Drawing.Size(66, 19)
        Me.cboTnkKbn.TabIndex = 4
        '
        'btnKakutei
        '
        Me.btnKakutei.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKakutei.ForeColor = System.Drawing.Color.White
        Me.btnKakutei.Location = New System.Drawing.Point(532, 39)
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
        Me.Label6.Location = New System.Drawing.Point(13, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 19)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "単価区分"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpMeisai
        '
        Me.grpMeisai.Controls.Add(Me.spdMeisai)
        Me.grpMeisai.Controls.Add(Me.txtItiranRate)
        Me.grpMeisai.Controls.Add(Me.Panel2)
        Me.grpMeisai.Controls.Add(Me.txtDummy)
        Me.grpMeisai.Controls.Add(Me.txtItiranStr)
        Me.grpMeisai.Controls.Add(Me.txtItiranNum)
        Me.grpMeisai.Controls.Add(Me.txtItiranMstCd)
        Me.grpMeisai.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMeisai.Location = New System.Drawing.Point(0, 71)
        Me.grpMeisai.Name = "grpMeisai"
        Me.grpMeisai.Size = New System.Drawing.Size(788, 387)
        Me.grpMeisai.TabIndex = 3
        Me.grpMeisai.TabStop = False
        Me.grpMeisai.Text = "商品単価情報"
        '
        'txtItiranRate
        '
        Me.txtItiranRate.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranRate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranRate.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {0}
        Me.txtItiranRate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.txtItiranRate.Fields.DecimalPart.MaxDigits = 0
        Me.txtItiranRate.Fields.IntegerPart.GroupSizes = New Integer() {0}
        Me.txtItiranRate.Fields.IntegerPart.MaxDigits = 9
        Me.txtItiranRate.Fields.IntegerPart.MinDigits = 1
        Me.txtItiranRate.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranRate.HighlightText = True
        Me.txtItiranRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranRate.Location = New System.Drawing.Point(548, 50)
        Me.txtItiranRate.Name = "txtItiranRate"
        Me.txtItiranRate.orgDisableArrowKeys = False
        Me.txtItiranRate.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranRate.orgMaxValue = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtItiranRate.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtItiranRate.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.SpinButton1})
        Me.txtItiranRate.Size = New System.Drawing.Size(48, 19)
        Me.txtItiranRate.Spin.AllowSpin = False
        Me.txtItiranRate.TabIndex = 176
        Me.txtItiranRate.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txtItiranRate.Visible = False
        '
        'SpinButton1
        '
        Me.SpinButton1.Name = "SpinButton1"
        Me.SpinButton1.Visible = CType(0, GrapeCity.Win.Editors.ButtonVisibility)
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnSetAllRate)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.Label44)
        Me.Panel2.Controls.Add(Me.txtSirskRate)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(782, 29)
        Me.Panel2.TabIndex = 175
        '
        'btnSetAllRate
        '
        Me.btnSetAllRate.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSetAllRate.ForeColor = System.Drawing.Color.White
        Me.btnSetAllRate.Location = New System.Drawing.Point(182, 4)
        Me.btnSetAllRate.Name = "btnSetAllRate"
        Me.btnSetAllRate.Size = New System.Drawing.Size(92, 24)
        Me.btnSetAllRate.TabIndex = 22
        Me.btnSetAllRate.Text = "一括設定"
        Me.btnSetAllRate.UseVisualStyleBackColor = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(13, 7)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 19)
        Me.Label20.TabIndex = 172
        Me.Label20.Text = "掛率"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label44.Location = New System.Drawing.Point(136, 10)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(21, 13)
        Me.Label44.TabIndex = 173
        Me.Label44.Text = "％"
        '
        'txtSirskRate
        '
        Me.txtSirskRate.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSirskRate.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer() {0}
        Me.txtSirskRate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2})
        Me.txtSirskRate.Fields.DecimalPart.MaxDigits = 0
        Me.txtSirskRate.Fields.IntegerPart.GroupSizes = New Integer() {0}
        Me.txtSirskRate.Fields.IntegerPart.MaxDigits = 9
        Me.txtSirskRate.Fields.IntegerPart.MinDigits = 1
        Me.txtSirskRate.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirskRate.HighlightText = True
        Me.txtSirskRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskRate.Location = New System.Drawing.Point(89, 7)
        Me.txtSirskRate.Name = "txtSirskRate"
        Me.txtSirskRate.orgDisableArrowKeys = False
        Me.txtSirskRate.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSirskRate.orgMaxValue = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtSirskRate.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSirskRate.Size = New System.Drawing.Size(48, 19)
        Me.txtSirskRate.Spin.AllowSpin = False
        Me.txtSirskRate.TabIndex = 171
        Me.txtSirskRate.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDummy.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtDummy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtDummy.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(422, 50)
        Me.txtDummy.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 3
        Me.txtDummy.Text = "ダミー"
        Me.txtDummy.Visible = False
        '
        'txtItiranStr
        '
        Me.txtItiranStr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranStr.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranStr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranStr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranStr.DropDown.AllowDrop = False
        Me.txtItiranStr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranStr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranStr.HighlightText = True
        Me.txtItiranStr.Location = New System.Drawing.Point(287, 50)
        Me.txtItiranStr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtItiranStr.Name = "txtItiranStr"
        Me.txtItiranStr.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranStr.TabIndex = 2
        '
        'txtItiranNum
        '
        Me.txtItiranNum.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum.Location = New System.Drawing.Point(153, 50)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = True
        Me.txtItiranNum.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranNum, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Delete}, New Object() {Me.txtItiranNum}, New String() {"SetZero"}))
        Me.txtItiranNum.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranNum.Spin.SpinOnKeys = False
        Me.txtItiranNum.TabIndex = 1
        '
        'txtItiranMstCd
        '
        Me.txtItiranMstCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranMstCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtItiranMstCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranMstCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranMstCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranMstCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranMstCd.Format = "Aa9#"
        Me.txtItiranMstCd.HighlightText = True
        Me.txtItiranMstCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranMstCd.Location = New System.Drawing.Point(12, 50)
        Me.txtItiranMstCd.MaxLength = 20
        Me.txtItiranMstCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtItiranMstCd.Name = "txtItiranMstCd"
        Me.txtItiranMstCd.orgInvalidCdClear = True
        Me.txtItiranMstCd.orgLabelNm1 = Nothing
        Me.txtItiranMstCd.orgLabelNm2 = Nothing
        Me.txtItiranMstCd.orgLabelRm = Nothing
        Me.txtItiranMstCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranMstCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranMstCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtItiranMstCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtItiranMstCd.orgNeedKeyDownSansyo = True
        Me.txtItiranMstCd.orgNeedValidCheck = True
        Me.txtItiranMstCd.orgNeedZaikoYou = False
        Me.txtItiranMstCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtItiranMstCd.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranMstCd.TabIndex = 0
        '
        'spdMeisai
        '
        Me.spdMeisai.AccessibleDescription = "spdMeisai, Sheet1, Row 0, Column 0"
        Me.spdMeisai.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMeisai.HorizontalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spdMeisai.HorizontalScrollBar.Name = ""
        FlatScrollBarRenderer1.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer1.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer1.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spdMeisai.HorizontalScrollBar.Renderer = FlatScrollBarRenderer1
        Me.spdMeisai.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMeisai.Location = New System.Drawing.Point(12, 108)
        Me.spdMeisai.Name = "spdMeisai"
        Me.spdMeisai.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMeisai.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMeisai_Sheet1})
        Me.spdMeisai.Size = New System.Drawing.Size(427, 128)
        Me.spdMeisai.TabIndex = 4
        Me.spdMeisai.VerticalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spdMeisai.VerticalScrollBar.Name = ""
        FlatScrollBarRenderer2.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer2.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer2.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spdMeisai.VerticalScrollBar.Renderer = FlatScrollBarRenderer2
        Me.spdMeisai.SetViewportLeftColumn(0, 0, 4)
        Me.spdMeisai.SetActiveViewport(0, 0, -1)
        '
        'spdMeisai_Sheet1
        '
        Me.spdMeisai_Sheet1.Reset()
        Me.spdMeisai_Sheet1.SheetName = "Sheet1"
        Me.spdMeisai_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMeisai_Sheet1.ColumnCount = 7
        Me.spdMeisai_Sheet1.ColumnHeader.RowCount = 2
        Me.spdMeisai_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMeisai_Sheet1.Cells.Get(0, 2).Value = "123456789a123456789a"
        Me.spdMeisai_Sheet1.Cells.Get(0, 3).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMeisai_Sheet1.Cells.Get(0, 4).Locked = False
        Me.spdMeisai_Sheet1.Cells.Get(0, 4).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMeisai_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 2).RowSpan = 2
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "商品コード"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 3).RowSpan = 2
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "品名１"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 4).Locked = False
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 4).RowSpan = 2
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "規格・型番"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 5).Locked = False
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 5).RowSpan = 2
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "掛率（％）"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 6).Locked = False
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 6).RowSpan = 2
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "単価"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "変更フラグ"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(1, 6).Locked = False
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(1, 6).Value = "単価"
        Me.spdMeisai_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ColumnHeader.Rows.Get(0).Height = 17.0!
        Me.spdMeisai_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.Columns.Get(0).Label = "変更フラグ"
        Me.spdMeisai_Sheet1.Columns.Get(0).Locked = False
        Me.spdMeisai_Sheet1.Columns.Get(0).Width = 27.0!
        Me.spdMeisai_Sheet1.Columns.Get(1).Width = 29.0!
        Me.spdMeisai_Sheet1.Columns.Get(2).Width = 170.0!
        Me.spdMeisai_Sheet1.Columns.Get(3).Width = 155.0!
        Me.spdMeisai_Sheet1.Columns.Get(4).Width = 155.0!
        Me.spdMeisai_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdMeisai_Sheet1.Columns.Get(5).Locked = False
        Me.spdMeisai_Sheet1.Columns.Get(5).Width = 50.0!
        Me.spdMeisai_Sheet1.Columns.Get(6).Label = "単価"
        Me.spdMeisai_Sheet1.Columns.Get(6).Width = 100.0!
        Me.spdMeisai_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMeisai_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.FrozenColumnCount = 4
        Me.spdMeisai_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMeisai_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(1, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.Protect = True
        Me.spdMeisai_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMeisai_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMeisai_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMeisai_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMeisai_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMeisai_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(1, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMeisai_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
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
        'bgWorkerHyoji
        '
        '
        'FRM_M55_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_M55_001"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKey.ResumeLayout(False)
        Me.grpKey.PerformLayout()
        CType(Me.cboTnkKbn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMeisai.ResumeLayout(False)
        CType(Me.txtItiranRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtSirskRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSirskCd As Ctl_GcCdBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTokskNm1 As System.Windows.Forms.Label
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents grpKey As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboTnkKbn As Ctl_GcColorCombo
    Friend WithEvents grpMeisai As System.Windows.Forms.GroupBox
    Friend WithEvents txtItiranMstCd As Ctl_GcCdBox
    Friend WithEvents spdMeisai As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMeisai_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtItiranNum As Ctl_GcColorNum
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents txtItiranStr As Ctl_GcColorText
    Friend WithEvents txtDummy As Ctl_GcColorText
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnKakutei As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents chkAllHin As Ctl_ColorCheck
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnSetAllRate As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtSirskRate As Ctl_GcColorNum
    Friend WithEvents txtItiranRate As Ctl_GcColorNum
    Friend WithEvents SpinButton1 As GrapeCity.Win.Editors.SpinButton
End Class
