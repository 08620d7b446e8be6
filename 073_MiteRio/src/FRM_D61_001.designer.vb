Partial Class FRM_D61_001
    Inherits FRM_COM01_001

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim CheckBoxCellType3 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_D61_001))
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev
        Me.grpKey = New System.Windows.Forms.GroupBox
        Me.pnlKey = New System.Windows.Forms.Panel
        Me.lblKanseihinNm2 = New System.Windows.Forms.Label
        Me.lblKanseihinNm1 = New System.Windows.Forms.Label
        Me.txtJyuNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblJyuNo_Title = New System.Windows.Forms.Label
        Me.txtKanseihinCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblKanseihin_Title = New System.Windows.Forms.Label
        Me.txtDenNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblDenNo_Title = New System.Windows.Forms.Label
        Me.grpHd = New System.Windows.Forms.GroupBox
        Me.pnlHd = New System.Windows.Forms.Panel
        Me.pnlHdLine_4 = New System.Windows.Forms.Panel
        Me.txtSoukoCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton10 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblUkeireTanka_Jur = New System.Windows.Forms.Label
        Me.lblUkeireTankaJur_Title = New System.Windows.Forms.Label
        Me.lblUkeireKin = New System.Windows.Forms.Label
        Me.lblUkeireTanka_Insu = New System.Windows.Forms.Label
        Me.lblUkeireKin_Title = New System.Windows.Forms.Label
        Me.lblUkeireTankaInsu_Title = New System.Windows.Forms.Label
        Me.lblJur_Title = New System.Windows.Forms.Label
        Me.txtJur = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton16 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblInsu_Title = New System.Windows.Forms.Label
        Me.txtInsu = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton15 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblTaniJur_Title = New System.Windows.Forms.Label
        Me.txtTaniJur = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton14 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblSoukoRm_Title = New System.Windows.Forms.Label
        Me.txtSunpou_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton13 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblSunpou_4_Title = New System.Windows.Forms.Label
        Me.txtSunpou_3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton12 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblSunpou_3_Title = New System.Windows.Forms.Label
        Me.txtSunpou_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblSunpou_2_Title = New System.Windows.Forms.Label
        Me.txtSunpou_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblSunpou_1_Title = New System.Windows.Forms.Label
        Me.lblLotRenban = New System.Windows.Forms.Label
        Me.lblLotRenban_Title = New System.Windows.Forms.Label
        Me.txtLotNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblLotNo_Title = New System.Windows.Forms.Label
        Me.lblSoukoRm = New System.Windows.Forms.Label
        Me.lblSoukoCd_Title = New System.Windows.Forms.Label
        Me.txtEndYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblEndYmd_Title = New System.Windows.Forms.Label
        Me.txtStartYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblStartYmd_Title = New System.Windows.Forms.Label
        Me.txtYoteiYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblYoteiYmd_Title = New System.Windows.Forms.Label
        Me.pnlHdLine_3 = New System.Windows.Forms.Panel
        Me.lblPrdState_Title = New System.Windows.Forms.Label
        Me.pnlprdState = New System.Windows.Forms.Panel
        Me.radPrdState_Finish = New MiteRio.Ctl_ColorRadio
        Me.radPrdState_Start = New MiteRio.Ctl_ColorRadio
        Me.radPrdState_Mi = New MiteRio.Ctl_ColorRadio
        Me.pnlHdLine_2 = New System.Windows.Forms.Panel
        Me.lblJyuInfo = New System.Windows.Forms.Label
        Me.txtJyuNo_Hd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlHdLine_1 = New System.Windows.Forms.Panel
        Me.lblMemo = New System.Windows.Forms.Label
        Me.lblTanto_Title = New System.Windows.Forms.Label
        Me.txtDenYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.btnMemo = New System.Windows.Forms.Button
        Me.lblTanRm = New System.Windows.Forms.Label
        Me.lblDenYmd_Title = New System.Windows.Forms.Label
        Me.lblJigyou_Title = New System.Windows.Forms.Label
        Me.txtTanCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblJigyouRm = New System.Windows.Forms.Label
        Me.pnlSetumei = New System.Windows.Forms.Panel
        Me.lblSetumei = New System.Windows.Forms.Label
        Me.grpBd = New System.Windows.Forms.GroupBox
        Me.pnlBd_Spd = New System.Windows.Forms.Panel
        Me.txtEditorStr_Cd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton
        Me.cboEditor_Tani = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboEditor_Hinsyu = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboEditor_Denku = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtEditorNum = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtEditorStr_Nm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton
        Me.spd1 = New FarPoint.Win.Spread.FpSpread
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlGyouSetumei_Nyuko = New System.Windows.Forms.Panel
        Me.lblGyouSetumei_Nyuko_1 = New System.Windows.Forms.Label
        Me.lblGyouSetumei_Nyuko_2 = New System.Windows.Forms.Label
        Me.pnlGyouSetumei_Kousei = New System.Windows.Forms.Panel
        Me.lblGyouSetumei_Kousei_1 = New System.Windows.Forms.Label
        Me.lblGyouSetumei_Kousei_2 = New System.Windows.Forms.Label
        Me.pnlGyouSetumei_Zairyou = New System.Windows.Forms.Panel
        Me.lblGyouSetumei_Zairyou_1 = New System.Windows.Forms.Label
        Me.lblGyouSetumei_Zairyou_2 = New System.Windows.Forms.Label
        Me.pnlBd_Total = New System.Windows.Forms.Panel
        Me.bgwKousin = New System.ComponentModel.BackgroundWorker
        Me.lblMode = New System.Windows.Forms.Label
        Me.mnuSpd = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRowCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRowIns = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRowUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRowDown = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.bgwKick = New System.ComponentModel.BackgroundWorker
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.lblDenpyoInfo = New System.Windows.Forms.Label
        Me.pnlSokuden = New System.Windows.Forms.Panel
        Me.chkSokuden_PrdSiji = New MiteRio.Ctl_ColorCheck
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.pnlKey.SuspendLayout()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHd.SuspendLayout()
        Me.pnlHd.SuspendLayout()
        Me.pnlHdLine_4.SuspendLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInsu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTaniJur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLotNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEndYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYoteiYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_3.SuspendLayout()
        Me.pnlprdState.SuspendLayout()
        Me.pnlHdLine_2.SuspendLayout()
        CType(Me.txtJyuNo_Hd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_1.SuspendLayout()
        CType(Me.txtDenYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.grpBd.SuspendLayout()
        Me.pnlBd_Spd.SuspendLayout()
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Tani, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Hinsyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Denku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlGyouSetumei_Nyuko.SuspendLayout()
        Me.pnlGyouSetumei_Kousei.SuspendLayout()
        Me.pnlGyouSetumei_Zairyou.SuspendLayout()
        Me.mnuSpd.SuspendLayout()
        Me.pnlSokuden.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Controls.Add(Me.lblDenpyoInfo)
        Me.pnlFoot.Location = New System.Drawing.Point(0, 614)
        Me.pnlFoot.Size = New System.Drawing.Size(1284, 42)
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
        Me.pnlFoot.Controls.SetChildIndex(Me.lblDenpyoInfo, 0)
        '
        'btnF5
        '
        Me.btnF5.Text = "更新"
        '
        'btnF11
        '
        Me.btnF11.Text = "明細拡大"
        '
        'btnF8
        '
        Me.btnF8.Text = "修正"
        '
        'btnF10
        '
        Me.btnF10.Text = "複写"
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblMode)
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1284, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblMode, 0)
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
        Me.pnl1.Size = New System.Drawing.Size(1284, 532)
        Me.pnl1.TabIndex = 1
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(442, 3)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(80, 10)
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
        Me.grpKey.Size = New System.Drawing.Size(1282, 64)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "伝票指定"
        '
        'pnlKey
        '
        Me.pnlKey.Controls.Add(Me.lblKanseihinNm2)
        Me.pnlKey.Controls.Add(Me.lblKanseihinNm1)
        Me.pnlKey.Controls.Add(Me.txtJyuNo)
        Me.pnlKey.Controls.Add(Me.lblJyuNo_Title)
        Me.pnlKey.Controls.Add(Me.txtKanseihinCd)
        Me.pnlKey.Controls.Add(Me.lblKanseihin_Title)
        Me.pnlKey.Controls.Add(Me.txtDenNo)
        Me.pnlKey.Controls.Add(Me.lblDenNo_Title)
        Me.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKey.Location = New System.Drawing.Point(3, 16)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1276, 45)
        Me.pnlKey.TabIndex = 0
        '
        'lblKanseihinNm2
        '
        Me.lblKanseihinNm2.AutoSize = True
        Me.lblKanseihinNm2.ForeColor = System.Drawing.Color.Black
        Me.lblKanseihinNm2.Location = New System.Drawing.Point(561, 25)
        Me.lblKanseihinNm2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKanseihinNm2.Name = "lblKanseihinNm2"
        Me.lblKanseihinNm2.Size = New System.Drawing.Size(147, 13)
        Me.lblKanseihinNm2.TabIndex = 7
        Me.lblKanseihinNm2.Text = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.lblKanseihinNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKanseihinNm1
        '
        Me.lblKanseihinNm1.AutoSize = True
        Me.lblKanseihinNm1.ForeColor = System.Drawing.Color.Black
        Me.lblKanseihinNm1.Location = New System.Drawing.Point(264, 25)
        Me.lblKanseihinNm1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKanseihinNm1.Name = "lblKanseihinNm1"
        Me.lblKanseihinNm1.Size = New System.Drawing.Size(287, 13)
        Me.lblKanseihinNm1.TabIndex = 6
        Me.lblKanseihinNm1.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.lblKanseihinNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJyuNo
        '
        Me.txtJyuNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJyuNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJyuNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNo.BackColor = System.Drawing.Color.White
        Me.txtJyuNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtJyuNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtJyuNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJyuNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJyuNo.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNo.Format = "Aa9"
        Me.txtJyuNo.HighlightText = True
        Me.txtJyuNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNo.Location = New System.Drawing.Point(369, 1)
        Me.txtJyuNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtJyuNo.MaxLength = 9
        Me.txtJyuNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNo.Name = "txtJyuNo"
        Me.txtJyuNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtJyuNo.Size = New System.Drawing.Size(101, 19)
        Me.txtJyuNo.TabIndex = 3
        Me.txtJyuNo.Text = "XXXXQXXXX"
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'lblJyuNo_Title
        '
        Me.lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_Title.Location = New System.Drawing.Point(278, 1)
        Me.lblJyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo_Title.Name = "lblJyuNo_Title"
        Me.lblJyuNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuNo_Title.TabIndex = 2
        Me.lblJyuNo_Title.Text = "受注No"
        Me.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKanseihinCd
        '
        Me.txtKanseihinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKanseihinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKanseihinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKanseihinCd.BackColor = System.Drawing.Color.White
        Me.txtKanseihinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKanseihinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKanseihinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKanseihinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKanseihinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKanseihinCd.ForeColor = System.Drawing.Color.Black
        Me.txtKanseihinCd.Format = "Aa9"
        Me.txtKanseihinCd.HighlightText = True
        Me.txtKanseihinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKanseihinCd.Location = New System.Drawing.Point(91, 22)
        Me.txtKanseihinCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtKanseihinCd.MaxLength = 20
        Me.txtKanseihinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKanseihinCd.Name = "txtKanseihinCd"
        Me.txtKanseihinCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtKanseihinCd.Size = New System.Drawing.Size(173, 19)
        Me.txtKanseihinCd.TabIndex = 5
        Me.txtKanseihinCd.Text = "XXXXXXXXXQXXXXXXXXXQ"
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'lblKanseihin_Title
        '
        Me.lblKanseihin_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKanseihin_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKanseihin_Title.Location = New System.Drawing.Point(0, 22)
        Me.lblKanseihin_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKanseihin_Title.Name = "lblKanseihin_Title"
        Me.lblKanseihin_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblKanseihin_Title.TabIndex = 4
        Me.lblKanseihin_Title.Text = "完成品"
        Me.lblKanseihin_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtDenNo.Location = New System.Drawing.Point(91, 1)
        Me.txtDenNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo.MaxLength = 9
        Me.txtDenNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.lblDenNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenNo_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblDenNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenNo_Title.Name = "lblDenNo_Title"
        Me.lblDenNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenNo_Title.TabIndex = 0
        Me.lblDenNo_Title.Text = "伝票No"
        Me.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpHd
        '
        Me.grpHd.BackColor = System.Drawing.Color.Transparent
        Me.grpHd.Controls.Add(Me.pnlHd)
        Me.grpHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpHd.Location = New System.Drawing.Point(0, 64)
        Me.grpHd.Name = "grpHd"
        Me.grpHd.Size = New System.Drawing.Size(1282, 166)
        Me.grpHd.TabIndex = 2
        Me.grpHd.TabStop = False
        Me.grpHd.Text = "基本情報"
        '
        'pnlHd
        '
        Me.pnlHd.AutoScroll = True
        Me.pnlHd.Controls.Add(Me.pnlHdLine_4)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_3)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_2)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_1)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHd.Location = New System.Drawing.Point(3, 16)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(1276, 147)
        Me.pnlHd.TabIndex = 0
        '
        'pnlHdLine_4
        '
        Me.pnlHdLine_4.Controls.Add(Me.txtSoukoCd)
        Me.pnlHdLine_4.Controls.Add(Me.lblUkeireTanka_Jur)
        Me.pnlHdLine_4.Controls.Add(Me.lblUkeireTankaJur_Title)
        Me.pnlHdLine_4.Controls.Add(Me.lblUkeireKin)
        Me.pnlHdLine_4.Controls.Add(Me.lblUkeireTanka_Insu)
        Me.pnlHdLine_4.Controls.Add(Me.lblUkeireKin_Title)
        Me.pnlHdLine_4.Controls.Add(Me.lblUkeireTankaInsu_Title)
        Me.pnlHdLine_4.Controls.Add(Me.lblJur_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtJur)
        Me.pnlHdLine_4.Controls.Add(Me.lblInsu_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtInsu)
        Me.pnlHdLine_4.Controls.Add(Me.lblTaniJur_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtTaniJur)
        Me.pnlHdLine_4.Controls.Add(Me.lblSoukoRm_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtSunpou_4)
        Me.pnlHdLine_4.Controls.Add(Me.lblSunpou_4_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtSunpou_3)
        Me.pnlHdLine_4.Controls.Add(Me.lblSunpou_3_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtSunpou_2)
        Me.pnlHdLine_4.Controls.Add(Me.lblSunpou_2_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtSunpou_1)
        Me.pnlHdLine_4.Controls.Add(Me.lblSunpou_1_Title)
        Me.pnlHdLine_4.Controls.Add(Me.lblLotRenban)
        Me.pnlHdLine_4.Controls.Add(Me.lblLotRenban_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtLotNo)
        Me.pnlHdLine_4.Controls.Add(Me.lblLotNo_Title)
        Me.pnlHdLine_4.Controls.Add(Me.lblSoukoRm)
        Me.pnlHdLine_4.Controls.Add(Me.lblSoukoCd_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtEndYmd)
        Me.pnlHdLine_4.Controls.Add(Me.lblEndYmd_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtStartYmd)
        Me.pnlHdLine_4.Controls.Add(Me.lblStartYmd_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtYoteiYmd)
        Me.pnlHdLine_4.Controls.Add(Me.lblYoteiYmd_Title)
        Me.pnlHdLine_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_4.Location = New System.Drawing.Point(0, 63)
        Me.pnlHdLine_4.Name = "pnlHdLine_4"
        Me.pnlHdLine_4.Size = New System.Drawing.Size(1276, 82)
        Me.pnlHdLine_4.TabIndex = 3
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
        Me.txtSoukoCd.Location = New System.Drawing.Point(391, 20)
        Me.txtSoukoCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtSoukoCd.Size = New System.Drawing.Size(100, 19)
        Me.txtSoukoCd.TabIndex = 3
        Me.txtSoukoCd.Text = "XXXX"
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'lblUkeireTanka_Jur
        '
        Me.lblUkeireTanka_Jur.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblUkeireTanka_Jur.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUkeireTanka_Jur.ForeColor = System.Drawing.Color.Black
        Me.lblUkeireTanka_Jur.Location = New System.Drawing.Point(994, 60)
        Me.lblUkeireTanka_Jur.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblUkeireTanka_Jur.Name = "lblUkeireTanka_Jur"
        Me.lblUkeireTanka_Jur.Size = New System.Drawing.Size(126, 19)
        Me.lblUkeireTanka_Jur.TabIndex = 41
        Me.lblUkeireTanka_Jur.Text = "9,999,999.9999"
        Me.lblUkeireTanka_Jur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUkeireTankaJur_Title
        '
        Me.lblUkeireTankaJur_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblUkeireTankaJur_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUkeireTankaJur_Title.ForeColor = System.Drawing.Color.Black
        Me.lblUkeireTankaJur_Title.Location = New System.Drawing.Point(994, 41)
        Me.lblUkeireTankaJur_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblUkeireTankaJur_Title.Name = "lblUkeireTankaJur_Title"
        Me.lblUkeireTankaJur_Title.Size = New System.Drawing.Size(126, 19)
        Me.lblUkeireTankaJur_Title.TabIndex = 40
        Me.lblUkeireTankaJur_Title.Text = "受入重量単価"
        Me.lblUkeireTankaJur_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUkeireKin
        '
        Me.lblUkeireKin.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblUkeireKin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUkeireKin.ForeColor = System.Drawing.Color.Black
        Me.lblUkeireKin.Location = New System.Drawing.Point(868, 21)
        Me.lblUkeireKin.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblUkeireKin.Name = "lblUkeireKin"
        Me.lblUkeireKin.Size = New System.Drawing.Size(126, 19)
        Me.lblUkeireKin.TabIndex = 39
        Me.lblUkeireKin.Text = "999,999,999"
        Me.lblUkeireKin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUkeireTanka_Insu
        '
        Me.lblUkeireTanka_Insu.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblUkeireTanka_Insu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUkeireTanka_Insu.ForeColor = System.Drawing.Color.Black
        Me.lblUkeireTanka_Insu.Location = New System.Drawing.Point(868, 60)
        Me.lblUkeireTanka_Insu.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblUkeireTanka_Insu.Name = "lblUkeireTanka_Insu"
        Me.lblUkeireTanka_Insu.Size = New System.Drawing.Size(126, 19)
        Me.lblUkeireTanka_Insu.TabIndex = 38
        Me.lblUkeireTanka_Insu.Text = "9,999,999.9999"
        Me.lblUkeireTanka_Insu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUkeireKin_Title
        '
        Me.lblUkeireKin_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblUkeireKin_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUkeireKin_Title.ForeColor = System.Drawing.Color.Black
        Me.lblUkeireKin_Title.Location = New System.Drawing.Point(868, 2)
        Me.lblUkeireKin_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblUkeireKin_Title.Name = "lblUkeireKin_Title"
        Me.lblUkeireKin_Title.Size = New System.Drawing.Size(126, 19)
        Me.lblUkeireKin_Title.TabIndex = 37
        Me.lblUkeireKin_Title.Text = "受入金額"
        Me.lblUkeireKin_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUkeireTankaInsu_Title
        '
        Me.lblUkeireTankaInsu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblUkeireTankaInsu_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUkeireTankaInsu_Title.ForeColor = System.Drawing.Color.Black
        Me.lblUkeireTankaInsu_Title.Location = New System.Drawing.Point(868, 41)
        Me.lblUkeireTankaInsu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblUkeireTankaInsu_Title.Name = "lblUkeireTankaInsu_Title"
        Me.lblUkeireTankaInsu_Title.Size = New System.Drawing.Size(126, 19)
        Me.lblUkeireTankaInsu_Title.TabIndex = 35
        Me.lblUkeireTankaInsu_Title.Text = "受入員数単価"
        Me.lblUkeireTankaInsu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJur_Title
        '
        Me.lblJur_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJur_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblJur_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJur_Title.Location = New System.Drawing.Point(743, 41)
        Me.lblJur_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJur_Title.Name = "lblJur_Title"
        Me.lblJur_Title.Size = New System.Drawing.Size(125, 19)
        Me.lblJur_Title.TabIndex = 33
        Me.lblJur_Title.Text = "生産重量"
        Me.lblJur_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtJur
        '
        Me.txtJur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJur.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtJur.DisabledForeColor = System.Drawing.Color.Black
        Me.txtJur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJur.HighlightText = True
        Me.txtJur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJur.Location = New System.Drawing.Point(743, 60)
        Me.txtJur.Name = "txtJur"
        Me.txtJur.orgDisableArrowKeys = True
        Me.txtJur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtJur.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtJur.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtJur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton16})
        Me.txtJur.Size = New System.Drawing.Size(126, 19)
        Me.txtJur.Spin.AllowSpin = False
        Me.txtJur.TabIndex = 11
        Me.txtJur.Value = New Decimal(New Integer() {1215752191, 23, 0, 262144})
        '
        'DropDownButton16
        '
        Me.DropDownButton16.Name = "DropDownButton16"
        '
        'lblInsu_Title
        '
        Me.lblInsu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInsu_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInsu_Title.ForeColor = System.Drawing.Color.Black
        Me.lblInsu_Title.Location = New System.Drawing.Point(617, 41)
        Me.lblInsu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblInsu_Title.Name = "lblInsu_Title"
        Me.lblInsu_Title.Size = New System.Drawing.Size(126, 19)
        Me.lblInsu_Title.TabIndex = 31
        Me.lblInsu_Title.Text = "生産員数"
        Me.lblInsu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInsu
        '
        Me.txtInsu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInsu.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtInsu.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtInsu.DisabledForeColor = System.Drawing.Color.Black
        Me.txtInsu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtInsu.HighlightText = True
        Me.txtInsu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInsu.Location = New System.Drawing.Point(617, 60)
        Me.txtInsu.Name = "txtInsu"
        Me.txtInsu.orgDisableArrowKeys = True
        Me.txtInsu.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtInsu.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtInsu.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtInsu.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton15})
        Me.txtInsu.Size = New System.Drawing.Size(126, 19)
        Me.txtInsu.Spin.AllowSpin = False
        Me.txtInsu.TabIndex = 10
        Me.txtInsu.Value = New Decimal(New Integer() {1215752191, 23, 0, 262144})
        '
        'DropDownButton15
        '
        Me.DropDownButton15.Name = "DropDownButton15"
        '
        'lblTaniJur_Title
        '
        Me.lblTaniJur_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTaniJur_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTaniJur_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTaniJur_Title.Location = New System.Drawing.Point(491, 41)
        Me.lblTaniJur_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTaniJur_Title.Name = "lblTaniJur_Title"
        Me.lblTaniJur_Title.Size = New System.Drawing.Size(126, 19)
        Me.lblTaniJur_Title.TabIndex = 29
        Me.lblTaniJur_Title.Text = "単位重量"
        Me.lblTaniJur_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTaniJur
        '
        Me.txtTaniJur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTaniJur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtTaniJur.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTaniJur.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTaniJur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTaniJur.HighlightText = True
        Me.txtTaniJur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTaniJur.Location = New System.Drawing.Point(491, 60)
        Me.txtTaniJur.Name = "txtTaniJur"
        Me.txtTaniJur.orgDisableArrowKeys = True
        Me.txtTaniJur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtTaniJur.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtTaniJur.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtTaniJur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton14})
        Me.txtTaniJur.Size = New System.Drawing.Size(126, 19)
        Me.txtTaniJur.Spin.AllowSpin = False
        Me.txtTaniJur.TabIndex = 9
        Me.txtTaniJur.Value = New Decimal(New Integer() {1215752191, 23, 0, 262144})
        '
        'DropDownButton14
        '
        Me.DropDownButton14.Name = "DropDownButton14"
        '
        'lblSoukoRm_Title
        '
        Me.lblSoukoRm_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSoukoRm_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSoukoRm_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSoukoRm_Title.Location = New System.Drawing.Point(491, 2)
        Me.lblSoukoRm_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSoukoRm_Title.Name = "lblSoukoRm_Title"
        Me.lblSoukoRm_Title.Size = New System.Drawing.Size(126, 19)
        Me.lblSoukoRm_Title.TabIndex = 27
        Me.lblSoukoRm_Title.Text = "倉庫略名"
        Me.lblSoukoRm_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_4
        '
        Me.txtSunpou_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou_4.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou_4.HighlightText = True
        Me.txtSunpou_4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_4.Location = New System.Drawing.Point(391, 60)
        Me.txtSunpou_4.Name = "txtSunpou_4"
        Me.txtSunpou_4.orgDisableArrowKeys = True
        Me.txtSunpou_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtSunpou_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtSunpou_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtSunpou_4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton13})
        Me.txtSunpou_4.Size = New System.Drawing.Size(100, 19)
        Me.txtSunpou_4.Spin.AllowSpin = False
        Me.txtSunpou_4.TabIndex = 8
        Me.txtSunpou_4.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'DropDownButton13
        '
        Me.DropDownButton13.Name = "DropDownButton13"
        '
        'lblSunpou_4_Title
        '
        Me.lblSunpou_4_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSunpou_4_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSunpou_4_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou_4_Title.Location = New System.Drawing.Point(391, 41)
        Me.lblSunpou_4_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou_4_Title.Name = "lblSunpou_4_Title"
        Me.lblSunpou_4_Title.Size = New System.Drawing.Size(100, 19)
        Me.lblSunpou_4_Title.TabIndex = 25
        Me.lblSunpou_4_Title.Text = "長さ"
        Me.lblSunpou_4_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_3
        '
        Me.txtSunpou_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou_3.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou_3.HighlightText = True
        Me.txtSunpou_3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_3.Location = New System.Drawing.Point(291, 60)
        Me.txtSunpou_3.Name = "txtSunpou_3"
        Me.txtSunpou_3.orgDisableArrowKeys = True
        Me.txtSunpou_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtSunpou_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtSunpou_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtSunpou_3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtSunpou_3.Size = New System.Drawing.Size(100, 19)
        Me.txtSunpou_3.Spin.AllowSpin = False
        Me.txtSunpou_3.TabIndex = 7
        Me.txtSunpou_3.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'lblSunpou_3_Title
        '
        Me.lblSunpou_3_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSunpou_3_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSunpou_3_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou_3_Title.Location = New System.Drawing.Point(291, 41)
        Me.lblSunpou_3_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou_3_Title.Name = "lblSunpou_3_Title"
        Me.lblSunpou_3_Title.Size = New System.Drawing.Size(100, 19)
        Me.lblSunpou_3_Title.TabIndex = 23
        Me.lblSunpou_3_Title.Text = "寸法３"
        Me.lblSunpou_3_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_2
        '
        Me.txtSunpou_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou_2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou_2.HighlightText = True
        Me.txtSunpou_2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_2.Location = New System.Drawing.Point(191, 60)
        Me.txtSunpou_2.Name = "txtSunpou_2"
        Me.txtSunpou_2.orgDisableArrowKeys = True
        Me.txtSunpou_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtSunpou_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtSunpou_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtSunpou_2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtSunpou_2.Size = New System.Drawing.Size(100, 19)
        Me.txtSunpou_2.Spin.AllowSpin = False
        Me.txtSunpou_2.TabIndex = 6
        Me.txtSunpou_2.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'lblSunpou_2_Title
        '
        Me.lblSunpou_2_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSunpou_2_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSunpou_2_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou_2_Title.Location = New System.Drawing.Point(191, 41)
        Me.lblSunpou_2_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou_2_Title.Name = "lblSunpou_2_Title"
        Me.lblSunpou_2_Title.Size = New System.Drawing.Size(100, 19)
        Me.lblSunpou_2_Title.TabIndex = 21
        Me.lblSunpou_2_Title.Text = "寸法２"
        Me.lblSunpou_2_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_1
        '
        Me.txtSunpou_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou_1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSunpou_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou_1.HighlightText = True
        Me.txtSunpou_1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_1.Location = New System.Drawing.Point(91, 60)
        Me.txtSunpou_1.Name = "txtSunpou_1"
        Me.txtSunpou_1.orgDisableArrowKeys = True
        Me.txtSunpou_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtSunpou_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtSunpou_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtSunpou_1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtSunpou_1.Size = New System.Drawing.Size(100, 19)
        Me.txtSunpou_1.Spin.AllowSpin = False
        Me.txtSunpou_1.TabIndex = 5
        Me.txtSunpou_1.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'lblSunpou_1_Title
        '
        Me.lblSunpou_1_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSunpou_1_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSunpou_1_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou_1_Title.Location = New System.Drawing.Point(91, 41)
        Me.lblSunpou_1_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou_1_Title.Name = "lblSunpou_1_Title"
        Me.lblSunpou_1_Title.Size = New System.Drawing.Size(100, 19)
        Me.lblSunpou_1_Title.TabIndex = 19
        Me.lblSunpou_1_Title.Text = "寸法１"
        Me.lblSunpou_1_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLotRenban
        '
        Me.lblLotRenban.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblLotRenban.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLotRenban.ForeColor = System.Drawing.Color.Black
        Me.lblLotRenban.Location = New System.Drawing.Point(743, 21)
        Me.lblLotRenban.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblLotRenban.Name = "lblLotRenban"
        Me.lblLotRenban.Size = New System.Drawing.Size(125, 19)
        Me.lblLotRenban.TabIndex = 18
        Me.lblLotRenban.Text = "123456789012"
        Me.lblLotRenban.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLotRenban_Title
        '
        Me.lblLotRenban_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblLotRenban_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLotRenban_Title.ForeColor = System.Drawing.Color.Black
        Me.lblLotRenban_Title.Location = New System.Drawing.Point(743, 2)
        Me.lblLotRenban_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblLotRenban_Title.Name = "lblLotRenban_Title"
        Me.lblLotRenban_Title.Size = New System.Drawing.Size(125, 19)
        Me.lblLotRenban_Title.TabIndex = 17
        Me.lblLotRenban_Title.Text = "LOT連番"
        Me.lblLotRenban_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLotNo
        '
        Me.txtLotNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtLotNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtLotNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLotNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLotNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtLotNo.DropDown.AllowDrop = False
        Me.txtLotNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtLotNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtLotNo.HighlightText = True
        Me.txtLotNo.Location = New System.Drawing.Point(617, 21)
        Me.txtLotNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtLotNo.Name = "txtLotNo"
        Me.GcShortcut1.SetShortcuts(Me.txtLotNo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtLotNo}, New String() {"ShortcutClear"}))
        Me.txtLotNo.Size = New System.Drawing.Size(126, 19)
        Me.txtLotNo.TabIndex = 4
        Me.txtLotNo.Text = "XXXXXXXXXQXX"
        '
        'lblLotNo_Title
        '
        Me.lblLotNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblLotNo_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLotNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblLotNo_Title.Location = New System.Drawing.Point(617, 2)
        Me.lblLotNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblLotNo_Title.Name = "lblLotNo_Title"
        Me.lblLotNo_Title.Size = New System.Drawing.Size(126, 19)
        Me.lblLotNo_Title.TabIndex = 15
        Me.lblLotNo_Title.Text = "LOTNo"
        Me.lblLotNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSoukoRm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSoukoRm.ForeColor = System.Drawing.Color.Black
        Me.lblSoukoRm.Location = New System.Drawing.Point(491, 21)
        Me.lblSoukoRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(126, 19)
        Me.lblSoukoRm.TabIndex = 14
        Me.lblSoukoRm.Text = "ＫＫＫＫＱ"
        Me.lblSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSoukoCd_Title
        '
        Me.lblSoukoCd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSoukoCd_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSoukoCd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSoukoCd_Title.Location = New System.Drawing.Point(391, 2)
        Me.lblSoukoCd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSoukoCd_Title.Name = "lblSoukoCd_Title"
        Me.lblSoukoCd_Title.Size = New System.Drawing.Size(100, 19)
        Me.lblSoukoCd_Title.TabIndex = 13
        Me.lblSoukoCd_Title.Text = "倉庫ｺｰﾄﾞ"
        Me.lblSoukoCd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEndYmd
        '
        Me.txtEndYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEndYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEndYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtEndYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEndYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEndYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtEndYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndYmd.Location = New System.Drawing.Point(291, 21)
        Me.txtEndYmd.Name = "txtEndYmd"
        Me.txtEndYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtEndYmd.orgMaxValue = "9999/12/31"
        Me.txtEndYmd.orgMinValue = "0001/01/01"
        Me.txtEndYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEndYmd.Size = New System.Drawing.Size(100, 19)
        Me.txtEndYmd.TabIndex = 2
        Me.txtEndYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'lblEndYmd_Title
        '
        Me.lblEndYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblEndYmd_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEndYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblEndYmd_Title.Location = New System.Drawing.Point(291, 2)
        Me.lblEndYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblEndYmd_Title.Name = "lblEndYmd_Title"
        Me.lblEndYmd_Title.Size = New System.Drawing.Size(100, 19)
        Me.lblEndYmd_Title.TabIndex = 10
        Me.lblEndYmd_Title.Text = "完成日"
        Me.lblEndYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtStartYmd
        '
        Me.txtStartYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtStartYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtStartYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtStartYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtStartYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtStartYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmd.Location = New System.Drawing.Point(191, 21)
        Me.txtStartYmd.Name = "txtStartYmd"
        Me.txtStartYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtStartYmd.orgMaxValue = "9999/12/31"
        Me.txtStartYmd.orgMinValue = "0001/01/01"
        Me.txtStartYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmd.Size = New System.Drawing.Size(100, 19)
        Me.txtStartYmd.TabIndex = 1
        Me.txtStartYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'lblStartYmd_Title
        '
        Me.lblStartYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblStartYmd_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStartYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblStartYmd_Title.Location = New System.Drawing.Point(191, 2)
        Me.lblStartYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblStartYmd_Title.Name = "lblStartYmd_Title"
        Me.lblStartYmd_Title.Size = New System.Drawing.Size(100, 19)
        Me.lblStartYmd_Title.TabIndex = 8
        Me.lblStartYmd_Title.Text = "開始日"
        Me.lblStartYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtYoteiYmd
        '
        Me.txtYoteiYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtYoteiYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYoteiYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtYoteiYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtYoteiYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtYoteiYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtYoteiYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoteiYmd.Location = New System.Drawing.Point(91, 21)
        Me.txtYoteiYmd.Name = "txtYoteiYmd"
        Me.txtYoteiYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtYoteiYmd.orgMaxValue = "9999/12/31"
        Me.txtYoteiYmd.orgMinValue = "0001/01/01"
        Me.txtYoteiYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtYoteiYmd.Size = New System.Drawing.Size(100, 19)
        Me.txtYoteiYmd.TabIndex = 0
        Me.txtYoteiYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'lblYoteiYmd_Title
        '
        Me.lblYoteiYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblYoteiYmd_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblYoteiYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblYoteiYmd_Title.Location = New System.Drawing.Point(91, 2)
        Me.lblYoteiYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblYoteiYmd_Title.Name = "lblYoteiYmd_Title"
        Me.lblYoteiYmd_Title.Size = New System.Drawing.Size(100, 19)
        Me.lblYoteiYmd_Title.TabIndex = 6
        Me.lblYoteiYmd_Title.Text = "完成予定日"
        Me.lblYoteiYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_3
        '
        Me.pnlHdLine_3.Controls.Add(Me.lblPrdState_Title)
        Me.pnlHdLine_3.Controls.Add(Me.pnlprdState)
        Me.pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_3.Location = New System.Drawing.Point(0, 42)
        Me.pnlHdLine_3.Name = "pnlHdLine_3"
        Me.pnlHdLine_3.Size = New System.Drawing.Size(1276, 21)
        Me.pnlHdLine_3.TabIndex = 2
        '
        'lblPrdState_Title
        '
        Me.lblPrdState_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblPrdState_Title.ForeColor = System.Drawing.Color.Black
        Me.lblPrdState_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblPrdState_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblPrdState_Title.Name = "lblPrdState_Title"
        Me.lblPrdState_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblPrdState_Title.TabIndex = 4
        Me.lblPrdState_Title.Text = "状況"
        Me.lblPrdState_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlprdState
        '
        Me.pnlprdState.BackColor = System.Drawing.Color.Transparent
        Me.pnlprdState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlprdState.Controls.Add(Me.radPrdState_Finish)
        Me.pnlprdState.Controls.Add(Me.radPrdState_Start)
        Me.pnlprdState.Controls.Add(Me.radPrdState_Mi)
        Me.pnlprdState.Location = New System.Drawing.Point(91, 1)
        Me.pnlprdState.Name = "pnlprdState"
        Me.pnlprdState.Size = New System.Drawing.Size(319, 19)
        Me.pnlprdState.TabIndex = 5
        '
        'radPrdState_Finish
        '
        Me.radPrdState_Finish.AutoSize = True
        Me.radPrdState_Finish.Location = New System.Drawing.Point(206, 0)
        Me.radPrdState_Finish.Name = "radPrdState_Finish"
        Me.radPrdState_Finish.Size = New System.Drawing.Size(53, 17)
        Me.radPrdState_Finish.TabIndex = 2
        Me.radPrdState_Finish.Text = "完成"
        Me.radPrdState_Finish.UseVisualStyleBackColor = True
        '
        'radPrdState_Start
        '
        Me.radPrdState_Start.AutoSize = True
        Me.radPrdState_Start.Location = New System.Drawing.Point(102, 0)
        Me.radPrdState_Start.Name = "radPrdState_Start"
        Me.radPrdState_Start.Size = New System.Drawing.Size(67, 17)
        Me.radPrdState_Start.TabIndex = 1
        Me.radPrdState_Start.Text = "生産中"
        Me.radPrdState_Start.UseVisualStyleBackColor = True
        '
        'radPrdState_Mi
        '
        Me.radPrdState_Mi.AutoSize = True
        Me.radPrdState_Mi.Checked = True
        Me.radPrdState_Mi.Location = New System.Drawing.Point(4, 0)
        Me.radPrdState_Mi.Name = "radPrdState_Mi"
        Me.radPrdState_Mi.Size = New System.Drawing.Size(67, 17)
        Me.radPrdState_Mi.TabIndex = 0
        Me.radPrdState_Mi.TabStop = True
        Me.radPrdState_Mi.Text = "未着手"
        Me.radPrdState_Mi.UseVisualStyleBackColor = True
        '
        'pnlHdLine_2
        '
        Me.pnlHdLine_2.Controls.Add(Me.lblJyuInfo)
        Me.pnlHdLine_2.Controls.Add(Me.txtJyuNo_Hd)
        Me.pnlHdLine_2.Controls.Add(Me.Label1)
        Me.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlHdLine_2.Name = "pnlHdLine_2"
        Me.pnlHdLine_2.Size = New System.Drawing.Size(1276, 21)
        Me.pnlHdLine_2.TabIndex = 1
        '
        'lblJyuInfo
        '
        Me.lblJyuInfo.AutoSize = True
        Me.lblJyuInfo.ForeColor = System.Drawing.Color.Blue
        Me.lblJyuInfo.Location = New System.Drawing.Point(200, 4)
        Me.lblJyuInfo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuInfo.Name = "lblJyuInfo"
        Me.lblJyuInfo.Size = New System.Drawing.Size(567, 13)
        Me.lblJyuInfo.TabIndex = 18
        Me.lblJyuInfo.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.lblJyuInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJyuNo_Hd
        '
        Me.txtJyuNo_Hd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJyuNo_Hd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJyuNo_Hd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNo_Hd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtJyuNo_Hd.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNo_Hd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtJyuNo_Hd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtJyuNo_Hd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJyuNo_Hd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJyuNo_Hd.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNo_Hd.Format = "Aa9"
        Me.txtJyuNo_Hd.HighlightText = True
        Me.txtJyuNo_Hd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNo_Hd.Location = New System.Drawing.Point(91, 1)
        Me.txtJyuNo_Hd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtJyuNo_Hd.MaxLength = 9
        Me.txtJyuNo_Hd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNo_Hd.Name = "txtJyuNo_Hd"
        Me.txtJyuNo_Hd.ReadOnly = True
        Me.txtJyuNo_Hd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtJyuNo_Hd.Size = New System.Drawing.Size(101, 19)
        Me.txtJyuNo_Hd.TabIndex = 0
        Me.txtJyuNo_Hd.Text = "XXXXQXXXX"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(0, 1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 19)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "受注No"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_1
        '
        Me.pnlHdLine_1.Controls.Add(Me.lblMemo)
        Me.pnlHdLine_1.Controls.Add(Me.lblTanto_Title)
        Me.pnlHdLine_1.Controls.Add(Me.txtDenYmd)
        Me.pnlHdLine_1.Controls.Add(Me.btnMemo)
        Me.pnlHdLine_1.Controls.Add(Me.lblTanRm)
        Me.pnlHdLine_1.Controls.Add(Me.lblDenYmd_Title)
        Me.pnlHdLine_1.Controls.Add(Me.lblJigyou_Title)
        Me.pnlHdLine_1.Controls.Add(Me.txtTanCd)
        Me.pnlHdLine_1.Controls.Add(Me.lblJigyouRm)
        Me.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlHdLine_1.Name = "pnlHdLine_1"
        Me.pnlHdLine_1.Size = New System.Drawing.Size(1276, 21)
        Me.pnlHdLine_1.TabIndex = 0
        '
        'lblMemo
        '
        Me.lblMemo.AutoSize = True
        Me.lblMemo.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo.Location = New System.Drawing.Point(785, 4)
        Me.lblMemo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(77, 13)
        Me.lblMemo.TabIndex = 17
        Me.lblMemo.Text = "ＫＫＫＫＱ"
        Me.lblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanto_Title
        '
        Me.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanto_Title.Location = New System.Drawing.Point(217, 1)
        Me.lblTanto_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanto_Title.Name = "lblTanto_Title"
        Me.lblTanto_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTanto_Title.TabIndex = 0
        Me.lblTanto_Title.Text = "担当者"
        Me.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtDenYmd.Location = New System.Drawing.Point(91, 1)
        Me.txtDenYmd.Name = "txtDenYmd"
        Me.txtDenYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtDenYmd.orgMaxValue = "9999/12/31"
        Me.txtDenYmd.orgMinValue = "0001/01/01"
        Me.txtDenYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtDenYmd.TabIndex = 0
        Me.txtDenYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'btnMemo
        '
        Me.btnMemo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMemo.ForeColor = System.Drawing.Color.White
        Me.btnMemo.Location = New System.Drawing.Point(685, 0)
        Me.btnMemo.Name = "btnMemo"
        Me.btnMemo.Size = New System.Drawing.Size(94, 21)
        Me.btnMemo.TabIndex = 2
        Me.btnMemo.Text = "メモ 有"
        Me.btnMemo.UseVisualStyleBackColor = False
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(387, 4)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblTanRm.TabIndex = 2
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDenYmd_Title
        '
        Me.lblDenYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblDenYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenYmd_Title.TabIndex = 2
        Me.lblDenYmd_Title.Text = "伝票日付"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJigyou_Title
        '
        Me.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJigyou_Title.Location = New System.Drawing.Point(495, 1)
        Me.lblJigyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyou_Title.Name = "lblJigyou_Title"
        Me.lblJigyou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJigyou_Title.TabIndex = 3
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
        Me.txtTanCd.Location = New System.Drawing.Point(308, 1)
        Me.txtTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtTanCd.Size = New System.Drawing.Size(75, 19)
        Me.txtTanCd.TabIndex = 1
        Me.txtTanCd.Text = "XXXX"
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'lblJigyouRm
        '
        Me.lblJigyouRm.AutoSize = True
        Me.lblJigyouRm.ForeColor = System.Drawing.Color.Black
        Me.lblJigyouRm.Location = New System.Drawing.Point(589, 4)
        Me.lblJigyouRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyouRm.Name = "lblJigyouRm"
        Me.lblJigyouRm.Size = New System.Drawing.Size(77, 13)
        Me.lblJigyouRm.TabIndex = 4
        Me.lblJigyouRm.Text = "ＫＫＫＫＱ"
        Me.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 566)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1284, 27)
        Me.pnlSetumei.TabIndex = 2
        '
        'lblSetumei
        '
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1284, 27)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpBd
        '
        Me.grpBd.BackColor = System.Drawing.Color.Transparent
        Me.grpBd.Controls.Add(Me.pnlBd_Spd)
        Me.grpBd.Controls.Add(Me.pnlBd_Total)
        Me.grpBd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBd.Location = New System.Drawing.Point(0, 230)
        Me.grpBd.Name = "grpBd"
        Me.grpBd.Size = New System.Drawing.Size(1282, 300)
        Me.grpBd.TabIndex = 3
        Me.grpBd.TabStop = False
        Me.grpBd.Text = "明細情報"
        '
        'pnlBd_Spd
        '
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorStr_Cd)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Tani)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Hinsyu)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Denku)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorNum)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorStr_Nm)
        Me.pnlBd_Spd.Controls.Add(Me.spd1)
        Me.pnlBd_Spd.Controls.Add(Me.Panel1)
        Me.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBd_Spd.Location = New System.Drawing.Point(3, 16)
        Me.pnlBd_Spd.Name = "pnlBd_Spd"
        Me.pnlBd_Spd.Size = New System.Drawing.Size(1276, 268)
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
        Me.txtEditorStr_Cd.Location = New System.Drawing.Point(160, 90)
        Me.txtEditorStr_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEditorStr_Cd.Name = "txtEditorStr_Cd"
        Me.txtEditorStr_Cd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtEditorStr_Cd.Size = New System.Drawing.Size(61, 19)
        Me.txtEditorStr_Cd.TabIndex = 1
        Me.txtEditorStr_Cd.Text = "XXXXQ"
        Me.txtEditorStr_Cd.Visible = False
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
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
        Me.cboEditor_Tani.Location = New System.Drawing.Point(789, 90)
        Me.cboEditor_Tani.Name = "cboEditor_Tani"
        Me.cboEditor_Tani.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Tani.Size = New System.Drawing.Size(50, 19)
        Me.cboEditor_Tani.Spin.AllowSpin = False
        Me.cboEditor_Tani.TabIndex = 8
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
        Me.cboEditor_Hinsyu.Location = New System.Drawing.Point(725, 90)
        Me.cboEditor_Hinsyu.Name = "cboEditor_Hinsyu"
        Me.cboEditor_Hinsyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Hinsyu.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Hinsyu.Spin.AllowSpin = False
        Me.cboEditor_Hinsyu.TabIndex = 7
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
        Me.cboEditor_Denku.Location = New System.Drawing.Point(587, 90)
        Me.cboEditor_Denku.Name = "cboEditor_Denku"
        Me.cboEditor_Denku.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Denku.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Denku.Spin.AllowSpin = False
        Me.cboEditor_Denku.TabIndex = 5
        Me.cboEditor_Denku.Visible = False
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
        Me.txtEditorNum.Location = New System.Drawing.Point(345, 90)
        Me.txtEditorNum.Name = "txtEditorNum"
        Me.txtEditorNum.orgDisableArrowKeys = True
        Me.txtEditorNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyFallbackValue
        Me.txtEditorNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtEditorNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtEditorNum.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtEditorNum.Size = New System.Drawing.Size(109, 19)
        Me.txtEditorNum.Spin.AllowSpin = False
        Me.txtEditorNum.TabIndex = 3
        Me.txtEditorNum.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtEditorNum.Visible = False
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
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
        Me.txtEditorStr_Nm.Location = New System.Drawing.Point(235, 90)
        Me.txtEditorStr_Nm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEditorStr_Nm.Name = "txtEditorStr_Nm"
        Me.txtEditorStr_Nm.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtEditorStr_Nm.Size = New System.Drawing.Size(101, 19)
        Me.txtEditorStr_Nm.TabIndex = 2
        Me.txtEditorStr_Nm.Text = "ＫＫＫＫＱ"
        Me.txtEditorStr_Nm.Visible = False
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0"
        Me.spd1.AllowUserZoom = False
        Me.spd1.AutoClipboard = False
        Me.spd1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(0, 24)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(1276, 244)
        Me.spd1.TabIndex = 9
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1.SetViewportLeftColumn(0, 0, 4)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 42
        Me.spd1_Main.ColumnHeader.RowCount = 3
        Me.spd1_Main.RowCount = 48
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).CellType = CheckBoxCellType3
        Me.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 0).RowSpan = 4
        Me.spd1_Main.Cells.Get(0, 0).Value = False
        Me.spd1_Main.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 1).Value = "XXXXXXXXXXXX"
        Me.spd1_Main.Cells.Get(0, 2).Value = "XXXXXXXXXQXXXXXXXXXQ▼"
        Me.spd1_Main.Cells.Get(0, 3).Value = "XXXX▼"
        Me.spd1_Main.Cells.Get(0, 5).Value = 999999.99
        Me.spd1_Main.Cells.Get(0, 6).Value = 999999.99
        Me.spd1_Main.Cells.Get(0, 7).Value = 999999.99
        Me.spd1_Main.Cells.Get(0, 8).Value = 999999.99
        Me.spd1_Main.Cells.Get(0, 9).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(0, 10).Value = 9999
        Me.spd1_Main.Cells.Get(0, 11).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(0, 12).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(0, 12).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 15).Value = "X"
        Me.spd1_Main.Cells.Get(0, 16).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(0, 17).Value = 999999999
        Me.spd1_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 3).Value = "XXXX▼"
        Me.spd1_Main.Cells.Get(1, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 4).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 5).Value = 999999.99
        Me.spd1_Main.Cells.Get(1, 6).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 6).Value = 999999.99
        Me.spd1_Main.Cells.Get(1, 7).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 7).Value = 999999.99
        Me.spd1_Main.Cells.Get(1, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 8).Value = 999999.99
        Me.spd1_Main.Cells.Get(1, 9).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 9).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(1, 10).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 11).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 11).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(1, 12).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 12).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(1, 12).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(1, 13).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 14).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 15).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 15).Value = "X"
        Me.spd1_Main.Cells.Get(1, 16).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 16).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(1, 17).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 17).Value = 999999999
        Me.spd1_Main.Cells.Get(2, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 3).Value = "XXXX▼"
        Me.spd1_Main.Cells.Get(2, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 4).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(2, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 5).Value = 999999.99
        Me.spd1_Main.Cells.Get(2, 6).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 6).Value = 999999.99
        Me.spd1_Main.Cells.Get(2, 7).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 7).Value = 999999.99
        Me.spd1_Main.Cells.Get(2, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 8).Value = 999999.99
        Me.spd1_Main.Cells.Get(2, 9).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 9).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(2, 10).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 11).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 11).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(2, 12).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 12).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(2, 12).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(2, 13).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 14).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 15).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(2, 15).Value = "X"
        Me.spd1_Main.Cells.Get(2, 16).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 16).Value = 9999999.9999
        Me.spd1_Main.Cells.Get(2, 17).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd1_Main.Cells.Get(2, 17).Value = 999999999
        Me.spd1_Main.Cells.Get(3, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(3, 1).Value = 999
        Me.spd1_Main.Cells.Get(3, 2).Value = "ＫＫＫＫＫＫＫＫＫＱ・・・"
        Me.spd1_Main.Cells.Get(3, 3).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(3, 3).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(3, 5).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(3, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(3, 5).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(3, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(3, 8).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(3, 10).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(3, 10).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(3, 10).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(3, 12).Value = "ＫＫ▼"
        Me.spd1_Main.Cells.Get(3, 13).Value = "ＫＫ▼"
        Me.spd1_Main.Cells.Get(3, 14).Value = "ＫＫ▼"
        Me.spd1_Main.Cells.Get(3, 15).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(3, 15).ColumnSpan = 3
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
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "LOTNo"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "寸法１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "寸法２"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "寸法３"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "長さ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "単位重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "構成" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "原"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "払出単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).Value = "払出金額"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 1).Value = "LOT連番"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 2).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 3).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 3).Value = "規格型番"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 5).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 5).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 8).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 8).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 10).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 10).Value = "仕入先略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 12).Value = "単位"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 13).Value = "種別"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 14).Value = "ﾏｰｸ"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 15).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 15).Value = "　"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.ColumnHeader.Rows.Get(1).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 30.0!
        Me.spd1_Main.Columns.Get(1).Label = "LOT連番"
        Me.spd1_Main.Columns.Get(1).Width = 111.0!
        Me.spd1_Main.Columns.Get(2).Label = "品名"
        Me.spd1_Main.Columns.Get(2).Width = 166.0!
        Me.spd1_Main.Columns.Get(3).Label = "規格型番"
        Me.spd1_Main.Columns.Get(3).Width = 67.0!
        Me.spd1_Main.Columns.Get(4).Width = 81.0!
        Me.spd1_Main.Columns.Get(5).Label = "備考"
        Me.spd1_Main.Columns.Get(5).Width = 105.0!
        Me.spd1_Main.Columns.Get(6).Width = 105.0!
        Me.spd1_Main.Columns.Get(7).Width = 105.0!
        Me.spd1_Main.Columns.Get(8).Label = "　"
        Me.spd1_Main.Columns.Get(8).Width = 105.0!
        Me.spd1_Main.Columns.Get(9).Width = 105.0!
        Me.spd1_Main.Columns.Get(10).Label = "仕入先略名"
        Me.spd1_Main.Columns.Get(10).Width = 53.0!
        Me.spd1_Main.Columns.Get(11).Width = 119.0!
        Me.spd1_Main.Columns.Get(12).Label = "単位"
        Me.spd1_Main.Columns.Get(12).Width = 45.0!
        Me.spd1_Main.Columns.Get(13).Label = "種別"
        Me.spd1_Main.Columns.Get(13).Width = 45.0!
        Me.spd1_Main.Columns.Get(14).Label = "ﾏｰｸ"
        Me.spd1_Main.Columns.Get(14).Width = 45.0!
        Me.spd1_Main.Columns.Get(15).Label = "　"
        Me.spd1_Main.Columns.Get(15).Width = 22.0!
        Me.spd1_Main.Columns.Get(16).Width = 104.0!
        Me.spd1_Main.Columns.Get(17).Width = 96.0!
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
        Me.spd1_Main.FrozenColumnCount = 4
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
        Me.spd1_Main.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Rows.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlGyouSetumei_Nyuko)
        Me.Panel1.Controls.Add(Me.pnlGyouSetumei_Kousei)
        Me.Panel1.Controls.Add(Me.pnlGyouSetumei_Zairyou)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1276, 24)
        Me.Panel1.TabIndex = 10
        '
        'pnlGyouSetumei_Nyuko
        '
        Me.pnlGyouSetumei_Nyuko.Controls.Add(Me.lblGyouSetumei_Nyuko_1)
        Me.pnlGyouSetumei_Nyuko.Controls.Add(Me.lblGyouSetumei_Nyuko_2)
        Me.pnlGyouSetumei_Nyuko.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlGyouSetumei_Nyuko.Location = New System.Drawing.Point(327, 0)
        Me.pnlGyouSetumei_Nyuko.Name = "pnlGyouSetumei_Nyuko"
        Me.pnlGyouSetumei_Nyuko.Size = New System.Drawing.Size(180, 24)
        Me.pnlGyouSetumei_Nyuko.TabIndex = 50
        '
        'lblGyouSetumei_Nyuko_1
        '
        Me.lblGyouSetumei_Nyuko_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblGyouSetumei_Nyuko_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGyouSetumei_Nyuko_1.ForeColor = System.Drawing.Color.Black
        Me.lblGyouSetumei_Nyuko_1.Location = New System.Drawing.Point(2, 2)
        Me.lblGyouSetumei_Nyuko_1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGyouSetumei_Nyuko_1.Name = "lblGyouSetumei_Nyuko_1"
        Me.lblGyouSetumei_Nyuko_1.Size = New System.Drawing.Size(90, 19)
        Me.lblGyouSetumei_Nyuko_1.TabIndex = 44
        Me.lblGyouSetumei_Nyuko_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGyouSetumei_Nyuko_2
        '
        Me.lblGyouSetumei_Nyuko_2.AutoSize = True
        Me.lblGyouSetumei_Nyuko_2.Location = New System.Drawing.Point(94, 5)
        Me.lblGyouSetumei_Nyuko_2.Name = "lblGyouSetumei_Nyuko_2"
        Me.lblGyouSetumei_Nyuko_2.Size = New System.Drawing.Size(49, 13)
        Me.lblGyouSetumei_Nyuko_2.TabIndex = 45
        Me.lblGyouSetumei_Nyuko_2.Text = "入庫行"
        '
        'pnlGyouSetumei_Kousei
        '
        Me.pnlGyouSetumei_Kousei.Controls.Add(Me.lblGyouSetumei_Kousei_1)
        Me.pnlGyouSetumei_Kousei.Controls.Add(Me.lblGyouSetumei_Kousei_2)
        Me.pnlGyouSetumei_Kousei.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlGyouSetumei_Kousei.Location = New System.Drawing.Point(157, 0)
        Me.pnlGyouSetumei_Kousei.Name = "pnlGyouSetumei_Kousei"
        Me.pnlGyouSetumei_Kousei.Size = New System.Drawing.Size(170, 24)
        Me.pnlGyouSetumei_Kousei.TabIndex = 49
        '
        'lblGyouSetumei_Kousei_1
        '
        Me.lblGyouSetumei_Kousei_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblGyouSetumei_Kousei_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGyouSetumei_Kousei_1.ForeColor = System.Drawing.Color.Black
        Me.lblGyouSetumei_Kousei_1.Location = New System.Drawing.Point(3, 2)
        Me.lblGyouSetumei_Kousei_1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGyouSetumei_Kousei_1.Name = "lblGyouSetumei_Kousei_1"
        Me.lblGyouSetumei_Kousei_1.Size = New System.Drawing.Size(90, 19)
        Me.lblGyouSetumei_Kousei_1.TabIndex = 42
        Me.lblGyouSetumei_Kousei_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGyouSetumei_Kousei_2
        '
        Me.lblGyouSetumei_Kousei_2.AutoSize = True
        Me.lblGyouSetumei_Kousei_2.Location = New System.Drawing.Point(96, 5)
        Me.lblGyouSetumei_Kousei_2.Name = "lblGyouSetumei_Kousei_2"
        Me.lblGyouSetumei_Kousei_2.Size = New System.Drawing.Size(63, 13)
        Me.lblGyouSetumei_Kousei_2.TabIndex = 43
        Me.lblGyouSetumei_Kousei_2.Text = "構成品行"
        '
        'pnlGyouSetumei_Zairyou
        '
        Me.pnlGyouSetumei_Zairyou.Controls.Add(Me.lblGyouSetumei_Zairyou_1)
        Me.pnlGyouSetumei_Zairyou.Controls.Add(Me.lblGyouSetumei_Zairyou_2)
        Me.pnlGyouSetumei_Zairyou.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlGyouSetumei_Zairyou.Location = New System.Drawing.Point(0, 0)
        Me.pnlGyouSetumei_Zairyou.Name = "pnlGyouSetumei_Zairyou"
        Me.pnlGyouSetumei_Zairyou.Size = New System.Drawing.Size(157, 24)
        Me.pnlGyouSetumei_Zairyou.TabIndex = 48
        '
        'lblGyouSetumei_Zairyou_1
        '
        Me.lblGyouSetumei_Zairyou_1.BackColor = System.Drawing.Color.White
        Me.lblGyouSetumei_Zairyou_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGyouSetumei_Zairyou_1.ForeColor = System.Drawing.Color.Black
        Me.lblGyouSetumei_Zairyou_1.Location = New System.Drawing.Point(2, 2)
        Me.lblGyouSetumei_Zairyou_1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGyouSetumei_Zairyou_1.Name = "lblGyouSetumei_Zairyou_1"
        Me.lblGyouSetumei_Zairyou_1.Size = New System.Drawing.Size(90, 19)
        Me.lblGyouSetumei_Zairyou_1.TabIndex = 46
        Me.lblGyouSetumei_Zairyou_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGyouSetumei_Zairyou_2
        '
        Me.lblGyouSetumei_Zairyou_2.AutoSize = True
        Me.lblGyouSetumei_Zairyou_2.Location = New System.Drawing.Point(95, 5)
        Me.lblGyouSetumei_Zairyou_2.Name = "lblGyouSetumei_Zairyou_2"
        Me.lblGyouSetumei_Zairyou_2.Size = New System.Drawing.Size(49, 13)
        Me.lblGyouSetumei_Zairyou_2.TabIndex = 47
        Me.lblGyouSetumei_Zairyou_2.Text = "材料行"
        '
        'pnlBd_Total
        '
        Me.pnlBd_Total.BackColor = System.Drawing.Color.Transparent
        Me.pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBd_Total.Location = New System.Drawing.Point(3, 284)
        Me.pnlBd_Total.Name = "pnlBd_Total"
        Me.pnlBd_Total.Size = New System.Drawing.Size(1276, 13)
        Me.pnlBd_Total.TabIndex = 1
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMode.ForeColor = System.Drawing.Color.White
        Me.lblMode.Location = New System.Drawing.Point(442, 15)
        Me.lblMode.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(80, 19)
        Me.lblMode.TabIndex = 3
        Me.lblMode.Text = "新規伝票"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mnuSpd
        '
        Me.mnuSpd.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mnuSpd.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuSpd.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRowCopy, Me.mnuRowIns, Me.mnuRowUp, Me.mnuRowDown, Me.ToolStripSeparator1})
        Me.mnuSpd.Name = "ContextMenuStrip1"
        Me.mnuSpd.Size = New System.Drawing.Size(149, 98)
        '
        'mnuRowCopy
        '
        Me.mnuRowCopy.Name = "mnuRowCopy"
        Me.mnuRowCopy.Size = New System.Drawing.Size(148, 22)
        Me.mnuRowCopy.Text = "前行複写"
        '
        'mnuRowIns
        '
        Me.mnuRowIns.Name = "mnuRowIns"
        Me.mnuRowIns.Size = New System.Drawing.Size(148, 22)
        Me.mnuRowIns.Text = "行の挿入"
        Me.mnuRowIns.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuRowUp
        '
        Me.mnuRowUp.Name = "mnuRowUp"
        Me.mnuRowUp.Size = New System.Drawing.Size(148, 22)
        Me.mnuRowUp.Text = "行を上に移動"
        Me.mnuRowUp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuRowDown
        '
        Me.mnuRowDown.Name = "mnuRowDown"
        Me.mnuRowDown.Size = New System.Drawing.Size(148, 22)
        Me.mnuRowDown.Text = "行を下に移動"
        Me.mnuRowDown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(145, 6)
        '
        'lblDenpyoInfo
        '
        Me.lblDenpyoInfo.ForeColor = System.Drawing.Color.Black
        Me.lblDenpyoInfo.Location = New System.Drawing.Point(799, 3)
        Me.lblDenpyoInfo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenpyoInfo.Name = "lblDenpyoInfo"
        Me.lblDenpyoInfo.Size = New System.Drawing.Size(295, 37)
        Me.lblDenpyoInfo.TabIndex = 62
        Me.lblDenpyoInfo.Text = "登録日時:9999/99/99 99:99:99" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力担当者："
        Me.lblDenpyoInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSokuden
        '
        Me.pnlSokuden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSokuden.Controls.Add(Me.chkSokuden_PrdSiji)
        Me.pnlSokuden.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSokuden.Location = New System.Drawing.Point(0, 593)
        Me.pnlSokuden.Name = "pnlSokuden"
        Me.pnlSokuden.Size = New System.Drawing.Size(1284, 21)
        Me.pnlSokuden.TabIndex = 63
        '
        'chkSokuden_PrdSiji
        '
        Me.chkSokuden_PrdSiji.AutoSize = True
        Me.chkSokuden_PrdSiji.Location = New System.Drawing.Point(10, 2)
        Me.chkSokuden_PrdSiji.Name = "chkSokuden_PrdSiji"
        Me.chkSokuden_PrdSiji.Size = New System.Drawing.Size(96, 17)
        Me.chkSokuden_PrdSiji.TabIndex = 0
        Me.chkSokuden_PrdSiji.TabStop = False
        Me.chkSokuden_PrdSiji.Text = "生産指示書"
        Me.chkSokuden_PrdSiji.UseVisualStyleBackColor = True
        '
        'FRM_D61_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1284, 656)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Controls.Add(Me.pnlSokuden)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(598, 552)
        Me.Name = "FRM_D61_001"
        Me.Text = C_GAMEN_NAME
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSokuden, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHd.ResumeLayout(False)
        Me.pnlHd.ResumeLayout(False)
        Me.pnlHdLine_4.ResumeLayout(False)
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInsu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTaniJur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLotNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEndYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYoteiYmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHdLine_3.ResumeLayout(False)
        Me.pnlprdState.ResumeLayout(False)
        Me.pnlprdState.PerformLayout()
        Me.pnlHdLine_2.ResumeLayout(False)
        Me.pnlHdLine_2.PerformLayout()
        CType(Me.txtJyuNo_Hd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHdLine_1.ResumeLayout(False)
        Me.pnlHdLine_1.PerformLayout()
        CType(Me.txtDenYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.grpBd.ResumeLayout(False)
        Me.pnlBd_Spd.ResumeLayout(False)
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Tani, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Hinsyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Denku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.pnlGyouSetumei_Nyuko.ResumeLayout(False)
        Me.pnlGyouSetumei_Nyuko.PerformLayout()
        Me.pnlGyouSetumei_Kousei.ResumeLayout(False)
        Me.pnlGyouSetumei_Kousei.PerformLayout()
        Me.pnlGyouSetumei_Zairyou.ResumeLayout(False)
        Me.pnlGyouSetumei_Zairyou.PerformLayout()
        Me.mnuSpd.ResumeLayout(False)
        Me.pnlSokuden.ResumeLayout(False)
        Me.pnlSokuden.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
