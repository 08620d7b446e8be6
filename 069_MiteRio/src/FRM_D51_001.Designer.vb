Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Class FRM_D51_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ScrollBarTrackRenderer1 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer
        Dim ScrollBarTrackRenderer4 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType14 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType15 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType16 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType17 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType18 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType19 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_D51_001))
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev
        Me.grpKey = New System.Windows.Forms.GroupBox
        Me.pnlKey = New System.Windows.Forms.Panel
        Me.pnlHazai = New System.Windows.Forms.Panel
        Me.radLotFl_Lot = New MiteRio.Ctl_ColorRadio
        Me.radLotFl_Normal = New MiteRio.Ctl_ColorRadio
        Me.btnHyoji = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtSunpou4_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSunpou3_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSunpou2_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSunpou1_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton10 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtSunpou4_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton34 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSunpou3_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton33 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSunpou2_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton32 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.txtSunpou1_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtHinCd_To = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRm_To = New System.Windows.Forms.Label
        Me.txtHinCd_Fr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRm_Fr = New System.Windows.Forms.Label
        Me.lblZenTanaYmd = New System.Windows.Forms.Label
        Me.lblZenTanaYmd_Title = New System.Windows.Forms.Label
        Me.lblHinCd_Between = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDenYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblDenYmd_Title = New System.Windows.Forms.Label
        Me.txtSoukoCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblSoukoRm = New System.Windows.Forms.Label
        Me.lblSouko_Title = New System.Windows.Forms.Label
        Me.grpHd = New System.Windows.Forms.GroupBox
        Me.pnlHd = New System.Windows.Forms.Panel
        Me.lblDummy = New System.Windows.Forms.Label
        Me.pnlHdLine_2 = New System.Windows.Forms.Panel
        Me.txtTekiNm2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtTekiNm1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtTekiCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblTekiyou_Title = New System.Windows.Forms.Label
        Me.pnlHdLine_1 = New System.Windows.Forms.Panel
        Me.txtDenNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblDenNo_Title = New System.Windows.Forms.Label
        Me.lblJigyouRm = New System.Windows.Forms.Label
        Me.lblJigyou_Title = New System.Windows.Forms.Label
        Me.txtTanCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblTanRm = New System.Windows.Forms.Label
        Me.lblTanto_Title = New System.Windows.Forms.Label
        Me.pnlSetumei = New System.Windows.Forms.Panel
        Me.lblSetumei = New System.Windows.Forms.Label
        Me.grpBd = New System.Windows.Forms.GroupBox
        Me.pnlBd_Spd = New System.Windows.Forms.Panel
        Me.txtEditorStr_Cd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton
        Me.cboEditor_Tani = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboEditor_Hinsyu = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboEditor_Denku = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtEditorYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtEditorNum = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtEditorStr_Nm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton
        Me.spd1 = New FarPoint.Win.Spread.FpSpread
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView
        Me.bgwKousin = New System.ComponentModel.BackgroundWorker
        Me.mnuSpd = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuHint = New System.Windows.Forms.ToolStripMenuItem
        Me.bgwKick = New System.ComponentModel.BackgroundWorker
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.pnlKey.SuspendLayout()
        Me.pnlHazai.SuspendLayout()
        CType(Me.txtSunpou4_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou2_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou4_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou2_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHd.SuspendLayout()
        Me.pnlHd.SuspendLayout()
        Me.pnlHdLine_2.SuspendLayout()
        CType(Me.txtTekiNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_1.SuspendLayout()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.grpBd.SuspendLayout()
        Me.pnlBd_Spd.SuspendLayout()
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Tani, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Hinsyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Denku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuSpd.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(1326, 42)
        Me.pnlFoot.TabIndex = 3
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
        Me.btnF11.Text = "ｲﾝﾎﾟｰﾄ"
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "エクセル"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1326, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = C_GAMEN_NAME
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.grpBd)
        Me.pnl1.Controls.Add(Me.grpHd)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1326, 463)
        Me.pnl1.TabIndex = 1
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(1214, 12)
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
        Me.grpKey.Size = New System.Drawing.Size(1324, 112)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "倉庫･商品指定"
        '
        'pnlKey
        '
        Me.pnlKey.Controls.Add(Me.pnlHazai)
        Me.pnlKey.Controls.Add(Me.btnHyoji)
        Me.pnlKey.Controls.Add(Me.Label13)
        Me.pnlKey.Controls.Add(Me.txtSunpou4_To)
        Me.pnlKey.Controls.Add(Me.txtSunpou3_To)
        Me.pnlKey.Controls.Add(Me.txtSunpou2_To)
        Me.pnlKey.Controls.Add(Me.Label9)
        Me.pnlKey.Controls.Add(Me.Label10)
        Me.pnlKey.Controls.Add(Me.Label1)
        Me.pnlKey.Controls.Add(Me.txtSunpou1_To)
        Me.pnlKey.Controls.Add(Me.Label12)
        Me.pnlKey.Controls.Add(Me.txtSunpou4_Fr)
        Me.pnlKey.Controls.Add(Me.txtSunpou3_Fr)
        Me.pnlKey.Controls.Add(Me.txtSunpou2_Fr)
        Me.pnlKey.Controls.Add(Me.Label58)
        Me.pnlKey.Controls.Add(Me.Label57)
        Me.pnlKey.Controls.Add(Me.Label56)
        Me.pnlKey.Controls.Add(Me.txtSunpou1_Fr)
        Me.pnlKey.Controls.Add(Me.Label6)
        Me.pnlKey.Controls.Add(Me.Label11)
        Me.pnlKey.Controls.Add(Me.txtHinCd_To)
        Me.pnlKey.Controls.Add(Me.txtHinCd_Fr)
        Me.pnlKey.Controls.Add(Me.lblZenTanaYmd)
        Me.pnlKey.Controls.Add(Me.lblZenTanaYmd_Title)
        Me.pnlKey.Controls.Add(Me.lblHinCd_Between)
        Me.pnlKey.Controls.Add(Me.lblHinRm_To)
        Me.pnlKey.Controls.Add(Me.lblHinRm_Fr)
        Me.pnlKey.Controls.Add(Me.Label2)
        Me.pnlKey.Controls.Add(Me.txtDenYmd)
        Me.pnlKey.Controls.Add(Me.lblDenYmd_Title)
        Me.pnlKey.Controls.Add(Me.txtSoukoCd)
        Me.pnlKey.Controls.Add(Me.lblSoukoRm)
        Me.pnlKey.Controls.Add(Me.lblSouko_Title)
        Me.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKey.Location = New System.Drawing.Point(3, 16)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1318, 93)
        Me.pnlKey.TabIndex = 0
        '
        'pnlHazai
        '
        Me.pnlHazai.Controls.Add(Me.radLotFl_Lot)
        Me.pnlHazai.Controls.Add(Me.radLotFl_Normal)
        Me.pnlHazai.Location = New System.Drawing.Point(357, 1)
        Me.pnlHazai.Name = "pnlHazai"
        Me.pnlHazai.Size = New System.Drawing.Size(171, 21)
        Me.pnlHazai.TabIndex = 2
        '
        'radLotFl_Lot
        '
        Me.radLotFl_Lot.AutoSize = True
        Me.radLotFl_Lot.Location = New System.Drawing.Point(93, 1)
        Me.radLotFl_Lot.Name = "radLotFl_Lot"
        Me.radLotFl_Lot.Size = New System.Drawing.Size(74, 17)
        Me.radLotFl_Lot.TabIndex = 2
        Me.radLotFl_Lot.Text = "LOT商品"
        Me.radLotFl_Lot.UseVisualStyleBackColor = True
        '
        'radLotFl_Normal
        '
        Me.radLotFl_Normal.AutoSize = True
        Me.radLotFl_Normal.Checked = True
        Me.radLotFl_Normal.Location = New System.Drawing.Point(9, 1)
        Me.radLotFl_Normal.Name = "radLotFl_Normal"
        Me.radLotFl_Normal.Size = New System.Drawing.Size(81, 17)
        Me.radLotFl_Normal.TabIndex = 2
        Me.radLotFl_Normal.TabStop = True
        Me.radLotFl_Normal.Text = "通常商品"
        Me.radLotFl_Normal.UseVisualStyleBackColor = True
        '
        'btnHyoji
        '
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(926, 60)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(100, 27)
        Me.btnHyoji.TabIndex = 43
        Me.btnHyoji.Text = "表示(F1)"
        Me.btnHyoji.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(720, 46)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 224
        Me.Label13.Text = "～"
        '
        'txtSunpou4_To
        '
        Me.txtSunpou4_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou4_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou4_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou4_To.HighlightText = True
        Me.txtSunpou4_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4_To.Location = New System.Drawing.Point(628, 64)
        Me.txtSunpou4_To.Name = "txtSunpou4_To"
        Me.txtSunpou4_To.orgDisableArrowKeys = False
        Me.txtSunpou4_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtSunpou4_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou4_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtSunpou4_To.Size = New System.Drawing.Size(86, 19)
        Me.txtSunpou4_To.Spin.AllowSpin = False
        Me.txtSunpou4_To.TabIndex = 34
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'txtSunpou3_To
        '
        Me.txtSunpou3_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou3_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou3_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou3_To.HighlightText = True
        Me.txtSunpou3_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3_To.Location = New System.Drawing.Point(448, 64)
        Me.txtSunpou3_To.Name = "txtSunpou3_To"
        Me.txtSunpou3_To.orgDisableArrowKeys = False
        Me.txtSunpou3_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtSunpou3_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou3_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtSunpou3_To.Size = New System.Drawing.Size(86, 19)
        Me.txtSunpou3_To.Spin.AllowSpin = False
        Me.txtSunpou3_To.TabIndex = 33
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'txtSunpou2_To
        '
        Me.txtSunpou2_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou2_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou2_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou2_To.HighlightText = True
        Me.txtSunpou2_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2_To.Location = New System.Drawing.Point(269, 64)
        Me.txtSunpou2_To.Name = "txtSunpou2_To"
        Me.txtSunpou2_To.orgDisableArrowKeys = False
        Me.txtSunpou2_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtSunpou2_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou2_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtSunpou2_To.Size = New System.Drawing.Size(85, 19)
        Me.txtSunpou2_To.Spin.AllowSpin = False
        Me.txtSunpou2_To.TabIndex = 32
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(537, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 19)
        Me.Label9.TabIndex = 223
        Me.Label9.Text = "長さ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(357, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 19)
        Me.Label10.TabIndex = 222
        Me.Label10.Text = "寸法３"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(179, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 19)
        Me.Label1.TabIndex = 221
        Me.Label1.Text = "寸法２"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1_To
        '
        Me.txtSunpou1_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou1_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou1_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou1_To.HighlightText = True
        Me.txtSunpou1_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1_To.Location = New System.Drawing.Point(91, 64)
        Me.txtSunpou1_To.Name = "txtSunpou1_To"
        Me.txtSunpou1_To.orgDisableArrowKeys = False
        Me.txtSunpou1_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtSunpou1_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou1_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtSunpou1_To.Size = New System.Drawing.Size(85, 19)
        Me.txtSunpou1_To.Spin.AllowSpin = False
        Me.txtSunpou1_To.TabIndex = 31
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(0, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(90, 19)
        Me.Label12.TabIndex = 220
        Me.Label12.Text = "寸法１"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou4_Fr
        '
        Me.txtSunpou4_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou4_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou4_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou4_Fr.HighlightText = True
        Me.txtSunpou4_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4_Fr.Location = New System.Drawing.Point(628, 43)
        Me.txtSunpou4_Fr.Name = "txtSunpou4_Fr"
        Me.txtSunpou4_Fr.orgDisableArrowKeys = False
        Me.txtSunpou4_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtSunpou4_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou4_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton34})
        Me.txtSunpou4_Fr.Size = New System.Drawing.Size(86, 19)
        Me.txtSunpou4_Fr.Spin.AllowSpin = False
        Me.txtSunpou4_Fr.TabIndex = 24
        '
        'DropDownButton34
        '
        Me.DropDownButton34.Name = "DropDownButton34"
        '
        'txtSunpou3_Fr
        '
        Me.txtSunpou3_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou3_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou3_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou3_Fr.HighlightText = True
        Me.txtSunpou3_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3_Fr.Location = New System.Drawing.Point(448, 43)
        Me.txtSunpou3_Fr.Name = "txtSunpou3_Fr"
        Me.txtSunpou3_Fr.orgDisableArrowKeys = False
        Me.txtSunpou3_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtSunpou3_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou3_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton33})
        Me.txtSunpou3_Fr.Size = New System.Drawing.Size(86, 19)
        Me.txtSunpou3_Fr.Spin.AllowSpin = False
        Me.txtSunpou3_Fr.TabIndex = 23
        '
        'DropDownButton33
        '
        Me.DropDownButton33.Name = "DropDownButton33"
        '
        'txtSunpou2_Fr
        '
        Me.txtSunpou2_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou2_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou2_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou2_Fr.HighlightText = True
        Me.txtSunpou2_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2_Fr.Location = New System.Drawing.Point(269, 43)
        Me.txtSunpou2_Fr.Name = "txtSunpou2_Fr"
        Me.txtSunpou2_Fr.orgDisableArrowKeys = False
        Me.txtSunpou2_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtSunpou2_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou2_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton32})
        Me.txtSunpou2_Fr.Size = New System.Drawing.Size(85, 19)
        Me.txtSunpou2_Fr.Spin.AllowSpin = False
        Me.txtSunpou2_Fr.TabIndex = 22
        '
        'DropDownButton32
        '
        Me.DropDownButton32.Name = "DropDownButton32"
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label58.ForeColor = System.Drawing.Color.Black
        Me.Label58.Location = New System.Drawing.Point(537, 43)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(90, 19)
        Me.Label58.TabIndex = 219
        Me.Label58.Text = "長さ"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label57
        '
        Me.Label57.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label57.ForeColor = System.Drawing.Color.Black
        Me.Label57.Location = New System.Drawing.Point(357, 43)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(90, 19)
        Me.Label57.TabIndex = 218
        Me.Label57.Text = "寸法３"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label56.ForeColor = System.Drawing.Color.Black
        Me.Label56.Location = New System.Drawing.Point(179, 43)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(90, 19)
        Me.Label56.TabIndex = 217
        Me.Label56.Text = "寸法２"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1_Fr
        '
        Me.txtSunpou1_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou1_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou1_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou1_Fr.HighlightText = True
        Me.txtSunpou1_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1_Fr.Location = New System.Drawing.Point(91, 43)
        Me.txtSunpou1_Fr.Name = "txtSunpou1_Fr"
        Me.txtSunpou1_Fr.orgDisableArrowKeys = False
        Me.txtSunpou1_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtSunpou1_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou1_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton31})
        Me.txtSunpou1_Fr.Size = New System.Drawing.Size(85, 19)
        Me.txtSunpou1_Fr.Spin.AllowSpin = False
        Me.txtSunpou1_Fr.TabIndex = 21
        '
        'DropDownButton31
        '
        Me.DropDownButton31.Name = "DropDownButton31"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(0, 43)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 19)
        Me.Label6.TabIndex = 216
        Me.Label6.Text = "寸法１"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(267, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 19)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "LOT区分"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinCd_To
        '
        Me.txtHinCd_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCd_To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd_To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCd_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinCd_To.Format = "Aa9#"
        Me.txtHinCd_To.HighlightText = True
        Me.txtHinCd_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd_To.Location = New System.Drawing.Point(422, 22)
        Me.txtHinCd_To.MaxLength = 20
        Me.txtHinCd_To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd_To.Name = "txtHinCd_To"
        Me.txtHinCd_To.orgInvalidCdClear = True
        Me.txtHinCd_To.orgLabelNm1 = Nothing
        Me.txtHinCd_To.orgLabelNm2 = Nothing
        Me.txtHinCd_To.orgLabelRm = Me.lblHinRm_To
        Me.txtHinCd_To.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd_To.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd_To.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd_To.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd_To.orgNeedKeyDownSansyo = True
        Me.txtHinCd_To.orgNeedValidCheck = True
        Me.txtHinCd_To.orgNeedZaikoYou = False
        Me.txtHinCd_To.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd_To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd_To.Size = New System.Drawing.Size(160, 19)
        Me.txtHinCd_To.TabIndex = 12
        Me.txtHinCd_To.Text = "XXXXQXXXXQXXXXQXXXXQ"
        '
        'lblHinRm_To
        '
        Me.lblHinRm_To.BackColor = System.Drawing.Color.Transparent
        Me.lblHinRm_To.ForeColor = System.Drawing.Color.Black
        Me.lblHinRm_To.Location = New System.Drawing.Point(582, 22)
        Me.lblHinRm_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinRm_To.Name = "lblHinRm_To"
        Me.lblHinRm_To.Size = New System.Drawing.Size(150, 19)
        Me.lblHinRm_To.TabIndex = 0
        Me.lblHinRm_To.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinRm_To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinCd_Fr
        '
        Me.txtHinCd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCd_Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd_Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinCd_Fr.Format = "Aa9#"
        Me.txtHinCd_Fr.HighlightText = True
        Me.txtHinCd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd_Fr.Location = New System.Drawing.Point(91, 22)
        Me.txtHinCd_Fr.MaxLength = 20
        Me.txtHinCd_Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd_Fr.Name = "txtHinCd_Fr"
        Me.txtHinCd_Fr.orgInvalidCdClear = True
        Me.txtHinCd_Fr.orgLabelNm1 = Nothing
        Me.txtHinCd_Fr.orgLabelNm2 = Nothing
        Me.txtHinCd_Fr.orgLabelRm = Me.lblHinRm_Fr
        Me.txtHinCd_Fr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd_Fr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd_Fr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd_Fr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd_Fr.orgNeedKeyDownSansyo = True
        Me.txtHinCd_Fr.orgNeedValidCheck = True
        Me.txtHinCd_Fr.orgNeedZaikoYou = False
        Me.txtHinCd_Fr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd_Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd_Fr.Size = New System.Drawing.Size(160, 19)
        Me.txtHinCd_Fr.TabIndex = 11
        Me.txtHinCd_Fr.Text = "XXXXQXXXXQXXXXQXXXXQ"
        '
        'lblHinRm_Fr
        '
        Me.lblHinRm_Fr.BackColor = System.Drawing.Color.Transparent
        Me.lblHinRm_Fr.ForeColor = System.Drawing.Color.Black
        Me.lblHinRm_Fr.Location = New System.Drawing.Point(252, 22)
        Me.lblHinRm_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinRm_Fr.Name = "lblHinRm_Fr"
        Me.lblHinRm_Fr.Size = New System.Drawing.Size(150, 19)
        Me.lblHinRm_Fr.TabIndex = 0
        Me.lblHinRm_Fr.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinRm_Fr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblZenTanaYmd
        '
        Me.lblZenTanaYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblZenTanaYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblZenTanaYmd.ForeColor = System.Drawing.Color.Black
        Me.lblZenTanaYmd.Location = New System.Drawing.Point(825, 22)
        Me.lblZenTanaYmd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblZenTanaYmd.Name = "lblZenTanaYmd"
        Me.lblZenTanaYmd.Size = New System.Drawing.Size(99, 19)
        Me.lblZenTanaYmd.TabIndex = 0
        Me.lblZenTanaYmd.Text = "YYYY/MM/DD"
        Me.lblZenTanaYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblZenTanaYmd_Title
        '
        Me.lblZenTanaYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblZenTanaYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZenTanaYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblZenTanaYmd_Title.Location = New System.Drawing.Point(734, 22)
        Me.lblZenTanaYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblZenTanaYmd_Title.Name = "lblZenTanaYmd_Title"
        Me.lblZenTanaYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblZenTanaYmd_Title.TabIndex = 0
        Me.lblZenTanaYmd_Title.Text = "前回棚卸日"
        Me.lblZenTanaYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinCd_Between
        '
        Me.lblHinCd_Between.BackColor = System.Drawing.Color.Transparent
        Me.lblHinCd_Between.ForeColor = System.Drawing.Color.Black
        Me.lblHinCd_Between.Location = New System.Drawing.Point(399, 22)
        Me.lblHinCd_Between.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinCd_Between.Name = "lblHinCd_Between"
        Me.lblHinCd_Between.Size = New System.Drawing.Size(20, 19)
        Me.lblHinCd_Between.TabIndex = 13
        Me.lblHinCd_Between.Text = "～"
        Me.lblHinCd_Between.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(0, 22)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "商品"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmd
        '
        Me.txtDenYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmd.Location = New System.Drawing.Point(825, 1)
        Me.txtDenYmd.Name = "txtDenYmd"
        Me.txtDenYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtDenYmd.orgMaxValue = "9999/12/31"
        Me.txtDenYmd.orgMinValue = "0001/01/01"
        Me.txtDenYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmd.Size = New System.Drawing.Size(99, 19)
        Me.txtDenYmd.TabIndex = 4
        Me.txtDenYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'lblDenYmd_Title
        '
        Me.lblDenYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(734, 1)
        Me.lblDenYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenYmd_Title.TabIndex = 0
        Me.lblDenYmd_Title.Text = "棚卸日"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoukoCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSoukoCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSoukoCd.Format = "Aa9"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(91, 1)
        Me.txtSoukoCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtSoukoCd.MaxLength = 14
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 1
        Me.txtSoukoCd.Text = "XXXX"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.AutoSize = True
        Me.lblSoukoRm.BackColor = System.Drawing.Color.Transparent
        Me.lblSoukoRm.ForeColor = System.Drawing.Color.Black
        Me.lblSoukoRm.Location = New System.Drawing.Point(155, 4)
        Me.lblSoukoRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(77, 13)
        Me.lblSoukoRm.TabIndex = 0
        Me.lblSoukoRm.Text = "ＫＫＫＫＱ"
        Me.lblSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSouko_Title
        '
        Me.lblSouko_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSouko_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSouko_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSouko_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblSouko_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSouko_Title.Name = "lblSouko_Title"
        Me.lblSouko_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblSouko_Title.TabIndex = 0
        Me.lblSouko_Title.Text = "倉庫"
        Me.lblSouko_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpHd
        '
        Me.grpHd.BackColor = System.Drawing.Color.Transparent
        Me.grpHd.Controls.Add(Me.pnlHd)
        Me.grpHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpHd.Location = New System.Drawing.Point(0, 112)
        Me.grpHd.Name = "grpHd"
        Me.grpHd.Size = New System.Drawing.Size(1324, 79)
        Me.grpHd.TabIndex = 2
        Me.grpHd.TabStop = False
        Me.grpHd.Text = "基本情報"
        '
        'pnlHd
        '
        Me.pnlHd.AutoScroll = True
        Me.pnlHd.Controls.Add(Me.lblDummy)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_2)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_1)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHd.Location = New System.Drawing.Point(3, 16)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(1318, 60)
        Me.pnlHd.TabIndex = 0
        '
        'lblDummy
        '
        Me.lblDummy.BackColor = System.Drawing.Color.Red
        Me.lblDummy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDummy.Enabled = False
        Me.lblDummy.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDummy.ForeColor = System.Drawing.Color.White
        Me.lblDummy.Location = New System.Drawing.Point(725, 43)
        Me.lblDummy.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDummy.Name = "lblDummy"
        Me.lblDummy.Size = New System.Drawing.Size(50, 15)
        Me.lblDummy.TabIndex = 6
        Me.lblDummy.Text = "DUMMY"
        Me.lblDummy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_2
        '
        Me.pnlHdLine_2.Controls.Add(Me.txtTekiNm2)
        Me.pnlHdLine_2.Controls.Add(Me.txtTekiNm1)
        Me.pnlHdLine_2.Controls.Add(Me.txtTekiCd)
        Me.pnlHdLine_2.Controls.Add(Me.lblTekiyou_Title)
        Me.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlHdLine_2.Name = "pnlHdLine_2"
        Me.pnlHdLine_2.Size = New System.Drawing.Size(1318, 21)
        Me.pnlHdLine_2.TabIndex = 1
        '
        'txtTekiNm2
        '
        Me.txtTekiNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTekiNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTekiNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiNm2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTekiNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTekiNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTekiNm2.HighlightText = True
        Me.txtTekiNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiNm2.Location = New System.Drawing.Point(357, 1)
        Me.txtTekiNm2.MaxLength = 20
        Me.txtTekiNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiNm2.Name = "txtTekiNm2"
        Me.txtTekiNm2.Size = New System.Drawing.Size(150, 19)
        Me.txtTekiNm2.TabIndex = 3
        Me.txtTekiNm2.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTekiNm1
        '
        Me.txtTekiNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTekiNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTekiNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiNm1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTekiNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTekiNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTekiNm1.HighlightText = True
        Me.txtTekiNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiNm1.Location = New System.Drawing.Point(194, 1)
        Me.txtTekiNm1.MaxLength = 20
        Me.txtTekiNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiNm1.Name = "txtTekiNm1"
        Me.txtTekiNm1.Size = New System.Drawing.Size(159, 19)
        Me.txtTekiNm1.TabIndex = 2
        Me.txtTekiNm1.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTekiCd
        '
        Me.txtTekiCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTekiCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTekiCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTekiCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTekiCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTekiCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTekiCd.Format = "Aa9"
        Me.txtTekiCd.HighlightText = True
        Me.txtTekiCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTekiCd.Location = New System.Drawing.Point(95, 1)
        Me.txtTekiCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTekiCd.MaxLength = 7
        Me.txtTekiCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiCd.Name = "txtTekiCd"
        Me.txtTekiCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtTekiCd.Size = New System.Drawing.Size(99, 19)
        Me.txtTekiCd.TabIndex = 1
        Me.txtTekiCd.Text = "XXXXQXX"
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'lblTekiyou_Title
        '
        Me.lblTekiyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiyou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTekiyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTekiyou_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblTekiyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTekiyou_Title.Name = "lblTekiyou_Title"
        Me.lblTekiyou_Title.Size = New System.Drawing.Size(95, 19)
        Me.lblTekiyou_Title.TabIndex = 0
        Me.lblTekiyou_Title.Text = "摘要"
        Me.lblTekiyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_1
        '
        Me.pnlHdLine_1.Controls.Add(Me.txtDenNo)
        Me.pnlHdLine_1.Controls.Add(Me.lblDenNo_Title)
        Me.pnlHdLine_1.Controls.Add(Me.lblJigyouRm)
        Me.pnlHdLine_1.Controls.Add(Me.lblJigyou_Title)
        Me.pnlHdLine_1.Controls.Add(Me.txtTanCd)
        Me.pnlHdLine_1.Controls.Add(Me.lblTanRm)
        Me.pnlHdLine_1.Controls.Add(Me.lblTanto_Title)
        Me.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlHdLine_1.Name = "pnlHdLine_1"
        Me.pnlHdLine_1.Size = New System.Drawing.Size(1318, 21)
        Me.pnlHdLine_1.TabIndex = 0
        '
        'txtDenNo
        '
        Me.txtDenNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenNo.Format = "9"
        Me.txtDenNo.HighlightText = True
        Me.txtDenNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo.Location = New System.Drawing.Point(95, 1)
        Me.txtDenNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo.MaxLength = 9
        Me.txtDenNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNo.Name = "txtDenNo"
        Me.txtDenNo.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNo.TabIndex = 1
        Me.txtDenNo.Text = "999999999"
        '
        'lblDenNo_Title
        '
        Me.lblDenNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenNo_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblDenNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenNo_Title.Name = "lblDenNo_Title"
        Me.lblDenNo_Title.Size = New System.Drawing.Size(95, 19)
        Me.lblDenNo_Title.TabIndex = 0
        Me.lblDenNo_Title.Text = "入出庫伝票No"
        Me.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJigyouRm
        '
        Me.lblJigyouRm.AutoSize = True
        Me.lblJigyouRm.ForeColor = System.Drawing.Color.Black
        Me.lblJigyouRm.Location = New System.Drawing.Point(631, 5)
        Me.lblJigyouRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyouRm.Name = "lblJigyouRm"
        Me.lblJigyouRm.Size = New System.Drawing.Size(77, 13)
        Me.lblJigyouRm.TabIndex = 6
        Me.lblJigyouRm.Text = "ＫＫＫＫＱ"
        Me.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblJigyou_Title
        '
        Me.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJigyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJigyou_Title.Location = New System.Drawing.Point(537, 1)
        Me.lblJigyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyou_Title.Name = "lblJigyou_Title"
        Me.lblJigyou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJigyou_Title.TabIndex = 5
        Me.lblJigyou_Title.Text = "事業所"
        Me.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTanCd.Format = "Aa9"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(357, 1)
        Me.txtTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 3
        Me.txtTanCd.Text = "XXXX"
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(417, 5)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblTanRm.TabIndex = 4
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanto_Title
        '
        Me.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTanto_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanto_Title.Location = New System.Drawing.Point(267, 1)
        Me.lblTanto_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanto_Title.Name = "lblTanto_Title"
        Me.lblTanto_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTanto_Title.TabIndex = 2
        Me.lblTanto_Title.Text = "担当者"
        Me.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 497)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1326, 27)
        Me.pnlSetumei.TabIndex = 2
        '
        'lblSetumei
        '
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1326, 27)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpBd
        '
        Me.grpBd.BackColor = System.Drawing.Color.Transparent
        Me.grpBd.Controls.Add(Me.pnlBd_Spd)
        Me.grpBd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBd.Location = New System.Drawing.Point(0, 191)
        Me.grpBd.Name = "grpBd"
        Me.grpBd.Size = New System.Drawing.Size(1324, 270)
        Me.grpBd.TabIndex = 3
        Me.grpBd.TabStop = False
        Me.grpBd.Text = "明細入力"
        '
        'pnlBd_Spd
        '
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorStr_Cd)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Tani)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Hinsyu)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Denku)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorYmd)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorNum)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorStr_Nm)
        Me.pnlBd_Spd.Controls.Add(Me.spd1)
        Me.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBd_Spd.Location = New System.Drawing.Point(3, 16)
        Me.pnlBd_Spd.Name = "pnlBd_Spd"
        Me.pnlBd_Spd.Size = New System.Drawing.Size(1318, 251)
        Me.pnlBd_Spd.TabIndex = 0
        '
        'txtEditorStr_Cd
        '
        Me.txtEditorStr_Cd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorStr_Cd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtEditorStr_Cd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtEditorStr_Cd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Cd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Cd.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorStr_Cd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Cd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEditorStr_Cd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorStr_Cd.Format = "Aa9"
        Me.txtEditorStr_Cd.HighlightText = True
        Me.txtEditorStr_Cd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorStr_Cd.Location = New System.Drawing.Point(160, 107)
        Me.txtEditorStr_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEditorStr_Cd.Name = "txtEditorStr_Cd"
        Me.txtEditorStr_Cd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtEditorStr_Cd.Size = New System.Drawing.Size(61, 19)
        Me.txtEditorStr_Cd.TabIndex = 1
        Me.txtEditorStr_Cd.Text = "XXXXQ"
        Me.txtEditorStr_Cd.Visible = False
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'cboEditor_Tani
        '
        Me.cboEditor_Tani.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Tani.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Tani.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Tani.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Tani.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Tani.DropDown.AllowResize = False
        Me.cboEditor_Tani.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Tani.HighlightText = True
        Me.cboEditor_Tani.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboEditor_Tani.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Tani.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Tani.ListHeaderPane.Visible = False
        Me.cboEditor_Tani.Location = New System.Drawing.Point(715, 107)
        Me.cboEditor_Tani.Name = "cboEditor_Tani"
        Me.cboEditor_Tani.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Tani.Size = New System.Drawing.Size(50, 19)
        Me.cboEditor_Tani.Spin.AllowSpin = False
        Me.cboEditor_Tani.Spin.SpinOnKeys = False
        Me.cboEditor_Tani.Spin.Wrap = False
        Me.cboEditor_Tani.TabIndex = 7
        Me.cboEditor_Tani.Text = "ＫＫ"
        Me.cboEditor_Tani.Visible = False
        '
        'cboEditor_Hinsyu
        '
        Me.cboEditor_Hinsyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Hinsyu.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Hinsyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Hinsyu.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Hinsyu.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Hinsyu.DropDown.AllowResize = False
        Me.cboEditor_Hinsyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_Hinsyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Hinsyu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_Hinsyu.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Hinsyu.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Hinsyu.ListHeaderPane.Visible = False
        Me.cboEditor_Hinsyu.Location = New System.Drawing.Point(651, 107)
        Me.cboEditor_Hinsyu.Name = "cboEditor_Hinsyu"
        Me.cboEditor_Hinsyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Hinsyu.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Hinsyu.Spin.AllowSpin = False
        Me.cboEditor_Hinsyu.Spin.SpinOnKeys = False
        Me.cboEditor_Hinsyu.Spin.Wrap = False
        Me.cboEditor_Hinsyu.TabIndex = 6
        Me.cboEditor_Hinsyu.Visible = False
        '
        'cboEditor_Denku
        '
        Me.cboEditor_Denku.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Denku.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Denku.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Denku.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Denku.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Denku.DropDown.AllowResize = False
        Me.cboEditor_Denku.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_Denku.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Denku.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_Denku.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Denku.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Denku.ListHeaderPane.Visible = False
        Me.cboEditor_Denku.Location = New System.Drawing.Point(587, 107)
        Me.cboEditor_Denku.Name = "cboEditor_Denku"
        Me.cboEditor_Denku.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Denku.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Denku.Spin.AllowSpin = False
        Me.cboEditor_Denku.Spin.SpinOnKeys = False
        Me.cboEditor_Denku.Spin.Wrap = False
        Me.cboEditor_Denku.TabIndex = 5
        Me.cboEditor_Denku.Visible = False
        '
        'txtEditorYmd
        '
        Me.txtEditorYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorYmd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtEditorYmd.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtEditorYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorYmd.Location = New System.Drawing.Point(471, 107)
        Me.txtEditorYmd.Name = "txtEditorYmd"
        Me.txtEditorYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtEditorYmd.orgMaxValue = "9999/12/31"
        Me.txtEditorYmd.orgMinValue = "0001/01/01"
        Me.txtEditorYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEditorYmd.Size = New System.Drawing.Size(97, 19)
        Me.txtEditorYmd.Spin.AllowSpin = False
        Me.txtEditorYmd.Spin.SpinOnKeys = False
        Me.txtEditorYmd.Spin.Wrap = False
        Me.txtEditorYmd.TabIndex = 4
        Me.txtEditorYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        Me.txtEditorYmd.Visible = False
        '
        'txtEditorNum
        '
        Me.txtEditorNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtEditorNum.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorNum.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorNum.HighlightText = True
        Me.txtEditorNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorNum.Location = New System.Drawing.Point(345, 107)
        Me.txtEditorNum.Name = "txtEditorNum"
        Me.txtEditorNum.orgDisableArrowKeys = True
        Me.txtEditorNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Alert
        Me.txtEditorNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtEditorNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtEditorNum.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtEditorNum.Size = New System.Drawing.Size(109, 19)
        Me.txtEditorNum.Spin.AllowSpin = False
        Me.txtEditorNum.Spin.SpinOnKeys = False
        Me.txtEditorNum.Spin.Wrap = False
        Me.txtEditorNum.TabIndex = 3
        Me.txtEditorNum.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtEditorNum.Visible = False
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'txtEditorStr_Nm
        '
        Me.txtEditorStr_Nm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorStr_Nm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtEditorStr_Nm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Nm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Nm.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorStr_Nm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Nm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEditorStr_Nm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorStr_Nm.HighlightText = True
        Me.txtEditorStr_Nm.Location = New System.Drawing.Point(235, 107)
        Me.txtEditorStr_Nm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEditorStr_Nm.Name = "txtEditorStr_Nm"
        Me.txtEditorStr_Nm.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtEditorStr_Nm.Size = New System.Drawing.Size(101, 19)
        Me.txtEditorStr_Nm.TabIndex = 2
        Me.txtEditorStr_Nm.Text = "ＫＫＫＫＱ"
        Me.txtEditorStr_Nm.Visible = False
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0"
        Me.spd1.AllowUserZoom = False
        Me.spd1.AutoClipboard = False
        Me.spd1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spd1.HorizontalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spd1.HorizontalScrollBar.Name = ""
        ScrollBarTrackRenderer1.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        ScrollBarTrackRenderer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        ScrollBarTrackRenderer1.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        ScrollBarTrackRenderer1.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spd1.HorizontalScrollBar.Renderer = ScrollBarTrackRenderer1
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(0, 0)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(1318, 251)
        Me.spd1.TabIndex = 8
        Me.spd1.VerticalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spd1.VerticalScrollBar.Name = ""
        ScrollBarTrackRenderer4.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        ScrollBarTrackRenderer4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        ScrollBarTrackRenderer4.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        ScrollBarTrackRenderer4.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spd1.VerticalScrollBar.Renderer = ScrollBarTrackRenderer4
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1.SetViewportLeftColumn(0, 0, 3)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 49
        Me.spd1_Main.ColumnHeader.RowCount = 2
        Me.spd1_Main.RowCount = 2
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 0).CellType = TextCellType1
        Me.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 0).Value = "XXXXQXXXXQXXXXQXXXXQ"
        Me.spd1_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 1).CellType = TextCellType2
        Me.spd1_Main.Cells.Get(0, 1).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 1).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 2).CellType = TextCellType3
        Me.spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 3).CellType = TextCellType4
        Me.spd1_Main.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 3).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 4).CellType = TextCellType5
        Me.spd1_Main.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 5).CellType = TextCellType6
        Me.spd1_Main.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 5).Value = "XXXXQXXXXQXXXXQXXXXQ"
        Me.spd1_Main.Cells.Get(0, 7).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 7).CellType = TextCellType7
        Me.spd1_Main.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 7).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(0, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 8).CellType = TextCellType8
        Me.spd1_Main.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 8).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(0, 9).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 9).CellType = TextCellType9
        Me.spd1_Main.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 9).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(0, 10).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 10).CellType = TextCellType10
        Me.spd1_Main.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 10).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 0).CellType = TextCellType11
        Me.spd1_Main.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 0).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 1).CellType = TextCellType12
        Me.spd1_Main.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 1).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 2).CellType = TextCellType13
        Me.spd1_Main.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 2).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 3).CellType = TextCellType14
        Me.spd1_Main.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 3).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 4).CellType = TextCellType15
        Me.spd1_Main.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 4).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 5).CellType = TextCellType16
        Me.spd1_Main.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 5).Value = "9,999,999"
        Me.spd1_Main.Cells.Get(1, 7).CellType = TextCellType17
        Me.spd1_Main.Cells.Get(1, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 7).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 8).CellType = TextCellType18
        Me.spd1_Main.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 8).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 9).CellType = TextCellType19
        Me.spd1_Main.Cells.Get(1, 9).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 9).Value = "ＫＫＫＫＱＫＫＫＫＱ"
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
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "棚卸評価法"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "LOTNo"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "帳簿在庫員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "帳簿在庫重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "差異(出庫)員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "差異(出庫)重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 0).Value = "型番・規格"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = "寸法１"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).Value = "寸法２"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).Value = "寸法３"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = "長さ"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "LOT連番"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).Value = "単位重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 7).Value = "実地棚卸員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).Value = "実地棚卸重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 9).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 9).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 11).Value = "単位重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).Value = "比重"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(0).Label = "型番・規格"
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 150.0!
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Label = "寸法１"
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spd1_Main.Columns.Get(1).Width = 115.0!
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Label = "寸法２"
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spd1_Main.Columns.Get(2).Width = 115.0!
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Label = "寸法３"
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spd1_Main.Columns.Get(3).Width = 115.0!
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Label = "長さ"
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spd1_Main.Columns.Get(4).Width = 115.0!
        Me.spd1_Main.Columns.Get(5).Label = "LOT連番"
        Me.spd1_Main.Columns.Get(5).Width = 100.0!
        Me.spd1_Main.Columns.Get(6).Label = "単位重量"
        Me.spd1_Main.Columns.Get(6).Width = 111.0!
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Label = "実地棚卸員数"
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Width = 115.0!
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Label = "実地棚卸重量"
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 115.0!
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Label = "備考"
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 115.0!
        Me.spd1_Main.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(10).Label = "備考"
        Me.spd1_Main.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(10).Width = 115.0!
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
        Me.spd1_Main.FrozenColumnCount = 3
        Me.spd1_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.Cells.Get(0, 0).RowSpan = 2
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
        Me.spd1_Main.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spd1_Main.SelectionForeColor = System.Drawing.Color.White
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '
        'bgwKousin
        '
        '
        'mnuSpd
        '
        Me.mnuSpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mnuSpd.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHint})
        Me.mnuSpd.Name = "ContextMenuStrip1"
        Me.mnuSpd.Size = New System.Drawing.Size(124, 26)
        '
        'mnuHint
        '
        Me.mnuHint.Name = "mnuHint"
        Me.mnuHint.Size = New System.Drawing.Size(123, 22)
        Me.mnuHint.Text = "入力ヒント"
        Me.mnuHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bgwKick
        '
        '
        'GcShortcut1
        '
        '
        'FRM_D51_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1326, 566)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 560)
        Me.Name = "FRM_D51_001"
        Me.Text = C_GAMEN_NAME
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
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
        CType(Me.txtHinCd_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHd.ResumeLayout(False)
        Me.pnlHd.ResumeLayout(False)
        Me.pnlHdLine_2.ResumeLayout(False)
        CType(Me.txtTekiNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHdLine_1.ResumeLayout(False)
        Me.pnlHdLine_1.PerformLayout()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.grpBd.ResumeLayout(False)
        Me.pnlBd_Spd.ResumeLayout(False)
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Tani, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Hinsyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Denku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuSpd.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
