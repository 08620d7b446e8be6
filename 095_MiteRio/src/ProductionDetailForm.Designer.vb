Partial Class ProductionDetailForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductionDetailForm))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkPrdState_Finish = New MiteRio.Ctl_ColorCheck()
        Me.chkPrdState_Start = New MiteRio.Ctl_ColorCheck()
        Me.chkPrdState_Mi = New MiteRio.Ctl_ColorCheck()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtYoteiYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtYoteiYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtFinishTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtFinishFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtStartYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtStartYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtKanseihinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblKanseihinRm = New System.Windows.Forms.Label()
        Me.chkPreview = New MiteRio.Ctl_ColorCheck()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtChgYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtDenYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtChgYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtDenYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.cboKey3 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboKey2 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboKey1 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboJoken = New MiteRio.Ctl_GcColorCombo(Me.components)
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
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.txtYoteiYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYoteiYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFinishTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFinishFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChgYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChgYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(1000, 42)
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
        Me.pnlTitle.Size = New System.Drawing.Size(1000, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "生産明細表"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdMain)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1000, 490)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.lblTanRm)
        Me.Panel1.Controls.Add(Me.txtTanCd)
        Me.Panel1.Controls.Add(Me.cboJigyou)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.txtYoteiYmdTo)
        Me.Panel1.Controls.Add(Me.txtYoteiYmdFr)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.txtFinishTo)
        Me.Panel1.Controls.Add(Me.txtFinishFr)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.txtStartYmdTo)
        Me.Panel1.Controls.Add(Me.txtStartYmdFr)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txtKanseihinCd)
        Me.Panel1.Controls.Add(Me.lblKanseihinRm)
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
        Me.Panel1.Size = New System.Drawing.Size(996, 177)
        Me.Panel1.TabIndex = 0
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(294, 91)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(77, 19)
        Me.Label17.TabIndex = 178
        Me.Label17.Text = "担当者"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Location = New System.Drawing.Point(432, 94)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRm.TabIndex = 179
        Me.lblTanRm.Text = "担当略名"
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(371, 91)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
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
        Me.txtTanCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 5
        Me.txtTanCd.Text = "1234"
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(117, 92)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(126, 19)
        Me.cboJigyou.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(41, 92)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 19)
        Me.Label16.TabIndex = 176
        Me.Label16.Text = "事業所"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkPrdState_Finish)
        Me.Panel2.Controls.Add(Me.chkPrdState_Start)
        Me.Panel2.Controls.Add(Me.chkPrdState_Mi)
        Me.Panel2.Location = New System.Drawing.Point(737, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(221, C_SPD_COLHD_HEIGHT)
        Me.Panel2.TabIndex = 9
        '
        'chkPrdState_Finish
        '
        Me.chkPrdState_Finish.AutoSize = True
        Me.chkPrdState_Finish.Location = New System.Drawing.Point(155, 5)
        Me.chkPrdState_Finish.Name = "chkPrdState_Finish"
        Me.chkPrdState_Finish.Size = New System.Drawing.Size(54, 17)
        Me.chkPrdState_Finish.TabIndex = 2
        Me.chkPrdState_Finish.Text = "完了"
        Me.chkPrdState_Finish.UseVisualStyleBackColor = True
        '
        'chkPrdState_Start
        '
        Me.chkPrdState_Start.AutoSize = True
        Me.chkPrdState_Start.Location = New System.Drawing.Point(81, 5)
        Me.chkPrdState_Start.Name = "chkPrdState_Start"
        Me.chkPrdState_Start.Size = New System.Drawing.Size(68, 17)
        Me.chkPrdState_Start.TabIndex = 1
        Me.chkPrdState_Start.Text = "生産中"
        Me.chkPrdState_Start.UseVisualStyleBackColor = True
        '
        'chkPrdState_Mi
        '
        Me.chkPrdState_Mi.AutoSize = True
        Me.chkPrdState_Mi.Location = New System.Drawing.Point(7, 5)
        Me.chkPrdState_Mi.Name = "chkPrdState_Mi"
        Me.chkPrdState_Mi.Size = New System.Drawing.Size(68, 17)
        Me.chkPrdState_Mi.TabIndex = 0
        Me.chkPrdState_Mi.Text = "未着手"
        Me.chkPrdState_Mi.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(659, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 19)
        Me.Label15.TabIndex = 175
        Me.Label15.Text = "状況"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtYoteiYmdTo
        '
        Me.txtYoteiYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtYoteiYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYoteiYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtYoteiYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtYoteiYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoteiYmdTo.Location = New System.Drawing.Point(868, 48)
        Me.txtYoteiYmdTo.Name = "txtYoteiYmdTo"
        Me.txtYoteiYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtYoteiYmdTo.orgMaxValue = "9999/12/31"
        Me.txtYoteiYmdTo.orgMinValue = "0001/01/01"
        Me.txtYoteiYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtYoteiYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtYoteiYmdTo.TabIndex = 11
        Me.txtYoteiYmdTo.Value = Nothing
        '
        'txtYoteiYmdFr
        '
        Me.txtYoteiYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtYoteiYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYoteiYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtYoteiYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtYoteiYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoteiYmdFr.Location = New System.Drawing.Point(736, 48)
        Me.txtYoteiYmdFr.Name = "txtYoteiYmdFr"
        Me.txtYoteiYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtYoteiYmdFr.orgMaxValue = "9999/12/31"
        Me.txtYoteiYmdFr.orgMinValue = "0001/01/01"
        Me.txtYoteiYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtYoteiYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtYoteiYmdFr.TabIndex = 10
        Me.txtYoteiYmdFr.Value = Nothing
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(659, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 19)
        Me.Label13.TabIndex = 171
        Me.Label13.Text = "完成予定日"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(841, 51)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(C_SPD_COLHD_HEIGHT, 13)
        Me.Label14.TabIndex = 172
        Me.Label14.Text = "～"
        '
        'txtFinishTo
        '
        Me.txtFinishTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtFinishTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFinishTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFinishTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtFinishTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFinishTo.Location = New System.Drawing.Point(868, 92)
        Me.txtFinishTo.Name = "txtFinishTo"
        Me.txtFinishTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtFinishTo.orgMaxValue = "9999/12/31"
        Me.txtFinishTo.orgMinValue = "0001/01/01"
        Me.txtFinishTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtFinishTo.Size = New System.Drawing.Size(97, 19)
        Me.txtFinishTo.TabIndex = 15
        Me.txtFinishTo.Value = Nothing
        '
        'txtFinishFr
        '
        Me.txtFinishFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtFinishFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFinishFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFinishFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtFinishFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFinishFr.Location = New System.Drawing.Point(736, 92)
        Me.txtFinishFr.Name = "txtFinishFr"
        Me.txtFinishFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtFinishFr.orgMaxValue = "9999/12/31"
        Me.txtFinishFr.orgMinValue = "0001/01/01"
        Me.txtFinishFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtFinishFr.Size = New System.Drawing.Size(99, 19)
        Me.txtFinishFr.TabIndex = 14
        Me.txtFinishFr.Value = Nothing
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(659, 92)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 19)
        Me.Label11.TabIndex = 167
        Me.Label11.Text = "完成日"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(841, 95)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(C_SPD_COLHD_HEIGHT, 13)
        Me.Label12.TabIndex = 168
        Me.Label12.Text = "～"
        '
        'txtStartYmdTo
        '
        Me.txtStartYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtStartYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtStartYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtStartYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmdTo.Location = New System.Drawing.Point(868, 70)
        Me.txtStartYmdTo.Name = "txtStartYmdTo"
        Me.txtStartYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtStartYmdTo.orgMaxValue = "9999/12/31"
        Me.txtStartYmdTo.orgMinValue = "0001/01/01"
        Me.txtStartYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtStartYmdTo.TabIndex = 13
        Me.txtStartYmdTo.Value = Nothing
        '
        'txtStartYmdFr
        '
        Me.txtStartYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtStartYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtStartYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtStartYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmdFr.Location = New System.Drawing.Point(736, 70)
        Me.txtStartYmdFr.Name = "txtStartYmdFr"
        Me.txtStartYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtStartYmdFr.orgMaxValue = "9999/12/31"
        Me.txtStartYmdFr.orgMinValue = "0001/01/01"
        Me.txtStartYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtStartYmdFr.TabIndex = 12
        Me.txtStartYmdFr.Value = Nothing
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(659, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 19)
        Me.Label8.TabIndex = 163
        Me.Label8.Text = "開始日"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(841, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(C_SPD_COLHD_HEIGHT, 13)
        Me.Label10.TabIndex = 164
        Me.Label10.Text = "～"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(41, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 160
        Me.Label9.Text = "完成品"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKanseihinCd
        '
        Me.txtKanseihinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtKanseihinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKanseihinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKanseihinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKanseihinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKanseihinCd.Format = "Aa9#"
        Me.txtKanseihinCd.HighlightText = True
        Me.txtKanseihinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKanseihinCd.Location = New System.Drawing.Point(118, 70)
        Me.txtKanseihinCd.MaxLength = 20
        Me.txtKanseihinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtKanseihinCd.Name = "txtKanseihinCd"
        Me.txtKanseihinCd.orgInvalidCdClear = True
        Me.txtKanseihinCd.orgLabelNm1 = Nothing
        Me.txtKanseihinCd.orgLabelNm2 = Nothing
        Me.txtKanseihinCd.orgLabelRm = Me.lblKanseihinRm
        Me.txtKanseihinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.Kansei
        Me.txtKanseihinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.NotAll
        Me.txtKanseihinCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKanseihinCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKanseihinCd.orgNeedKeyDownSansyo = True
        Me.txtKanseihinCd.orgNeedValidCheck = True
        Me.txtKanseihinCd.orgNeedZaikoYou = False
        Me.txtKanseihinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKanseihinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtKanseihinCd.Size = New System.Drawing.Size(169, 19)
        Me.txtKanseihinCd.TabIndex = 3
        Me.txtKanseihinCd.Text = "12345678901234567890"
        '
        'lblKanseihinRm
        '
        Me.lblKanseihinRm.AutoSize = True
        Me.lblKanseihinRm.Location = New System.Drawing.Point(298, 73)
        Me.lblKanseihinRm.Name = "lblKanseihinRm"
        Me.lblKanseihinRm.Size = New System.Drawing.Size(147, 13)
        Me.lblKanseihinRm.TabIndex = 162
        Me.lblKanseihinRm.Text = "完成品略名ＫＫＫＫＱ"
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(44, 139)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 18
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(763, 139)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 20
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(657, 139)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 19
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'txtChgYmdTo
        '
        Me.txtChgYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtChgYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChgYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtChgYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtChgYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChgYmdTo.Location = New System.Drawing.Point(868, 114)
        Me.txtChgYmdTo.Name = "txtChgYmdTo"
        Me.txtChgYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtChgYmdTo.orgMaxValue = "9999/12/31"
        Me.txtChgYmdTo.orgMinValue = "0001/01/01"
        Me.txtChgYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChgYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtChgYmdTo.TabIndex = 17
        Me.txtChgYmdTo.Value = Nothing
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdTo.Location = New System.Drawing.Point(250, 48)
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
        Me.txtDenYmdTo.orgMinValue = "0001/01/01"
        Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtDenYmdTo.TabIndex = 2
        Me.txtDenYmdTo.Value = New Date(2010, 7, 8, 18, 8, 47, 0)
        '
        'txtChgYmdFr
        '
        Me.txtChgYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtChgYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChgYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtChgYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtChgYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChgYmdFr.Location = New System.Drawing.Point(736, 114)
        Me.txtChgYmdFr.Name = "txtChgYmdFr"
        Me.txtChgYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtChgYmdFr.orgMaxValue = "9999/12/31"
        Me.txtChgYmdFr.orgMinValue = "0001/01/01"
        Me.txtChgYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChgYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtChgYmdFr.TabIndex = 16
        Me.txtChgYmdFr.Value = Nothing
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdFr.Location = New System.Drawing.Point(118, 48)
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RevertPrevious
        Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
        Me.txtDenYmdFr.orgMinValue = "0001/01/01"
        Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenYmdFr.TabIndex = 1
        Me.txtDenYmdFr.Value = New Date(2010, 7, 8, 18, 8, 47, 0)
        '
        'cboKey3
        '
        Me.cboKey3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboKey3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey3.DropDown.AllowResize = False
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey3.ListHeaderPane.Visible = False
        Me.cboKey3.Location = New System.Drawing.Point(469, 114)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey3.Size = New System.Drawing.Size(173, 19)
        Me.cboKey3.TabIndex = 8
        '
        'cboKey2
        '
        Me.cboKey2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboKey2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey2.DropDown.AllowResize = False
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey2.ListHeaderPane.Visible = False
        Me.cboKey2.Location = New System.Drawing.Point(293, 114)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey2.Size = New System.Drawing.Size(170, 19)
        Me.cboKey2.TabIndex = 7
        '
        'cboKey1
        '
        Me.cboKey1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboKey1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey1.DropDown.AllowResize = False
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey1.ListHeaderPane.Visible = False
        Me.cboKey1.Location = New System.Drawing.Point(117, 114)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey1.Size = New System.Drawing.Size(170, 19)
        Me.cboKey1.TabIndex = 6
        '
        'cboJoken
        '
        Me.cboJoken.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJoken.DropDown.AllowResize = False
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJoken.ListHeaderPane.Visible = False
        Me.cboJoken.Location = New System.Drawing.Point(118, 26)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJoken.Size = New System.Drawing.Size(238, 19)
        Me.cboJoken.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(41, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "並べ替え"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(659, 114)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "更新日"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(41, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "伝票日付"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(841, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(C_SPD_COLHD_HEIGHT, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "～"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(41, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "帳票種類"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(223, 51)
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
        Me.spdMain.AccessibleDescription = "spdMain, Goukeihyou, Row 0, Column 0"
        Me.spdMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 177)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1, Me.spdMain_Sheet2})
        Me.spdMain.Size = New System.Drawing.Size(996, 309)
        Me.spdMain.TabIndex = 1
        Me.spdMain.ActiveSheetIndex = 1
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
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "DATA_NO"
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet1.FrozenColumnCount = 1
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet1.Rows.Default.Height = 19.0!
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdMain_Sheet2
        '
        Me.spdMain_Sheet2.Reset()
        Me.spdMain_Sheet2.SheetName = "Goukeihyou"
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet2.ColumnCount = 505
        Me.spdMain_Sheet2.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet2.Cells.Get(0, 1).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet2.Cells.Get(0, 2).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 3).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet2.Cells.Get(0, 4).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 5).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet2.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 7).Value = 99999999999L
        Me.spdMain_Sheet2.Cells.Get(0, 8).Value = 99999999999L
        Me.spdMain_Sheet2.Cells.Get(0, 9).Value = 99999999999L
        Me.spdMain_Sheet2.Cells.Get(0, 10).Value = 99999999999L
        Me.spdMain_Sheet2.Cells.Get(0, 11).Value = 0.99R
        Me.spdMain_Sheet2.Cells.Get(1, 4).BackColor = System.Drawing.Color.Lavender
        Me.spdMain_Sheet2.Cells.Get(1, 4).CellType = CellType2
        Me.spdMain_Sheet2.Cells.Get(1, 4).Font = Nothing
        Me.spdMain_Sheet2.Cells.Get(1, 4).ForeColor = System.Drawing.Color.Blue
        Me.spdMain_Sheet2.Cells.Get(1, 4).Value = "aaaaa"
        Me.spdMain_Sheet2.Cells.Get(2, 4).BackColor = System.Drawing.Color.Lavender
        Me.spdMain_Sheet2.Cells.Get(2, 4).CellType = CellType3
        Me.spdMain_Sheet2.Cells.Get(2, 4).Font = Nothing
        Me.spdMain_Sheet2.Cells.Get(2, 4).ForeColor = System.Drawing.Color.Green
        Me.spdMain_Sheet2.Cells.Get(2, 4).Value = "aaaaa"
        Me.spdMain_Sheet2.Cells.Get(3, 4).BackColor = System.Drawing.Color.Lavender
        Me.spdMain_Sheet2.Cells.Get(3, 4).CellType = CellType4
        Me.spdMain_Sheet2.Cells.Get(3, 4).Font = Nothing
        Me.spdMain_Sheet2.Cells.Get(3, 4).ForeColor = System.Drawing.Color.Firebrick
        Me.spdMain_Sheet2.Cells.Get(3, 4).Value = "aaaaa"
        Me.spdMain_Sheet2.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet2.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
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
        Me.spdMain_Sheet2.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet2.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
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
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet2.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet2.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMain_Sheet2.Protect = True
        Me.spdMain_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet2.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet2.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet2.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'ProductionDetailForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1000, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ProductionDetailForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtYoteiYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYoteiYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFinishTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFinishFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChgYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChgYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
