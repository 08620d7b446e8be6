Partial Class FRM_D53_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim cultureInfo As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Dim CheckBoxCellType_1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim TextCellType_1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CheckBoxCellType_2 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim TextCellType_4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_14 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_15 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType_16 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.lblSeqKakuteiYmd = New System.Windows.Forms.Label()
        Me.txtHenkYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtKensyuNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblKenyuNo_Title = New System.Windows.Forms.Label()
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
        Me.grpHd = New System.Windows.Forms.GroupBox()
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.pnlHd_Henk = New System.Windows.Forms.Panel()
        Me.txtHanbai3SirskRm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHanbai2SirskRm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHanbai1SirskRm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHanbai3SirskCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton27 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHanbai2SirskCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton26 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHanbai1SirskCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton25 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtHanbai1Bikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHanbai1GenTanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton18 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtHanbai3Bikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHanbai1HinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHanbai3GenTanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton22 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHanbai1HinCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHanbai3Tanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton23 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHanbai3Sur = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton24 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHanbai2HinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHanbai2Bikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHanbai2HinCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton13 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHanbai1Tanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton16 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHanbai2GenTanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton19 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtHanbai1Sur = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton15 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHanbai2Tanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton20 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtHanbai3HinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtHanbai2Sur = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton21 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtHanbai3HinCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton14 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlKensyuYmd = New System.Windows.Forms.Panel()
        Me.chkKensyuKakutei = New MiteRio.Ctl_ColorCheck()
        Me.txtKensyuYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblSouko_Title = New System.Windows.Forms.Label()
        Me.lblJigyou_Title = New System.Windows.Forms.Label()
        Me.txtLeaseEndYmd = New MiteRio.Ctl_GcColorDate(Me.components)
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
        Me.chkSokudenKensyu = New MiteRio.Ctl_ColorCheck()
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
        CType(Me.txtHenkYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensyuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHd.SuspendLayout()
        Me.pnlHd.SuspendLayout()
        Me.pnlHd_Henk.SuspendLayout()
        CType(Me.txtHanbai3SirskRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai2SirskRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai1SirskRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai3SirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai2SirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai1SirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai1Bikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai1GenTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai3Bikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai1HinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai3GenTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai1HinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai3Tanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai3Sur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai2HinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai2Bikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai2HinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai1Tanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai2GenTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai1Sur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai2Tanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai3HinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai2Sur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHanbai3HinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlKensyuYmd.SuspendLayout()
        CType(Me.txtKensyuYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLeaseEndYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.pnlSokuden.SuspendLayout()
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
        Me.pnlFoot.Size = New System.Drawing.Size(1274, 42)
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
        Me.pnlTitle.Size = New System.Drawing.Size(1274, 34)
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
        Me.pnl1.Size = New System.Drawing.Size(1274, 477)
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
        Me.grpKey.Size = New System.Drawing.Size(1272, 107)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "伝票指定"
        '
        'pnlKey
        '
        Me.pnlKey.Controls.Add(Me.lblSeqKakuteiYmd)
        Me.pnlKey.Controls.Add(Me.txtHenkYmd)
        Me.pnlKey.Controls.Add(Me.btnHyoji)
        Me.pnlKey.Controls.Add(Me.Label4)
        Me.pnlKey.Controls.Add(Me.txtKensyuNo)
        Me.pnlKey.Controls.Add(Me.lblKenyuNo_Title)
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
        Me.pnlKey.Size = New System.Drawing.Size(1266, 88)
        Me.pnlKey.TabIndex = 0
        '
        'lblSeqKakuteiYmd
        '
        Me.lblSeqKakuteiYmd.AutoEllipsis = True
        Me.lblSeqKakuteiYmd.AutoSize = True
        Me.lblSeqKakuteiYmd.ForeColor = System.Drawing.Color.Blue
        Me.lblSeqKakuteiYmd.Location = New System.Drawing.Point(228, 26)
        Me.lblSeqKakuteiYmd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSeqKakuteiYmd.MaximumSize = New System.Drawing.Size(430, 17)
        Me.lblSeqKakuteiYmd.Name = "lblSeqKakuteiYmd"
        Me.lblSeqKakuteiYmd.Size = New System.Drawing.Size(154, 13)
        Me.lblSeqKakuteiYmd.TabIndex = 31
        Me.lblSeqKakuteiYmd.Text = "得意先 最終請求確定日"
        Me.lblSeqKakuteiYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSeqKakuteiYmd.Visible = False
        '
        'txtHenkYmd
        '
        Me.txtHenkYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHenkYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHenkYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHenkYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHenkYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHenkYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYmd.Location = New System.Drawing.Point(91, 22)
        Me.txtHenkYmd.Name = "txtHenkYmd"
        Me.txtHenkYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHenkYmd.orgMaxValue = "9999/12/31"
        Me.txtHenkYmd.orgMinValue = "0001/01/01"
        Me.txtHenkYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtHenkYmd.TabIndex = 2
        Me.txtHenkYmd.Value = New Date(2010, 6, 11, 0, 0, 0, 0)
        '
        'btnHyoji
        '
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(815, 61)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(94, 24)
        Me.btnHyoji.TabIndex = 21
        Me.btnHyoji.Text = "表示(F1)"
        Me.btnHyoji.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(0, 22)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 19)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "返却日"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtKensyuNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtKensyuNo.Format = "Aa9"
        Me.txtKensyuNo.HighlightText = True
        Me.txtKensyuNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuNo.Location = New System.Drawing.Point(91, 1)
        Me.txtKensyuNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtKensyuNo.MaxLength = 9
        Me.txtKensyuNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtKensyuNo.Name = "txtKensyuNo"
        Me.txtKensyuNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtKensyuNo.Size = New System.Drawing.Size(90, 19)
        Me.txtKensyuNo.TabIndex = 0
        Me.txtKensyuNo.Text = "XXXXQXXXX"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'lblKenyuNo_Title
        '
        Me.lblKenyuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKenyuNo_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblKenyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKenyuNo_Title.Name = "lblKenyuNo_Title"
        Me.lblKenyuNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblKenyuNo_Title.TabIndex = 4
        Me.lblKenyuNo_Title.Text = "検収No"
        Me.lblKenyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblToksk_Title
        '
        Me.lblToksk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblToksk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblToksk_Title.Location = New System.Drawing.Point(0, 43)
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
        Me.txtTokskCd.BackColor = System.Drawing.Color.White
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtTokskCd.ForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.Format = "Aa9"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(91, 43)
        Me.txtTokskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtTokskCd.Size = New System.Drawing.Size(135, 19)
        Me.txtTokskCd.TabIndex = 4
        Me.txtTokskCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'lblGenba_Title
        '
        Me.lblGenba_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGenba_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGenba_Title.Location = New System.Drawing.Point(0, 64)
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
        Me.txtGenbaNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtGenbaNm1.ForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm1.HighlightText = True
        Me.txtGenbaNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm1.Location = New System.Drawing.Point(161, 64)
        Me.txtGenbaNm1.MaxLength = 40
        Me.txtGenbaNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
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
        Me.txtTokskNm2.BackColor = System.Drawing.Color.White
        Me.txtTokskNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtTokskNm2.ForeColor = System.Drawing.Color.Black
        Me.txtTokskNm2.HighlightText = True
        Me.txtTokskNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTokskNm2.Location = New System.Drawing.Point(519, 43)
        Me.txtTokskNm2.MaxLength = 40
        Me.txtTokskNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtTokskNm2.Name = "txtTokskNm2"
        Me.txtTokskNm2.Size = New System.Drawing.Size(290, 19)
        Me.txtTokskNm2.TabIndex = 6
        Me.txtTokskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtGenbaCd
        '
        Me.txtGenbaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGenbaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtGenbaCd.BackColor = System.Drawing.Color.White
        Me.txtGenbaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtGenbaCd.ForeColor = System.Drawing.Color.Black
        Me.txtGenbaCd.Format = "Aa9"
        Me.txtGenbaCd.HighlightText = True
        Me.txtGenbaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtGenbaCd.Location = New System.Drawing.Point(91, 64)
        Me.txtGenbaCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtGenbaCd.MaxLength = 6
        Me.txtGenbaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtGenbaCd.Name = "txtGenbaCd"
        Me.txtGenbaCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtGenbaCd.Size = New System.Drawing.Size(70, 19)
        Me.txtGenbaCd.TabIndex = 7
        Me.txtGenbaCd.Text = "XXXXQX"
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'txtTokskNm1
        '
        Me.txtTokskNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskNm1.BackColor = System.Drawing.Color.White
        Me.txtTokskNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtTokskNm1.ForeColor = System.Drawing.Color.Black
        Me.txtTokskNm1.HighlightText = True
        Me.txtTokskNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTokskNm1.Location = New System.Drawing.Point(229, 43)
        Me.txtTokskNm1.MaxLength = 40
        Me.txtTokskNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtTokskNm1.Name = "txtTokskNm1"
        Me.txtTokskNm1.Size = New System.Drawing.Size(290, 19)
        Me.txtTokskNm1.TabIndex = 5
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
        Me.txtGenbaNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtGenbaNm2.ForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm2.HighlightText = True
        Me.txtGenbaNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm2.Location = New System.Drawing.Point(451, 64)
        Me.txtGenbaNm2.MaxLength = 40
        Me.txtGenbaNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtGenbaNm2.Name = "txtGenbaNm2"
        Me.txtGenbaNm2.ReadOnly = True
        Me.txtGenbaNm2.Size = New System.Drawing.Size(290, 19)
        Me.txtGenbaNm2.TabIndex = 9
        Me.txtGenbaNm2.TabStop = False
        Me.txtGenbaNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'grpHd
        '
        Me.grpHd.BackColor = System.Drawing.Color.Transparent
        Me.grpHd.Controls.Add(Me.pnlHd)
        Me.grpHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpHd.Location = New System.Drawing.Point(0, 107)
        Me.grpHd.Name = "grpHd"
        Me.grpHd.Size = New System.Drawing.Size(1272, 169)
        Me.grpHd.TabIndex = 2
        Me.grpHd.TabStop = False
        Me.grpHd.Text = "基本情報"
        '
        'pnlHd
        '
        Me.pnlHd.AutoScroll = True
        Me.pnlHd.Controls.Add(Me.pnlHd_Henk)
        Me.pnlHd.Controls.Add(Me.Panel1)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHd.Location = New System.Drawing.Point(3, 16)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(1266, 150)
        Me.pnlHd.TabIndex = 0
        '
        'pnlHd_Henk
        '
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai3SirskRm)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai2SirskRm)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai1SirskRm)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai3SirskCd)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai2SirskCd)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai1SirskCd)
        Me.pnlHd_Henk.Controls.Add(Me.Label13)
        Me.pnlHd_Henk.Controls.Add(Me.Label12)
        Me.pnlHd_Henk.Controls.Add(Me.Label11)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai1Bikou)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai1GenTanka)
        Me.pnlHd_Henk.Controls.Add(Me.Label3)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai3Bikou)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai1HinNm)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai3GenTanka)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai1HinCd)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai3Tanka)
        Me.pnlHd_Henk.Controls.Add(Me.Label5)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai3Sur)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai2HinNm)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai2Bikou)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai2HinCd)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai1Tanka)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai2GenTanka)
        Me.pnlHd_Henk.Controls.Add(Me.Label8)
        Me.pnlHd_Henk.Controls.Add(Me.Label6)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai1Sur)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai2Tanka)
        Me.pnlHd_Henk.Controls.Add(Me.Label9)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai3HinNm)
        Me.pnlHd_Henk.Controls.Add(Me.Label7)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai2Sur)
        Me.pnlHd_Henk.Controls.Add(Me.Label10)
        Me.pnlHd_Henk.Controls.Add(Me.txtHanbai3HinCd)
        Me.pnlHd_Henk.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHd_Henk.Location = New System.Drawing.Point(0, 66)
        Me.pnlHd_Henk.Name = "pnlHd_Henk"
        Me.pnlHd_Henk.Size = New System.Drawing.Size(1266, 82)
        Me.pnlHd_Henk.TabIndex = 56
        '
        'txtHanbai3SirskRm
        '
        Me.txtHanbai3SirskRm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai3SirskRm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai3SirskRm.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai3SirskRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai3SirskRm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai3SirskRm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai3SirskRm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai3SirskRm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai3SirskRm.ForeColor = System.Drawing.Color.Black
        Me.txtHanbai3SirskRm.HighlightText = True
        Me.txtHanbai3SirskRm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHanbai3SirskRm.Location = New System.Drawing.Point(1111, 61)
        Me.txtHanbai3SirskRm.MaxLength = 40
        Me.txtHanbai3SirskRm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai3SirskRm.Name = "txtHanbai3SirskRm"
        Me.txtHanbai3SirskRm.ReadOnly = True
        Me.txtHanbai3SirskRm.Size = New System.Drawing.Size(153, 19)
        Me.txtHanbai3SirskRm.TabIndex = 28
        Me.txtHanbai3SirskRm.TabStop = False
        Me.txtHanbai3SirskRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHanbai2SirskRm
        '
        Me.txtHanbai2SirskRm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai2SirskRm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai2SirskRm.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai2SirskRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai2SirskRm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai2SirskRm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai2SirskRm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai2SirskRm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai2SirskRm.ForeColor = System.Drawing.Color.Black
        Me.txtHanbai2SirskRm.HighlightText = True
        Me.txtHanbai2SirskRm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHanbai2SirskRm.Location = New System.Drawing.Point(1111, 41)
        Me.txtHanbai2SirskRm.MaxLength = 40
        Me.txtHanbai2SirskRm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai2SirskRm.Name = "txtHanbai2SirskRm"
        Me.txtHanbai2SirskRm.ReadOnly = True
        Me.txtHanbai2SirskRm.Size = New System.Drawing.Size(153, 19)
        Me.txtHanbai2SirskRm.TabIndex = 18
        Me.txtHanbai2SirskRm.TabStop = False
        Me.txtHanbai2SirskRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHanbai1SirskRm
        '
        Me.txtHanbai1SirskRm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai1SirskRm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai1SirskRm.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai1SirskRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai1SirskRm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai1SirskRm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai1SirskRm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai1SirskRm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai1SirskRm.ForeColor = System.Drawing.Color.Black
        Me.txtHanbai1SirskRm.HighlightText = True
        Me.txtHanbai1SirskRm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHanbai1SirskRm.Location = New System.Drawing.Point(1111, 21)
        Me.txtHanbai1SirskRm.MaxLength = 40
        Me.txtHanbai1SirskRm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai1SirskRm.Name = "txtHanbai1SirskRm"
        Me.txtHanbai1SirskRm.ReadOnly = True
        Me.txtHanbai1SirskRm.Size = New System.Drawing.Size(153, 19)
        Me.txtHanbai1SirskRm.TabIndex = 8
        Me.txtHanbai1SirskRm.TabStop = False
        Me.txtHanbai1SirskRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHanbai3SirskCd
        '
        Me.txtHanbai3SirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai3SirskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai3SirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHanbai3SirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai3SirskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai3SirskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai3SirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai3SirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai3SirskCd.Format = "Aa9"
        Me.txtHanbai3SirskCd.HighlightText = True
        Me.txtHanbai3SirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai3SirskCd.Location = New System.Drawing.Point(988, 61)
        Me.txtHanbai3SirskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtHanbai3SirskCd.MaxLength = 14
        Me.txtHanbai3SirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai3SirskCd.Name = "txtHanbai3SirskCd"
        Me.txtHanbai3SirskCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton27})
        Me.txtHanbai3SirskCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHanbai3SirskCd.TabIndex = 27
        Me.txtHanbai3SirskCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton27
        '
        Me.DropDownButton27.Name = "DropDownButton27"
        '
        'txtHanbai2SirskCd
        '
        Me.txtHanbai2SirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai2SirskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai2SirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHanbai2SirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai2SirskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai2SirskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai2SirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai2SirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai2SirskCd.Format = "Aa9"
        Me.txtHanbai2SirskCd.HighlightText = True
        Me.txtHanbai2SirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai2SirskCd.Location = New System.Drawing.Point(988, 41)
        Me.txtHanbai2SirskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtHanbai2SirskCd.MaxLength = 14
        Me.txtHanbai2SirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai2SirskCd.Name = "txtHanbai2SirskCd"
        Me.txtHanbai2SirskCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton26})
        Me.txtHanbai2SirskCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHanbai2SirskCd.TabIndex = 17
        Me.txtHanbai2SirskCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton26
        '
        Me.DropDownButton26.Name = "DropDownButton26"
        '
        'txtHanbai1SirskCd
        '
        Me.txtHanbai1SirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai1SirskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai1SirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHanbai1SirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai1SirskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai1SirskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai1SirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai1SirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai1SirskCd.Format = "Aa9"
        Me.txtHanbai1SirskCd.HighlightText = True
        Me.txtHanbai1SirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai1SirskCd.Location = New System.Drawing.Point(988, 21)
        Me.txtHanbai1SirskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtHanbai1SirskCd.MaxLength = 14
        Me.txtHanbai1SirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai1SirskCd.Name = "txtHanbai1SirskCd"
        Me.txtHanbai1SirskCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton25})
        Me.txtHanbai1SirskCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHanbai1SirskCd.TabIndex = 7
        Me.txtHanbai1SirskCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton25
        '
        Me.DropDownButton25.Name = "DropDownButton25"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(216, 2)
        Me.Label13.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(290, 19)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "品名"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(91, 2)
        Me.Label12.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(125, 19)
        Me.Label12.TabIndex = 48
        Me.Label12.Text = "商品コード"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(988, 2)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(276, 19)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "仕入先"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHanbai1Bikou
        '
        Me.txtHanbai1Bikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai1Bikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai1Bikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai1Bikou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai1Bikou.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai1Bikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai1Bikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai1Bikou.HighlightText = True
        Me.txtHanbai1Bikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHanbai1Bikou.Location = New System.Drawing.Point(771, 21)
        Me.txtHanbai1Bikou.MaxLength = 40
        Me.txtHanbai1Bikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai1Bikou.Name = "txtHanbai1Bikou"
        Me.txtHanbai1Bikou.Size = New System.Drawing.Size(219, 19)
        Me.txtHanbai1Bikou.TabIndex = 6
        Me.txtHanbai1Bikou.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHanbai1GenTanka
        '
        Me.txtHanbai1GenTanka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai1GenTanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHanbai1GenTanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai1GenTanka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai1GenTanka.DropDown.AllowDrop = False
        Me.txtHanbai1GenTanka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai1GenTanka.HighlightText = True
        Me.txtHanbai1GenTanka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai1GenTanka.Location = New System.Drawing.Point(688, 21)
        Me.txtHanbai1GenTanka.Name = "txtHanbai1GenTanka"
        Me.txtHanbai1GenTanka.orgDisableArrowKeys = False
        Me.txtHanbai1GenTanka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHanbai1GenTanka.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHanbai1GenTanka.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtHanbai1GenTanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton18})
        Me.txtHanbai1GenTanka.Size = New System.Drawing.Size(85, 19)
        Me.txtHanbai1GenTanka.Spin.Wrap = False
        Me.txtHanbai1GenTanka.TabIndex = 5
        Me.txtHanbai1GenTanka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        '
        'DropDownButton18
        '
        Me.DropDownButton18.Name = "DropDownButton18"
        Me.DropDownButton18.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(1, 21)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 19)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "販売①"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHanbai3Bikou
        '
        Me.txtHanbai3Bikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai3Bikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai3Bikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai3Bikou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai3Bikou.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai3Bikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai3Bikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai3Bikou.HighlightText = True
        Me.txtHanbai3Bikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHanbai3Bikou.Location = New System.Drawing.Point(771, 61)
        Me.txtHanbai3Bikou.MaxLength = 40
        Me.txtHanbai3Bikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai3Bikou.Name = "txtHanbai3Bikou"
        Me.txtHanbai3Bikou.Size = New System.Drawing.Size(217, 19)
        Me.txtHanbai3Bikou.TabIndex = 26
        Me.txtHanbai3Bikou.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHanbai1HinNm
        '
        Me.txtHanbai1HinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai1HinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai1HinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai1HinNm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai1HinNm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai1HinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai1HinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai1HinNm.HighlightText = True
        Me.txtHanbai1HinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHanbai1HinNm.Location = New System.Drawing.Point(216, 21)
        Me.txtHanbai1HinNm.MaxLength = 40
        Me.txtHanbai1HinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai1HinNm.Name = "txtHanbai1HinNm"
        Me.txtHanbai1HinNm.Size = New System.Drawing.Size(290, 19)
        Me.txtHanbai1HinNm.TabIndex = 2
        Me.txtHanbai1HinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHanbai3GenTanka
        '
        Me.txtHanbai3GenTanka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai3GenTanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHanbai3GenTanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai3GenTanka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai3GenTanka.DropDown.AllowDrop = False
        Me.txtHanbai3GenTanka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai3GenTanka.HighlightText = True
        Me.txtHanbai3GenTanka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai3GenTanka.Location = New System.Drawing.Point(688, 61)
        Me.txtHanbai3GenTanka.Name = "txtHanbai3GenTanka"
        Me.txtHanbai3GenTanka.orgDisableArrowKeys = False
        Me.txtHanbai3GenTanka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHanbai3GenTanka.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHanbai3GenTanka.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtHanbai3GenTanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton22})
        Me.txtHanbai3GenTanka.Size = New System.Drawing.Size(85, 19)
        Me.txtHanbai3GenTanka.Spin.Wrap = False
        Me.txtHanbai3GenTanka.TabIndex = 25
        Me.txtHanbai3GenTanka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        '
        'DropDownButton22
        '
        Me.DropDownButton22.Name = "DropDownButton22"
        Me.DropDownButton22.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'txtHanbai1HinCd
        '
        Me.txtHanbai1HinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai1HinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai1HinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHanbai1HinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai1HinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai1HinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai1HinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai1HinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai1HinCd.Format = "Aa9"
        Me.txtHanbai1HinCd.HighlightText = True
        Me.txtHanbai1HinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai1HinCd.Location = New System.Drawing.Point(91, 21)
        Me.txtHanbai1HinCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtHanbai1HinCd.MaxLength = 14
        Me.txtHanbai1HinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai1HinCd.Name = "txtHanbai1HinCd"
        Me.txtHanbai1HinCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtHanbai1HinCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHanbai1HinCd.TabIndex = 1
        Me.txtHanbai1HinCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
        '
        'txtHanbai3Tanka
        '
        Me.txtHanbai3Tanka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai3Tanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHanbai3Tanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai3Tanka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai3Tanka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai3Tanka.HighlightText = True
        Me.txtHanbai3Tanka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai3Tanka.Location = New System.Drawing.Point(588, 61)
        Me.txtHanbai3Tanka.Name = "txtHanbai3Tanka"
        Me.txtHanbai3Tanka.orgDisableArrowKeys = False
        Me.txtHanbai3Tanka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHanbai3Tanka.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHanbai3Tanka.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtHanbai3Tanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton23})
        Me.txtHanbai3Tanka.Size = New System.Drawing.Size(102, 19)
        Me.txtHanbai3Tanka.Spin.Wrap = False
        Me.txtHanbai3Tanka.TabIndex = 24
        Me.txtHanbai3Tanka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        '
        'DropDownButton23
        '
        Me.DropDownButton23.Name = "DropDownButton23"
        Me.DropDownButton23.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(1, 41)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 19)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "販売②"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHanbai3Sur
        '
        Me.txtHanbai3Sur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai3Sur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHanbai3Sur.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai3Sur.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai3Sur.DropDown.AllowDrop = False
        Me.txtHanbai3Sur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai3Sur.HighlightText = True
        Me.txtHanbai3Sur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai3Sur.Location = New System.Drawing.Point(506, 61)
        Me.txtHanbai3Sur.Name = "txtHanbai3Sur"
        Me.txtHanbai3Sur.orgDisableArrowKeys = False
        Me.txtHanbai3Sur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHanbai3Sur.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHanbai3Sur.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtHanbai3Sur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton24})
        Me.txtHanbai3Sur.Size = New System.Drawing.Size(85, 19)
        Me.txtHanbai3Sur.Spin.Wrap = False
        Me.txtHanbai3Sur.TabIndex = 23
        Me.txtHanbai3Sur.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'DropDownButton24
        '
        Me.DropDownButton24.Name = "DropDownButton24"
        Me.DropDownButton24.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'txtHanbai2HinNm
        '
        Me.txtHanbai2HinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai2HinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai2HinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai2HinNm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai2HinNm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai2HinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai2HinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai2HinNm.HighlightText = True
        Me.txtHanbai2HinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHanbai2HinNm.Location = New System.Drawing.Point(216, 41)
        Me.txtHanbai2HinNm.MaxLength = 40
        Me.txtHanbai2HinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai2HinNm.Name = "txtHanbai2HinNm"
        Me.txtHanbai2HinNm.Size = New System.Drawing.Size(290, 19)
        Me.txtHanbai2HinNm.TabIndex = 12
        Me.txtHanbai2HinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHanbai2Bikou
        '
        Me.txtHanbai2Bikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai2Bikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai2Bikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai2Bikou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai2Bikou.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai2Bikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai2Bikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai2Bikou.HighlightText = True
        Me.txtHanbai2Bikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHanbai2Bikou.Location = New System.Drawing.Point(771, 41)
        Me.txtHanbai2Bikou.MaxLength = 40
        Me.txtHanbai2Bikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai2Bikou.Name = "txtHanbai2Bikou"
        Me.txtHanbai2Bikou.Size = New System.Drawing.Size(217, 19)
        Me.txtHanbai2Bikou.TabIndex = 16
        Me.txtHanbai2Bikou.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHanbai2HinCd
        '
        Me.txtHanbai2HinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai2HinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai2HinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHanbai2HinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai2HinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai2HinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai2HinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai2HinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai2HinCd.Format = "Aa9"
        Me.txtHanbai2HinCd.HighlightText = True
        Me.txtHanbai2HinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai2HinCd.Location = New System.Drawing.Point(91, 41)
        Me.txtHanbai2HinCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtHanbai2HinCd.MaxLength = 14
        Me.txtHanbai2HinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai2HinCd.Name = "txtHanbai2HinCd"
        Me.txtHanbai2HinCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton13})
        Me.txtHanbai2HinCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHanbai2HinCd.TabIndex = 11
        Me.txtHanbai2HinCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton13
        '
        Me.DropDownButton13.Name = "DropDownButton13"
        '
        'txtHanbai1Tanka
        '
        Me.txtHanbai1Tanka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai1Tanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHanbai1Tanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai1Tanka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai1Tanka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai1Tanka.HighlightText = True
        Me.txtHanbai1Tanka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai1Tanka.Location = New System.Drawing.Point(588, 21)
        Me.txtHanbai1Tanka.Name = "txtHanbai1Tanka"
        Me.txtHanbai1Tanka.orgDisableArrowKeys = False
        Me.txtHanbai1Tanka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHanbai1Tanka.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHanbai1Tanka.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtHanbai1Tanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton16})
        Me.txtHanbai1Tanka.Size = New System.Drawing.Size(102, 19)
        Me.txtHanbai1Tanka.Spin.Wrap = False
        Me.txtHanbai1Tanka.TabIndex = 4
        Me.txtHanbai1Tanka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        '
        'DropDownButton16
        '
        Me.DropDownButton16.Name = "DropDownButton16"
        Me.DropDownButton16.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'txtHanbai2GenTanka
        '
        Me.txtHanbai2GenTanka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai2GenTanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHanbai2GenTanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai2GenTanka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai2GenTanka.DropDown.AllowDrop = False
        Me.txtHanbai2GenTanka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai2GenTanka.HighlightText = True
        Me.txtHanbai2GenTanka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai2GenTanka.Location = New System.Drawing.Point(688, 41)
        Me.txtHanbai2GenTanka.Name = "txtHanbai2GenTanka"
        Me.txtHanbai2GenTanka.orgDisableArrowKeys = False
        Me.txtHanbai2GenTanka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHanbai2GenTanka.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHanbai2GenTanka.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtHanbai2GenTanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton19})
        Me.txtHanbai2GenTanka.Size = New System.Drawing.Size(85, 19)
        Me.txtHanbai2GenTanka.Spin.Wrap = False
        Me.txtHanbai2GenTanka.TabIndex = 15
        Me.txtHanbai2GenTanka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        '
        'DropDownButton19
        '
        Me.DropDownButton19.Name = "DropDownButton19"
        Me.DropDownButton19.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(589, 2)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 19)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "単価"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(1, 61)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 19)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "販売③"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHanbai1Sur
        '
        Me.txtHanbai1Sur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai1Sur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHanbai1Sur.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai1Sur.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai1Sur.DropDown.AllowDrop = False
        Me.txtHanbai1Sur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai1Sur.HighlightText = True
        Me.txtHanbai1Sur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai1Sur.Location = New System.Drawing.Point(506, 21)
        Me.txtHanbai1Sur.Name = "txtHanbai1Sur"
        Me.txtHanbai1Sur.orgDisableArrowKeys = False
        Me.txtHanbai1Sur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHanbai1Sur.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHanbai1Sur.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtHanbai1Sur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton15})
        Me.txtHanbai1Sur.Size = New System.Drawing.Size(85, 19)
        Me.txtHanbai1Sur.Spin.Wrap = False
        Me.txtHanbai1Sur.TabIndex = 3
        Me.txtHanbai1Sur.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'DropDownButton15
        '
        Me.DropDownButton15.Name = "DropDownButton15"
        Me.DropDownButton15.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'txtHanbai2Tanka
        '
        Me.txtHanbai2Tanka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai2Tanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHanbai2Tanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai2Tanka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai2Tanka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai2Tanka.HighlightText = True
        Me.txtHanbai2Tanka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai2Tanka.Location = New System.Drawing.Point(588, 41)
        Me.txtHanbai2Tanka.Name = "txtHanbai2Tanka"
        Me.txtHanbai2Tanka.orgDisableArrowKeys = False
        Me.txtHanbai2Tanka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHanbai2Tanka.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHanbai2Tanka.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtHanbai2Tanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton20})
        Me.txtHanbai2Tanka.Size = New System.Drawing.Size(102, 19)
        Me.txtHanbai2Tanka.Spin.Wrap = False
        Me.txtHanbai2Tanka.TabIndex = 14
        Me.txtHanbai2Tanka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        '
        'DropDownButton20
        '
        Me.DropDownButton20.Name = "DropDownButton20"
        Me.DropDownButton20.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(689, 2)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(83, 19)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "原単価"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHanbai3HinNm
        '
        Me.txtHanbai3HinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai3HinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai3HinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai3HinNm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai3HinNm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai3HinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai3HinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai3HinNm.HighlightText = True
        Me.txtHanbai3HinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHanbai3HinNm.Location = New System.Drawing.Point(216, 61)
        Me.txtHanbai3HinNm.MaxLength = 40
        Me.txtHanbai3HinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai3HinNm.Name = "txtHanbai3HinNm"
        Me.txtHanbai3HinNm.Size = New System.Drawing.Size(290, 19)
        Me.txtHanbai3HinNm.TabIndex = 22
        Me.txtHanbai3HinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(506, 2)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 19)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "数量"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHanbai2Sur
        '
        Me.txtHanbai2Sur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai2Sur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHanbai2Sur.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai2Sur.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai2Sur.DropDown.AllowDrop = False
        Me.txtHanbai2Sur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai2Sur.HighlightText = True
        Me.txtHanbai2Sur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai2Sur.Location = New System.Drawing.Point(506, 41)
        Me.txtHanbai2Sur.Name = "txtHanbai2Sur"
        Me.txtHanbai2Sur.orgDisableArrowKeys = False
        Me.txtHanbai2Sur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtHanbai2Sur.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHanbai2Sur.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtHanbai2Sur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton21})
        Me.txtHanbai2Sur.Size = New System.Drawing.Size(85, 19)
        Me.txtHanbai2Sur.Spin.Wrap = False
        Me.txtHanbai2Sur.TabIndex = 13
        Me.txtHanbai2Sur.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'DropDownButton21
        '
        Me.DropDownButton21.Name = "DropDownButton21"
        Me.DropDownButton21.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(772, 2)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(216, 19)
        Me.Label10.TabIndex = 45
        Me.Label10.Text = "備考"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHanbai3HinCd
        '
        Me.txtHanbai3HinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHanbai3HinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHanbai3HinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHanbai3HinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHanbai3HinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHanbai3HinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHanbai3HinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHanbai3HinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtHanbai3HinCd.Format = "Aa9"
        Me.txtHanbai3HinCd.HighlightText = True
        Me.txtHanbai3HinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHanbai3HinCd.Location = New System.Drawing.Point(91, 61)
        Me.txtHanbai3HinCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtHanbai3HinCd.MaxLength = 14
        Me.txtHanbai3HinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHanbai3HinCd.Name = "txtHanbai3HinCd"
        Me.txtHanbai3HinCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton14})
        Me.txtHanbai3HinCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHanbai3HinCd.TabIndex = 21
        Me.txtHanbai3HinCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton14
        '
        Me.DropDownButton14.Name = "DropDownButton14"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlKensyuYmd)
        Me.Panel1.Controls.Add(Me.lblSouko_Title)
        Me.Panel1.Controls.Add(Me.lblJigyou_Title)
        Me.Panel1.Controls.Add(Me.txtLeaseEndYmd)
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
        Me.Panel1.Size = New System.Drawing.Size(1266, 66)
        Me.Panel1.TabIndex = 54
        '
        'pnlKensyuYmd
        '
        Me.pnlKensyuYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlKensyuYmd.Controls.Add(Me.chkKensyuKakutei)
        Me.pnlKensyuYmd.Controls.Add(Me.txtKensyuYmd)
        Me.pnlKensyuYmd.Location = New System.Drawing.Point(91, 22)
        Me.pnlKensyuYmd.Name = "pnlKensyuYmd"
        Me.pnlKensyuYmd.Size = New System.Drawing.Size(213, 20)
        Me.pnlKensyuYmd.TabIndex = 2
        '
        'chkKensyuKakutei
        '
        Me.chkKensyuKakutei.AutoSize = True
        Me.chkKensyuKakutei.Location = New System.Drawing.Point(3, 2)
        Me.chkKensyuKakutei.Name = "chkKensyuKakutei"
        Me.chkKensyuKakutei.Size = New System.Drawing.Size(82, 17)
        Me.chkKensyuKakutei.TabIndex = 0
        Me.chkKensyuKakutei.Text = "確定する"
        Me.chkKensyuKakutei.UseVisualStyleBackColor = True
        '
        'txtKensyuYmd
        '
        Me.txtKensyuYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKensyuYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKensyuYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensyuYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKensyuYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtKensyuYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKensyuYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensyuYmd.Location = New System.Drawing.Point(91, 0)
        Me.txtKensyuYmd.Name = "txtKensyuYmd"
        Me.txtKensyuYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtKensyuYmd.orgMaxValue = "9999/12/31"
        Me.txtKensyuYmd.orgMinValue = "0001/01/01"
        Me.txtKensyuYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKensyuYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtKensyuYmd.Spin.AllowSpin = False
        Me.txtKensyuYmd.Spin.SpinOnKeys = False
        Me.txtKensyuYmd.Spin.SpinOnWheel = False
        Me.txtKensyuYmd.Spin.Wrap = False
        Me.txtKensyuYmd.TabIndex = 2
        Me.txtKensyuYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'lblSouko_Title
        '
        Me.lblSouko_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSouko_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSouko_Title.Location = New System.Drawing.Point(0, 1)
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
        Me.lblJigyou_Title.Location = New System.Drawing.Point(416, 43)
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
        Me.txtLeaseEndYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLeaseEndYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLeaseEndYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtLeaseEndYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtLeaseEndYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtLeaseEndYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLeaseEndYmd.Location = New System.Drawing.Point(505, 22)
        Me.txtLeaseEndYmd.Name = "txtLeaseEndYmd"
        Me.txtLeaseEndYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
        Me.txtLeaseEndYmd.orgMaxValue = "9999/12/31"
        Me.txtLeaseEndYmd.orgMinValue = "0001/01/01"
        Me.txtLeaseEndYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtLeaseEndYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtLeaseEndYmd.TabIndex = 3
        Me.txtLeaseEndYmd.Value = New Date(2010, 6, 11, 0, 0, 0, 0)
        '
        'lblJigyouRm
        '
        Me.lblJigyouRm.ForeColor = System.Drawing.Color.Black
        Me.lblJigyouRm.Location = New System.Drawing.Point(505, 43)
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
        Me.lblKensyuYmd_Title.Location = New System.Drawing.Point(0, 22)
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
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSoukoCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtSoukoCd.Format = "Aa9"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(91, 1)
        Me.txtSoukoCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 1
        Me.txtSoukoCd.Text = "XXXX"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'btnMemo
        '
        Me.btnMemo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMemo.ForeColor = System.Drawing.Color.White
        Me.btnMemo.Location = New System.Drawing.Point(688, 43)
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
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtTanCd.Format = "Aa9"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(91, 43)
        Me.txtTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 5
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
        Me.lblTanto_Title.Location = New System.Drawing.Point(0, 43)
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
        Me.lblMemo.Location = New System.Drawing.Point(785, 47)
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
        Me.lblSoukoRm.Location = New System.Drawing.Point(146, 1)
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
        Me.lblTanRm.Location = New System.Drawing.Point(146, 43)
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
        Me.lblLeaseEndYmd_Title.Location = New System.Drawing.Point(416, 22)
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
        Me.pnlSetumei.Size = New System.Drawing.Size(1274, 48)
        Me.pnlSetumei.TabIndex = 2
        '
        'lblSetumei
        '
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1274, 27)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSokuden
        '
        Me.pnlSokuden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSokuden.Controls.Add(Me.chkSokudenKensyu)
        Me.pnlSokuden.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSokuden.Location = New System.Drawing.Point(0, 27)
        Me.pnlSokuden.Name = "pnlSokuden"
        Me.pnlSokuden.Size = New System.Drawing.Size(1274, 21)
        Me.pnlSokuden.TabIndex = 23
        '
        'chkSokudenKensyu
        '
        Me.chkSokudenKensyu.AutoSize = True
        Me.chkSokudenKensyu.Location = New System.Drawing.Point(13, 2)
        Me.chkSokudenKensyu.Name = "chkSokudenKensyu"
        Me.chkSokudenKensyu.Size = New System.Drawing.Size(96, 17)
        Me.chkSokudenKensyu.TabIndex = 1
        Me.chkSokudenKensyu.TabStop = False
        Me.chkSokudenKensyu.Text = "検収報告書"
        Me.chkSokudenKensyu.UseVisualStyleBackColor = True
        '
        'grpBd
        '
        Me.grpBd.BackColor = System.Drawing.Color.Transparent
        Me.grpBd.Controls.Add(Me.pnlBd_Spd)
        Me.grpBd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBd.Location = New System.Drawing.Point(0, 276)
        Me.grpBd.Name = "grpBd"
        Me.grpBd.Size = New System.Drawing.Size(1272, 199)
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
        Me.pnlBd_Spd.Size = New System.Drawing.Size(1266, 180)
        Me.pnlBd_Spd.TabIndex = 0
        '
        'btnEditor_Seibi
        '
        Me.btnEditor_Seibi.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnEditor_Seibi.ForeColor = System.Drawing.Color.White
        Me.btnEditor_Seibi.Location = New System.Drawing.Point(630, 98)
        Me.btnEditor_Seibi.Name = "btnEditor_Seibi"
        Me.btnEditor_Seibi.Size = New System.Drawing.Size(50, 22)
        Me.btnEditor_Seibi.TabIndex = 104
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
        Me.txtEditorYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtEditorYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtEditorYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorYmd.Location = New System.Drawing.Point(273, 75)
        Me.txtEditorYmd.Name = "txtEditorYmd"
        Me.txtEditorYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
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
        Me.txtEditorStr_Nm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtEditorStr_Nm.HighlightText = True
        Me.txtEditorStr_Nm.Location = New System.Drawing.Point(447, 98)
        Me.txtEditorStr_Nm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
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
        Me.txtEditorStr_Cd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtEditorStr_Cd.Format = "Aa9"
        Me.txtEditorStr_Cd.HighlightText = True
        Me.txtEditorStr_Cd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorStr_Cd.Location = New System.Drawing.Point(278, 50)
        Me.txtEditorStr_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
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
        Me.txtEditorNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Office
        Me.txtEditorNum.HighlightText = True
        Me.txtEditorNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorNum.Location = New System.Drawing.Point(345, 50)
        Me.txtEditorNum.Name = "txtEditorNum"
        Me.txtEditorNum.orgDisableArrowKeys = True
        Me.txtEditorNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxValue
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
        Me.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0, False"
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
        Me.spd1.Size = New System.Drawing.Size(1266, 180)
        Me.spd1.TabIndex = 99
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1.SetViewportLeftColumn(0, 0, 5)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spd1_Main.ColumnCount = 30
        Me.spd1_Main.ColumnHeader.RowCount = 2
        Me.spd1_Main.RowCount = 47
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).CellType = CheckBoxCellType_1
        Me.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 0).RowSpan = 2
        Me.spd1_Main.Cells.Get(0, 0).Value = False
        Me.spd1_Main.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 1).Value = "XXXXXXXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 2).CellType = TextCellType_1
        Me.spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 2).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 3).CellType = TextCellType_2
        Me.spd1_Main.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 3).ParseFormatInfo = CType(cultureInfo.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spd1_Main.Cells.Get(0, 3).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spd1_Main.Cells.Get(0, 3).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 3).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 4).Value = "XXXXXXXXX"
        Me.spd1_Main.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 5).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 5).CellType = TextCellType_3
        Me.spd1_Main.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 5).Value = "9999/99/99▼"
        Me.spd1_Main.Cells.Get(0, 6).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 6).CellType = CheckBoxCellType_2
        Me.spd1_Main.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 6).Locked = False
        Me.spd1_Main.Cells.Get(0, 6).Value = "9999/99/99▼"
        Me.spd1_Main.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 8).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 9).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 11).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 11).CellType = TextCellType_4
        Me.spd1_Main.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 12).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 12).CellType = TextCellType_5
        Me.spd1_Main.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 12).Value = "　"
        Me.spd1_Main.Cells.Get(0, 13).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 13).CellType = TextCellType_6
        Me.spd1_Main.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 13).Value = "　"
        Me.spd1_Main.Cells.Get(0, 14).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 14).CellType = TextCellType_7
        Me.spd1_Main.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 14).Value = "　"
        Me.spd1_Main.Cells.Get(0, 15).Value = "　"
        Me.spd1_Main.Cells.Get(0, 16).Value = "　"
        Me.spd1_Main.Cells.Get(0, 17).Value = "　"
        Me.spd1_Main.Cells.Get(0, 18).Value = "　"
        Me.spd1_Main.Cells.Get(0, 19).Value = "　"
        Me.spd1_Main.Cells.Get(0, 20).Value = "　"
        Me.spd1_Main.Cells.Get(0, 21).Value = "　"
        Me.spd1_Main.Cells.Get(0, 22).Value = "　"
        Me.spd1_Main.Cells.Get(0, 23).Value = "　"
        Me.spd1_Main.Cells.Get(0, 24).Value = "　"
        Me.spd1_Main.Cells.Get(0, 25).Value = "　"
        Me.spd1_Main.Cells.Get(0, 26).Value = "　"
        Me.spd1_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 1).CellType = TextCellType_8
        Me.spd1_Main.Cells.Get(1, 1).ColumnSpan = 3
        Me.spd1_Main.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(1, 1).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 4).Value = "'999"
        Me.spd1_Main.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 5).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 6).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 6).CellType = TextCellType_9
        Me.spd1_Main.Cells.Get(1, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 6).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 7).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 7).CellType = TextCellType_10
        Me.spd1_Main.Cells.Get(1, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(1, 7).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 8).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 8).CellType = TextCellType_11
        Me.spd1_Main.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 8).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 9).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 9).CellType = TextCellType_12
        Me.spd1_Main.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 9).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 11).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 11).CellType = TextCellType_13
        Me.spd1_Main.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 11).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 12).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 12).CellType = TextCellType_14
        Me.spd1_Main.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 12).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 13).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 13).CellType = TextCellType_15
        Me.spd1_Main.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 13).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 14).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 14).CellType = TextCellType_16
        Me.spd1_Main.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 14).Value = "'-,---,--9.---9"
        Me.spd1_Main.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "商品ｺｰﾄﾞ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "管理番号"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "仕入先略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "受注No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "リース止日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "赤伝対象"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "滅失"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "全損"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "整備済数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "整備ＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "社内整備１ＫＫＫＫＱ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "社内整備２ＫＫＫＫＱ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "社内整備３ＫＫＫＫＱ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = "受注行No"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "返却残"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).Value = "今回返却数"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 7).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 11).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).Value = " "
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).Width = 30.0!
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Label = "品名"
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 110.0!
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(2).Width = 148.0!
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(3).Width = 148.0!
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Label = "受注行No"
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 75.0!
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Label = "返却残"
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 88.0!
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(6).Label = "今回返却数"
        Me.spd1_Main.Columns.Get(6).Locked = False
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(6).Width = 90.0!
        Me.spd1_Main.Columns.Get(7).Label = "備考"
        Me.spd1_Main.Columns.Get(7).Width = 148.0!
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(8).Locked = False
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 80.0!
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(9).Locked = False
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 80.0!
        Me.spd1_Main.Columns.Get(10).Width = 80.0!
        Me.spd1_Main.Columns.Get(11).Label = "　"
        Me.spd1_Main.Columns.Get(11).Width = 80.0!
        Me.spd1_Main.Columns.Get(12).Label = " "
        Me.spd1_Main.Columns.Get(12).Width = 80.0!
        Me.spd1_Main.Columns.Get(13).Width = 80.0!
        Me.spd1_Main.Columns.Get(14).Width = 80.0!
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
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.Columns.Get(0).Width = 36.0!
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.[Single]
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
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
        'FRM_D53_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1274, 601)
        Me.Controls.Add(Me.pnlSetumei)
        Me.MinimumSize = New System.Drawing.Size(1290, 560)
        Me.Name = "FRM_D53_001"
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
        Me.pnlKey.PerformLayout()
        CType(Me.txtHenkYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensyuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHd.ResumeLayout(False)
        Me.pnlHd.ResumeLayout(False)
        Me.pnlHd_Henk.ResumeLayout(False)
        CType(Me.txtHanbai3SirskRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai2SirskRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai1SirskRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai3SirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai2SirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai1SirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai1Bikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai1GenTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai3Bikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai1HinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai3GenTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai1HinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai3Tanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai3Sur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai2HinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai2Bikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai2HinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai1Tanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai2GenTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai1Sur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai2Tanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai3HinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai2Sur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHanbai3HinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlKensyuYmd.ResumeLayout(False)
        Me.pnlKensyuYmd.PerformLayout()
        CType(Me.txtKensyuYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLeaseEndYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.pnlSokuden.ResumeLayout(False)
        Me.pnlSokuden.PerformLayout()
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
