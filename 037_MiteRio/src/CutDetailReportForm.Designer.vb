Partial Class CutDetailReportForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CutDetailReportForm))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.cboJigyou = New Ctl_GcColorCombo(Me.components)
        Me.txtTanCd = New Ctl_GcCdBox(Me.components)
        Me.chkPreview = New Ctl_ColorCheck()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtChgYmdTo = New Ctl_GcColorDate(Me.components)
        Me.txtDenYmdTo = New Ctl_GcColorDate(Me.components)
        Me.txtChgYmdFr = New Ctl_GcColorDate(Me.components)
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
        Me.spdMain_Sheet3 = New FarPoint.Win.Spread.SheetView()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChgYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChgYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.btnF8.Text = ""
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
        Me.lblFrmTitle.Text = "切断明細表"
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
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.lblTanRm)
        Me.Panel1.Controls.Add(Me.cboJigyou)
        Me.Panel1.Controls.Add(Me.txtTanCd)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.txtChgYmdTo)
        Me.Panel1.Controls.Add(Me.txtDenYmdTo)
        Me.Panel1.Controls.Add(Me.txtChgYmdFr)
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
        Me.Panel1.Size = New System.Drawing.Size(788, 147)
        Me.Panel1.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(372, 73)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 19)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(42, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "事業所"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Location = New System.Drawing.Point(511, 76)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRm.TabIndex = 15
        Me.lblTanRm.Text = "担当略名"
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(119, 73)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(126, 19)
        Me.cboJigyou.TabIndex = 5
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(450, 73)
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
        Me.txtTanCd.TabIndex = 6
        Me.txtTanCd.Text = "1234"
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(45, 120)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 10
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(618, 107)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 12
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(512, 107)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 11
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'txtChgYmdTo
        '
        Me.txtChgYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.txtChgYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChgYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtChgYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtChgYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChgYmdTo.Location = New System.Drawing.Point(581, 51)
        Me.txtChgYmdTo.Name = "txtChgYmdTo"
        Me.txtChgYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Fix
        Me.txtChgYmdTo.orgMaxValue = "9999/12/31"
        Me.txtChgYmdTo.orgMinValue = "0001/01/01"
        Me.txtChgYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChgYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtChgYmdTo.TabIndex = 4
        Me.txtChgYmdTo.Value = New Date(2010, 7, 9, 10, C_SPD_COLHD_HEIGHT, 32, 0)
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdTo.Location = New System.Drawing.Point(251, 51)
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Fix
        Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
        Me.txtDenYmdTo.orgMinValue = "0001/01/01"
        Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtDenYmdTo.TabIndex = 2
        Me.txtDenYmdTo.Value = New Date(2010, 7, 9, 10, C_SPD_COLHD_HEIGHT, 32, 0)
        '
        'txtChgYmdFr
        '
        Me.txtChgYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.txtChgYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChgYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtChgYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtChgYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChgYmdFr.Location = New System.Drawing.Point(449, 51)
        Me.txtChgYmdFr.Name = "txtChgYmdFr"
        Me.txtChgYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Fix
        Me.txtChgYmdFr.orgMaxValue = "9999/12/31"
        Me.txtChgYmdFr.orgMinValue = "0001/01/01"
        Me.txtChgYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChgYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtChgYmdFr.TabIndex = 3
        Me.txtChgYmdFr.Value = New Date(2010, 7, 9, 10, C_SPD_COLHD_HEIGHT, 32, 0)
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdFr.Location = New System.Drawing.Point(119, 51)
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Fix
        Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
        Me.txtDenYmdFr.orgMinValue = "0001/01/01"
        Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenYmdFr.TabIndex = 1
        Me.txtDenYmdFr.Value = New Date(2010, 7, 9, 10, C_SPD_COLHD_HEIGHT, 32, 0)
        '
        'cboKey3
        '
        Me.cboKey3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.cboKey3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey3.DropDown.AllowResize = False
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey3.ListHeaderPane.Visible = False
        Me.cboKey3.Location = New System.Drawing.Point(375, 95)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey3.Size = New System.Drawing.Size(120, 19)
        Me.cboKey3.TabIndex = 9
        '
        'cboKey2
        '
        Me.cboKey2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.cboKey2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey2.DropDown.AllowResize = False
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey2.ListHeaderPane.Visible = False
        Me.cboKey2.Location = New System.Drawing.Point(248, 95)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey2.Size = New System.Drawing.Size(120, 19)
        Me.cboKey2.TabIndex = 8
        '
        'cboKey1
        '
        Me.cboKey1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.cboKey1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey1.DropDown.AllowResize = False
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey1.ListHeaderPane.Visible = False
        Me.cboKey1.Location = New System.Drawing.Point(119, 95)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey1.Size = New System.Drawing.Size(120, 19)
        Me.cboKey1.TabIndex = 7
        '
        'cboJoken
        '
        Me.cboJoken.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Compatible
        Me.cboJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJoken.DropDown.AllowResize = False
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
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
        Me.Label4.Location = New System.Drawing.Point(42, 95)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "並べ替え"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(372, 51)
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
        Me.Label3.Text = "伝票日付"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(554, 54)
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
        Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0"
        Me.spdMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 147)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet3})
        Me.spdMain.Size = New System.Drawing.Size(788, 339)
        Me.spdMain.TabIndex = 3
        '
        'spdMain_Sheet3
        '
        Me.spdMain_Sheet3.Reset()
        Me.spdMain_Sheet3.SheetName = "Sheet1"
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet3.ColumnCount = 10
        Me.spdMain_Sheet3.RowCount = 10
        Me.spdMain_Sheet3.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet3.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet3.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet3.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet3.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet3.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet3.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet3.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet3.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.White)
        Me.spdMain_Sheet3.Protect = True
        Me.spdMain_Sheet3.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet3.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet3.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdMain_Sheet3.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.White)
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'CutDetailReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_LZ63_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChgYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChgYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
