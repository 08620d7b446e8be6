Partial Class FRM_D57_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CultureInfo1 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Dim CellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType9 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim CellType10 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim CellType11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType14 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType15 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType16 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CellType17 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.txtSeibiUriNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblSeibiUriNo_Title = New System.Windows.Forms.Label()
        Me.txtKensyuNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblKensyuNo_Title = New System.Windows.Forms.Label()
        Me.lblToksk_Title = New System.Windows.Forms.Label()
        Me.txtTokskCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton10 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblGenba_Title = New System.Windows.Forms.Label()
        Me.txtGenbaNm1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtTokskNm2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtGenbaCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton12 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtTokskNm1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtGenbaNm2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHenkYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpHd = New System.Windows.Forms.GroupBox()
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblUriYmd_Title = New System.Windows.Forms.Label()
        Me.txtUriYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblSouko_Title = New System.Windows.Forms.Label()
        Me.lblJigyou_Title = New System.Windows.Forms.Label()
        Me.txtLeaseEndYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtKensyuYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblJigyouRm = New System.Windows.Forms.Label()
        Me.lblKensyuYmd_Title = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton()
        Me.btnMemo = New System.Windows.Forms.Button()
        Me.txtTanCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblTanto_Title = New System.Windows.Forms.Label()
        Me.lblMemo = New System.Windows.Forms.Label()
        Me.lblSoukoRm = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.lblLeaseEndYmd_Title = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.pnlSokuden = New System.Windows.Forms.Panel()
        Me.grpBd = New System.Windows.Forms.GroupBox()
        Me.pnlBd_Spd = New System.Windows.Forms.Panel()
        Me.btnEditor_Seibi = New System.Windows.Forms.Button()
        Me.txtEditorYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.btnEditor = New System.Windows.Forms.Button()
        Me.txtEditorStr_Nm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtEditorStr_Cd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtEditorNum = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.bgwKousin = New System.ComponentModel.BackgroundWorker()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.mnuSpd = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRowIns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRowUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRowDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHint = New System.Windows.Forms.ToolStripMenuItem()
        Me.bgwKick_WithWait = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.bgwKick_NoWait = New System.ComponentModel.BackgroundWorker()
        Me.bgwKick_NoWait_Mit = New System.ComponentModel.BackgroundWorker()
        Me.bgwKick_NoWait_Kasi = New System.ComponentModel.BackgroundWorker()
        Me.bgwKick_NoWait_Nhn = New System.ComponentModel.BackgroundWorker()
        Me.lblDenpyoInfo = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.pnlKey.SuspendLayout()
        CType(Me.txtSeibiUriNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensyuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenkYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHd.SuspendLayout()
        Me.pnlHd.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtUriYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLeaseEndYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensyuYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.grpBd.SuspendLayout()
        Me.pnlBd_Spd.SuspendLayout()
        CType(Me.txtEditorYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuSpd.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Controls.Add(Me.lblDenpyoInfo)
        Me.pnlFoot.Location = New System.Drawing.Point(0, 559)
        Me.pnlFoot.Size = New System.Drawing.Size(1004, 42)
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
        Me.btnF11.Text = " "
        '
        'btnF8
        '
        Me.btnF8.Text = "修正"
        '
        'btnF10
        '
        Me.btnF10.Text = " "
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblMode)
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1004, 34)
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
        Me.pnl1.Size = New System.Drawing.Size(1004, 477)
        Me.pnl1.TabIndex = 1
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(456, 3)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(80, 8)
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
        Me.grpKey.Size = New System.Drawing.Size(1002, 87)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "伝票指定"
        '
        'pnlKey
        '
        Me.pnlKey.Controls.Add(Me.btnHyoji)
        Me.pnlKey.Controls.Add(Me.txtSeibiUriNo)
        Me.pnlKey.Controls.Add(Me.lblSeibiUriNo_Title)
        Me.pnlKey.Controls.Add(Me.txtKensyuNo)
        Me.pnlKey.Controls.Add(Me.lblKensyuNo_Title)
        Me.pnlKey.Controls.Add(Me.lblToksk_Title)
        Me.pnlKey.Controls.Add(Me.txtTokskCd)
        Me.pnlKey.Controls.Add(Me.lblGenba_Title)
        Me.pnlKey.Controls.Add(Me.txtGenbaNm1)
        Me.pnlKey.Controls.Add(Me.txtTokskNm2)
        Me.pnlKey.Controls.Add(Me.txtGenbaCd)
        Me.pnlKey.Controls.Add(Me.txtTokskNm1)
        Me.pnlKey.Controls.Add(Me.txtGenbaNm2)
        Me.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKey.Location = New System.Drawing.Point(3, 16)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(996, 68)
        Me.pnlKey.TabIndex = 0
        '
        'btnHyoji
        '
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(815, 40)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(94, 24)
        Me.btnHyoji.TabIndex = 21
        Me.btnHyoji.Text = "表示(F1)"
        Me.btnHyoji.UseVisualStyleBackColor = False
        '
        'txtSeibiUriNo
        '
        Me.txtSeibiUriNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSeibiUriNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSeibiUriNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSeibiUriNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSeibiUriNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSeibiUriNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSeibiUriNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSeibiUriNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSeibiUriNo.Format = "Aa9"
        Me.txtSeibiUriNo.HighlightText = True
        Me.txtSeibiUriNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSeibiUriNo.Location = New System.Drawing.Point(91, 1)
        Me.txtSeibiUriNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtSeibiUriNo.MaxLength = 9
        Me.txtSeibiUriNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSeibiUriNo.Name = "txtSeibiUriNo"
        Me.txtSeibiUriNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtSeibiUriNo.Size = New System.Drawing.Size(90, 19)
        Me.txtSeibiUriNo.TabIndex = 0
        Me.txtSeibiUriNo.Text = "XXXXQXXXX"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'lblSeibiUriNo_Title
        '
        Me.lblSeibiUriNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSeibiUriNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSeibiUriNo_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblSeibiUriNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSeibiUriNo_Title.Name = "lblSeibiUriNo_Title"
        Me.lblSeibiUriNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblSeibiUriNo_Title.TabIndex = 4
        Me.lblSeibiUriNo_Title.Text = "整備売上No"
        Me.lblSeibiUriNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKensyuNo
        '
        Me.txtKensyuNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKensyuNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKensyuNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKensyuNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtKensyuNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKensyuNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKensyuNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensyuNo.Format = "Aa9"
        Me.txtKensyuNo.HighlightText = True
        Me.txtKensyuNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuNo.Location = New System.Drawing.Point(321, 1)
        Me.txtKensyuNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtKensyuNo.MaxLength = 9
        Me.txtKensyuNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKensyuNo.Name = "txtKensyuNo"
        Me.txtKensyuNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtKensyuNo.Size = New System.Drawing.Size(90, 19)
        Me.txtKensyuNo.TabIndex = 1
        Me.txtKensyuNo.Text = "XXXXQXXXX"
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'lblKensyuNo_Title
        '
        Me.lblKensyuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKensyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKensyuNo_Title.Location = New System.Drawing.Point(230, 1)
        Me.lblKensyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKensyuNo_Title.Name = "lblKensyuNo_Title"
        Me.lblKensyuNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblKensyuNo_Title.TabIndex = 2
        Me.lblKensyuNo_Title.Text = "検収No"
        Me.lblKensyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblToksk_Title
        '
        Me.lblToksk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblToksk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblToksk_Title.Location = New System.Drawing.Point(0, 22)
        Me.lblToksk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblToksk_Title.Name = "lblToksk_Title"
        Me.lblToksk_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblToksk_Title.TabIndex = 4
        Me.lblToksk_Title.Text = "得意先"
        Me.lblToksk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskCd.ForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.Format = "Aa9"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(91, 22)
        Me.txtTokskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.ReadOnly = True
        Me.txtTokskCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtTokskCd.Size = New System.Drawing.Size(135, 19)
        Me.txtTokskCd.TabIndex = 4
        Me.txtTokskCd.TabStop = False
        Me.txtTokskCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Enabled = False
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'lblGenba_Title
        '
        Me.lblGenba_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGenba_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGenba_Title.Location = New System.Drawing.Point(0, 43)
        Me.lblGenba_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGenba_Title.Name = "lblGenba_Title"
        Me.lblGenba_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGenba_Title.TabIndex = 7
        Me.lblGenba_Title.Text = "現場"
        Me.lblGenba_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGenbaNm1
        '
        Me.txtGenbaNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGenbaNm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtGenbaNm1.ForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm1.HighlightText = True
        Me.txtGenbaNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm1.Location = New System.Drawing.Point(187, 43)
        Me.txtGenbaNm1.MaxLength = 40
        Me.txtGenbaNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaNm1.Name = "txtGenbaNm1"
        Me.txtGenbaNm1.ReadOnly = True
        Me.txtGenbaNm1.Size = New System.Drawing.Size(290, 19)
        Me.txtGenbaNm1.TabIndex = 8
        Me.txtGenbaNm1.TabStop = False
        Me.txtGenbaNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTokskNm2
        '
        Me.txtTokskNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskNm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskNm2.ForeColor = System.Drawing.Color.Black
        Me.txtTokskNm2.HighlightText = True
        Me.txtTokskNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTokskNm2.Location = New System.Drawing.Point(519, 22)
        Me.txtTokskNm2.MaxLength = 40
        Me.txtTokskNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskNm2.Name = "txtTokskNm2"
        Me.txtTokskNm2.ReadOnly = True
        Me.txtTokskNm2.Size = New System.Drawing.Size(290, 19)
        Me.txtTokskNm2.TabIndex = 6
        Me.txtTokskNm2.TabStop = False
        Me.txtTokskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtGenbaCd
        '
        Me.txtGenbaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGenbaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtGenbaCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtGenbaCd.ForeColor = System.Drawing.Color.Black
        Me.txtGenbaCd.Format = "Aa9"
        Me.txtGenbaCd.HighlightText = True
        Me.txtGenbaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtGenbaCd.Location = New System.Drawing.Point(91, 43)
        Me.txtGenbaCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtGenbaCd.MaxLength = 6
        Me.txtGenbaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaCd.Name = "txtGenbaCd"
        Me.txtGenbaCd.ReadOnly = True
        Me.txtGenbaCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtGenbaCd.Size = New System.Drawing.Size(95, 19)
        Me.txtGenbaCd.TabIndex = 7
        Me.txtGenbaCd.TabStop = False
        Me.txtGenbaCd.Text = "XXXXQX"
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Enabled = False
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'txtTokskNm1
        '
        Me.txtTokskNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskNm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskNm1.ForeColor = System.Drawing.Color.Black
        Me.txtTokskNm1.HighlightText = True
        Me.txtTokskNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTokskNm1.Location = New System.Drawing.Point(229, 22)
        Me.txtTokskNm1.MaxLength = 40
        Me.txtTokskNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskNm1.Name = "txtTokskNm1"
        Me.txtTokskNm1.ReadOnly = True
        Me.txtTokskNm1.Size = New System.Drawing.Size(290, 19)
        Me.txtTokskNm1.TabIndex = 5
        Me.txtTokskNm1.TabStop = False
        Me.txtTokskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtGenbaNm2
        '
        Me.txtGenbaNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGenbaNm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtGenbaNm2.ForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm2.HighlightText = True
        Me.txtGenbaNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm2.Location = New System.Drawing.Point(477, 43)
        Me.txtGenbaNm2.MaxLength = 40
        Me.txtGenbaNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaNm2.Name = "txtGenbaNm2"
        Me.txtGenbaNm2.ReadOnly = True
        Me.txtGenbaNm2.Size = New System.Drawing.Size(290, 19)
        Me.txtGenbaNm2.TabIndex = 9
        Me.txtGenbaNm2.TabStop = False
        Me.txtGenbaNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHenkYmd
        '
        Me.txtHenkYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHenkYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHenkYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHenkYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHenkYmd.Enabled = False
        Me.txtHenkYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHenkYmd.ForeColor = System.Drawing.Color.Black
        Me.txtHenkYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHenkYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYmd.Location = New System.Drawing.Point(91, 23)
        Me.txtHenkYmd.Name = "txtHenkYmd"
        Me.txtHenkYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Minimal
        Me.txtHenkYmd.orgMaxValue = "9999/12/31"
        Me.txtHenkYmd.orgMinValue = "0001/01/01"
        Me.txtHenkYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYmd.ReadOnly = True
        Me.txtHenkYmd.Size = New System.Drawing.Size(95, 19)
        Me.txtHenkYmd.TabIndex = 2
        Me.txtHenkYmd.TabStop = False
        Me.txtHenkYmd.Value = New Date(2010, 6, 11, 0, 0, 0, 0)
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(0, 23)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 19)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "返却日"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpHd
        '
        Me.grpHd.BackColor = System.Drawing.Color.Transparent
        Me.grpHd.Controls.Add(Me.pnlHd)
        Me.grpHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpHd.Location = New System.Drawing.Point(0, 87)
        Me.grpHd.Name = "grpHd"
        Me.grpHd.Size = New System.Drawing.Size(1002, 90)
        Me.grpHd.TabIndex = 2
        Me.grpHd.TabStop = False
        Me.grpHd.Text = "基本情報"
        '
        'pnlHd
        '
        Me.pnlHd.AutoScroll = True
        Me.pnlHd.Controls.Add(Me.Panel1)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHd.Location = New System.Drawing.Point(3, 16)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(996, 71)
        Me.pnlHd.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblUriYmd_Title)
        Me.Panel1.Controls.Add(Me.txtUriYmd)
        Me.Panel1.Controls.Add(Me.txtHenkYmd)
        Me.Panel1.Controls.Add(Me.lblSouko_Title)
        Me.Panel1.Controls.Add(Me.lblJigyou_Title)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtLeaseEndYmd)
        Me.Panel1.Controls.Add(Me.txtKensyuYmd)
        Me.Panel1.Controls.Add(Me.lblJigyouRm)
        Me.Panel1.Controls.Add(Me.lblKensyuYmd_Title)
        Me.Panel1.Controls.Add(Me.txtSoukoCd)
        Me.Panel1.Controls.Add(Me.btnMemo)
        Me.Panel1.Controls.Add(Me.txtTanCd)
        Me.Panel1.Controls.Add(Me.lblTanto_Title)
        Me.Panel1.Controls.Add(Me.lblMemo)
        Me.Panel1.Controls.Add(Me.lblSoukoRm)
        Me.Panel1.Controls.Add(Me.lblTanRm)
        Me.Panel1.Controls.Add(Me.lblLeaseEndYmd_Title)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(996, 69)
        Me.Panel1.TabIndex = 54
        '
        'lblUriYmd_Title
        '
        Me.lblUriYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblUriYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblUriYmd_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblUriYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblUriYmd_Title.Name = "lblUriYmd_Title"
        Me.lblUriYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblUriYmd_Title.TabIndex = 32
        Me.lblUriYmd_Title.Text = "売上日"
        Me.lblUriYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtUriYmd
        '
        Me.txtUriYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtUriYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtUriYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtUriYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtUriYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtUriYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriYmd.Location = New System.Drawing.Point(91, 1)
        Me.txtUriYmd.Name = "txtUriYmd"
        Me.txtUriYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Minimal
        Me.txtUriYmd.orgMaxValue = "9999/12/31"
        Me.txtUriYmd.orgMinValue = "0001/01/01"
        Me.txtUriYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtUriYmd.Size = New System.Drawing.Size(95, 19)
        Me.txtUriYmd.TabIndex = 1
        Me.txtUriYmd.Value = New Date(2010, 6, 11, 0, 0, 0, 0)
        '
        'lblSouko_Title
        '
        Me.lblSouko_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSouko_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSouko_Title.Location = New System.Drawing.Point(0, 45)
        Me.lblSouko_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSouko_Title.Name = "lblSouko_Title"
        Me.lblSouko_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblSouko_Title.TabIndex = 14
        Me.lblSouko_Title.Text = "倉庫"
        Me.lblSouko_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJigyou_Title
        '
        Me.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJigyou_Title.Location = New System.Drawing.Point(477, 1)
        Me.lblJigyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyou_Title.Name = "lblJigyou_Title"
        Me.lblJigyou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJigyou_Title.TabIndex = 3
        Me.lblJigyou_Title.Text = "事業所"
        Me.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLeaseEndYmd
        '
        Me.txtLeaseEndYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtLeaseEndYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLeaseEndYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLeaseEndYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLeaseEndYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtLeaseEndYmd.Enabled = False
        Me.txtLeaseEndYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtLeaseEndYmd.ForeColor = System.Drawing.Color.Black
        Me.txtLeaseEndYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtLeaseEndYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLeaseEndYmd.Location = New System.Drawing.Point(321, 23)
        Me.txtLeaseEndYmd.Name = "txtLeaseEndYmd"
        Me.txtLeaseEndYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Minimal
        Me.txtLeaseEndYmd.orgMaxValue = "9999/12/31"
        Me.txtLeaseEndYmd.orgMinValue = "0001/01/01"
        Me.txtLeaseEndYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtLeaseEndYmd.ReadOnly = True
        Me.txtLeaseEndYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtLeaseEndYmd.TabIndex = 3
        Me.txtLeaseEndYmd.TabStop = False
        Me.txtLeaseEndYmd.Value = New Date(2010, 6, 11, 0, 0, 0, 0)
        '
        'txtKensyuYmd
        '
        Me.txtKensyuYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKensyuYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKensyuYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKensyuYmd.Enabled = False
        Me.txtKensyuYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensyuYmd.ForeColor = System.Drawing.Color.Black
        Me.txtKensyuYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKensyuYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuYmd.Location = New System.Drawing.Point(567, 23)
        Me.txtKensyuYmd.Name = "txtKensyuYmd"
        Me.txtKensyuYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Minimal
        Me.txtKensyuYmd.orgMaxValue = "9999/12/31"
        Me.txtKensyuYmd.orgMinValue = "0001/01/01"
        Me.txtKensyuYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKensyuYmd.ReadOnly = True
        Me.txtKensyuYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtKensyuYmd.Spin.AllowSpin = False
        Me.txtKensyuYmd.Spin.SpinOnKeys = False
        Me.txtKensyuYmd.Spin.SpinOnWheel = False
        Me.txtKensyuYmd.Spin.Wrap = False
        Me.txtKensyuYmd.TabIndex = 2
        Me.txtKensyuYmd.TabStop = False
        Me.txtKensyuYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'lblJigyouRm
        '
        Me.lblJigyouRm.ForeColor = System.Drawing.Color.Black
        Me.lblJigyouRm.Location = New System.Drawing.Point(567, 1)
        Me.lblJigyouRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyouRm.Name = "lblJigyouRm"
        Me.lblJigyouRm.Size = New System.Drawing.Size(80, 19)
        Me.lblJigyouRm.TabIndex = 4
        Me.lblJigyouRm.Text = "ＫＫＫＫＱ"
        Me.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKensyuYmd_Title
        '
        Me.lblKensyuYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKensyuYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKensyuYmd_Title.Location = New System.Drawing.Point(477, 23)
        Me.lblKensyuYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKensyuYmd_Title.Name = "lblKensyuYmd_Title"
        Me.lblKensyuYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblKensyuYmd_Title.TabIndex = 6
        Me.lblKensyuYmd_Title.Text = "検収日"
        Me.lblKensyuYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoukoCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoukoCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSoukoCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSoukoCd.ForeColor = System.Drawing.Color.Black
        Me.txtSoukoCd.Format = "Aa9"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(91, 45)
        Me.txtSoukoCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.ReadOnly = True
        Me.txtSoukoCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 1
        Me.txtSoukoCd.TabStop = False
        Me.txtSoukoCd.Text = "XXXX"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Enabled = False
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'btnMemo
        '
        Me.btnMemo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMemo.ForeColor = System.Drawing.Color.White
        Me.btnMemo.Location = New System.Drawing.Point(477, 44)
        Me.btnMemo.Name = "btnMemo"
        Me.btnMemo.Size = New System.Drawing.Size(94, 21)
        Me.btnMemo.TabIndex = 6
        Me.btnMemo.Text = "メモ 有"
        Me.btnMemo.UseVisualStyleBackColor = False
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
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTanCd.Format = "Aa9"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(321, 1)
        Me.txtTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 2
        Me.txtTanCd.Text = "XXXX"
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'lblTanto_Title
        '
        Me.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanto_Title.Location = New System.Drawing.Point(230, 1)
        Me.lblTanto_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanto_Title.Name = "lblTanto_Title"
        Me.lblTanto_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTanto_Title.TabIndex = 0
        Me.lblTanto_Title.Text = "担当者"
        Me.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMemo
        '
        Me.lblMemo.AutoEllipsis = True
        Me.lblMemo.AutoSize = True
        Me.lblMemo.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo.Location = New System.Drawing.Point(572, 48)
        Me.lblMemo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMemo.MaximumSize = New System.Drawing.Size(430, 17)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(77, 13)
        Me.lblMemo.TabIndex = 14
        Me.lblMemo.Text = "ＫＫＫＫＱ"
        Me.lblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMemo.Visible = False
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.ForeColor = System.Drawing.Color.Black
        Me.lblSoukoRm.Location = New System.Drawing.Point(146, 45)
        Me.lblSoukoRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(80, 19)
        Me.lblSoukoRm.TabIndex = 15
        Me.lblSoukoRm.Text = "ＫＫＫＫＱ"
        Me.lblSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanRm
        '
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(376, 1)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblTanRm.TabIndex = 2
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLeaseEndYmd_Title
        '
        Me.lblLeaseEndYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblLeaseEndYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblLeaseEndYmd_Title.Location = New System.Drawing.Point(230, 23)
        Me.lblLeaseEndYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblLeaseEndYmd_Title.Name = "lblLeaseEndYmd_Title"
        Me.lblLeaseEndYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblLeaseEndYmd_Title.TabIndex = 4
        Me.lblLeaseEndYmd_Title.Text = "リース止日"
        Me.lblLeaseEndYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Controls.Add(Me.pnlSokuden)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 511)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1004, 48)
        Me.pnlSetumei.TabIndex = 2
        '
        'lblSetumei
        '
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1004, 27)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSokuden
        '
        Me.pnlSokuden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSokuden.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSokuden.Location = New System.Drawing.Point(0, 27)
        Me.pnlSokuden.Name = "pnlSokuden"
        Me.pnlSokuden.Size = New System.Drawing.Size(1004, 21)
        Me.pnlSokuden.TabIndex = 23
        '
        'grpBd
        '
        Me.grpBd.BackColor = System.Drawing.Color.Transparent
        Me.grpBd.Controls.Add(Me.pnlBd_Spd)
        Me.grpBd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBd.Location = New System.Drawing.Point(0, 177)
        Me.grpBd.Name = "grpBd"
        Me.grpBd.Size = New System.Drawing.Size(1002, 298)
        Me.grpBd.TabIndex = 3
        Me.grpBd.TabStop = False
        Me.grpBd.Text = "明細情報"
        '
        'pnlBd_Spd
        '
        Me.pnlBd_Spd.Controls.Add(Me.btnEditor_Seibi)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorYmd)
        Me.pnlBd_Spd.Controls.Add(Me.btnEditor)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorStr_Nm)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorStr_Cd)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorNum)
        Me.pnlBd_Spd.Controls.Add(Me.spd1)
        Me.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBd_Spd.Location = New System.Drawing.Point(3, 16)
        Me.pnlBd_Spd.Name = "pnlBd_Spd"
        Me.pnlBd_Spd.Size = New System.Drawing.Size(996, 279)
        Me.pnlBd_Spd.TabIndex = 0
        '
        'btnEditor_Seibi
        '
        Me.btnEditor_Seibi.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnEditor_Seibi.ForeColor = System.Drawing.Color.White
        Me.btnEditor_Seibi.Location = New System.Drawing.Point(630, 98)
        Me.btnEditor_Seibi.Name = "btnEditor_Seibi"
        Me.btnEditor_Seibi.Size = New System.Drawing.Size(50, 22)
        Me.btnEditor_Seibi.TabIndex = 105
        Me.btnEditor_Seibi.Text = "詳細"
        Me.btnEditor_Seibi.UseVisualStyleBackColor = False
        Me.btnEditor_Seibi.Visible = False
        '
        'txtEditorYmd
        '
        Me.txtEditorYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorYmd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtEditorYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtEditorYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEditorYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtEditorYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorYmd.Location = New System.Drawing.Point(273, 75)
        Me.txtEditorYmd.Name = "txtEditorYmd"
        Me.txtEditorYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Minimal
        Me.txtEditorYmd.orgMaxValue = "9999/12/31"
        Me.txtEditorYmd.orgMinValue = "0001/01/01"
        Me.txtEditorYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEditorYmd.Size = New System.Drawing.Size(97, 19)
        Me.txtEditorYmd.Spin.AllowSpin = False
        Me.txtEditorYmd.Spin.SpinOnKeys = False
        Me.txtEditorYmd.Spin.SpinOnWheel = False
        Me.txtEditorYmd.Spin.Wrap = False
        Me.txtEditorYmd.TabIndex = 103
        Me.txtEditorYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        Me.txtEditorYmd.Visible = False
        '
        'btnEditor
        '
        Me.btnEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnEditor.ForeColor = System.Drawing.Color.White
        Me.btnEditor.Location = New System.Drawing.Point(574, 98)
        Me.btnEditor.Name = "btnEditor"
        Me.btnEditor.Size = New System.Drawing.Size(50, 22)
        Me.btnEditor.TabIndex = 102
        Me.btnEditor.Text = "詳細"
        Me.btnEditor.UseVisualStyleBackColor = False
        Me.btnEditor.Visible = False
        '
        'txtEditorStr_Nm
        '
        Me.txtEditorStr_Nm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorStr_Nm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtEditorStr_Nm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Nm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Nm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtEditorStr_Nm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Nm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEditorStr_Nm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEditorStr_Nm.HighlightText = True
        Me.txtEditorStr_Nm.Location = New System.Drawing.Point(447, 98)
        Me.txtEditorStr_Nm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEditorStr_Nm.Name = "txtEditorStr_Nm"
        Me.txtEditorStr_Nm.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtEditorStr_Nm.Size = New System.Drawing.Size(101, 19)
        Me.txtEditorStr_Nm.TabIndex = 101
        Me.txtEditorStr_Nm.Text = "ＫＫＫＫＱ"
        Me.txtEditorStr_Nm.Visible = False
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'txtEditorStr_Cd
        '
        Me.txtEditorStr_Cd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorStr_Cd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtEditorStr_Cd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtEditorStr_Cd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Cd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Cd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtEditorStr_Cd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Cd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEditorStr_Cd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEditorStr_Cd.Format = "Aa9"
        Me.txtEditorStr_Cd.HighlightText = True
        Me.txtEditorStr_Cd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorStr_Cd.Location = New System.Drawing.Point(278, 50)
        Me.txtEditorStr_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEditorStr_Cd.Name = "txtEditorStr_Cd"
        Me.txtEditorStr_Cd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtEditorStr_Cd.Size = New System.Drawing.Size(61, 19)
        Me.txtEditorStr_Cd.TabIndex = 100
        Me.txtEditorStr_Cd.Text = "XXXXQ"
        Me.txtEditorStr_Cd.Visible = False
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'txtEditorNum
        '
        Me.txtEditorNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtEditorNum.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorNum.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEditorNum.HighlightText = True
        Me.txtEditorNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorNum.Location = New System.Drawing.Point(345, 50)
        Me.txtEditorNum.Name = "txtEditorNum"
        Me.txtEditorNum.orgDisableArrowKeys = True
        Me.txtEditorNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Minimal
        Me.txtEditorNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtEditorNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtEditorNum.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtEditorNum.Size = New System.Drawing.Size(109, 19)
        Me.txtEditorNum.Spin.AllowSpin = False
        Me.txtEditorNum.Spin.SpinOnKeys = False
        Me.txtEditorNum.Spin.Wrap = False
        Me.txtEditorNum.TabIndex = 3
        Me.txtEditorNum.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtEditorNum.Visible = False
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0, XXXXXXXXXQXXXX"
        Me.spd1.AllowUserZoom = False
        Me.spd1.AutoClipboard = False
        Me.spd1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(0, 0)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(996, 279)
        Me.spd1.TabIndex = 99
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1.SetViewportLeftColumn(0, 0, 5)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 21
        Me.spd1_Main.ColumnHeader.RowCount = 2
        Me.spd1_Main.RowCount = 47
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 0).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 0).Value = "XXXXXXXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 1).CellType = CellType1
        Me.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 1).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 2).CellType = CellType2
        Me.spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 2).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spd1_Main.Cells.Get(0, 2).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spd1_Main.Cells.Get(0, 2).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 2).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 3).CellType = CellType3
        Me.spd1_Main.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 3).Locked = True
        Me.spd1_Main.Cells.Get(0, 3).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 4).CellType = CellType4
        Me.spd1_Main.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 5).CellType = CellType5
        Me.spd1_Main.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 5).Value = "9999/99/99"
        Me.spd1_Main.Cells.Get(0, 6).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 6).CellType = CellType6
        Me.spd1_Main.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 6).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 7).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 7).CellType = CellType7
        Me.spd1_Main.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 7).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 8).CellType = CellType8
        Me.spd1_Main.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 8).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 9).Value = "　"
        Me.spd1_Main.Cells.Get(0, 10).Value = "　"
        Me.spd1_Main.Cells.Get(0, 11).Value = "　"
        Me.spd1_Main.Cells.Get(0, 12).Value = "　"
        Me.spd1_Main.Cells.Get(0, 13).Value = "　"
        Me.spd1_Main.Cells.Get(0, 14).Value = "　"
        Me.spd1_Main.Cells.Get(0, 15).Value = "　"
        Me.spd1_Main.Cells.Get(0, 16).Value = "　"
        Me.spd1_Main.Cells.Get(0, 17).Value = "　"
        Me.spd1_Main.Cells.Get(1, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 0).CellType = CellType9
        Me.spd1_Main.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 0).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 1).CellType = CellType10
        Me.spd1_Main.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 1).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 2).CellType = CellType11
        Me.spd1_Main.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(1, 2).Value = "ＫＫＫＫ"
        Me.spd1_Main.Cells.Get(1, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 3).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 3).CellType = CellType12
        Me.spd1_Main.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(1, 3).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 4).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 4).CellType = CellType13
        Me.spd1_Main.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 4).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 5).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 5).CellType = CellType14
        Me.spd1_Main.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 5).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 6).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 6).CellType = CellType15
        Me.spd1_Main.Cells.Get(1, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 6).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 7).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 7).CellType = CellType16
        Me.spd1_Main.Cells.Get(1, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(1, 7).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 8).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 8).CellType = CellType17
        Me.spd1_Main.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(1, 8).Value = "ＫＫＫＫＫＫＫＫＫＱ▼"
        Me.spd1_Main.Cells.Get(1, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "商品ｺｰﾄﾞ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "管理番号"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "仕入先略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "管理番号"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "リース止日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "今回返却数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "仕入先略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 0).Value = "処理済"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = "請求する"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).Value = "品名/整備名"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = "数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).Value = "原単価"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Label = "処理済"
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(1).Label = "請求する"
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(2).Width = 61.0!
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(3).Label = "品名/整備名"
        Me.spd1_Main.Columns.Get(3).Locked = False
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 280.0!
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(4).Label = "数量"
        Me.spd1_Main.Columns.Get(4).Locked = False
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 143.0!
        Me.spd1_Main.Columns.Get(5).Label = "単価"
        Me.spd1_Main.Columns.Get(5).Width = 110.0!
        Me.spd1_Main.Columns.Get(6).Label = "原単価"
        Me.spd1_Main.Columns.Get(6).Width = 110.0!
        Me.spd1_Main.Columns.Get(7).Width = 140.0!
        Me.spd1_Main.Columns.Get(8).Width = 160.0!
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Main.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Main.FrozenColumnCount = 5
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.RowHeader.Columns.Get(0).Width = 36.0!
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.RowHeader.Visible = False
        Me.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.[Single]
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        '
        'bgwKousin
        '
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMode.ForeColor = System.Drawing.Color.White
        Me.lblMode.Location = New System.Drawing.Point(456, 15)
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
        Me.mnuSpd.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRowIns, Me.mnuRowUp, Me.mnuRowDown, Me.ToolStripSeparator1, Me.mnuHint})
        Me.mnuSpd.Name = "ContextMenuStrip1"
        Me.mnuSpd.Size = New System.Drawing.Size(149, 98)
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
        'mnuHint
        '
        Me.mnuHint.Name = "mnuHint"
        Me.mnuHint.Size = New System.Drawing.Size(148, 22)
        Me.mnuHint.Text = "入力ヒント"
        Me.mnuHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bgwKick_WithWait
        '
        '
        'GcShortcut1
        '
        '
        'bgwKick_NoWait
        '
        '
        'bgwKick_NoWait_Mit
        '
        '
        'bgwKick_NoWait_Kasi
        '
        '
        'bgwKick_NoWait_Nhn
        '
        '
        'lblDenpyoInfo
        '
        Me.lblDenpyoInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblDenpyoInfo.ForeColor = System.Drawing.Color.Black
        Me.lblDenpyoInfo.Location = New System.Drawing.Point(789, 3)
        Me.lblDenpyoInfo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenpyoInfo.Name = "lblDenpyoInfo"
        Me.lblDenpyoInfo.Size = New System.Drawing.Size(295, 37)
        Me.lblDenpyoInfo.TabIndex = 59
        Me.lblDenpyoInfo.Text = "登録日時:9999/99/99 99:99:99" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力担当者："
        Me.lblDenpyoInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FRM_D57_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1004, 601)
        Me.Controls.Add(Me.pnlSetumei)
        Me.MinimumSize = New System.Drawing.Size(1020, 560)
        Me.Name = "FRM_D57_001"
        Me.Text = C_GAMEN_NAME
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.pnlKey.ResumeLayout(False)
        CType(Me.txtSeibiUriNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensyuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenkYmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHd.ResumeLayout(False)
        Me.pnlHd.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtUriYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLeaseEndYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensyuYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.grpBd.ResumeLayout(False)
        Me.pnlBd_Spd.ResumeLayout(False)
        CType(Me.txtEditorYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.Protect = True
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuSpd.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
