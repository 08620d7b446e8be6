Partial Class ReceiptEntryForm
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim FlatScrollBarRenderer5 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim FlatScrollBarRenderer6 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim CultureInfo As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Dim TextCellType21 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType22 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType23 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType24 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType25 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType26 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim NumberCellType7 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim NumberCellType8 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim TextCellType27 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType28 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim NumberCellType9 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim NumberCellType10 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim TextCellType29 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CheckBoxCellType3 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim TextCellType30 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType31 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType32 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType33 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType34 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType35 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType36 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType37 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim NumberCellType11 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim TextCellType38 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType39 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReceiptEntryForm))
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.lblTokskNm2 = New System.Windows.Forms.Label()
        Me.lblTokskNm1 = New System.Windows.Forms.Label()
        Me.lblJyuNo = New System.Windows.Forms.Label()
        Me.lblJyuNo_Title = New System.Windows.Forms.Label()
        Me.lblTokskCd = New System.Windows.Forms.Label()
        Me.lblZeiKbn = New System.Windows.Forms.Label()
        Me.lblZeiKbn_Title = New System.Windows.Forms.Label()
        Me.lblToksk_Title = New System.Windows.Forms.Label()
        Me.txtDenNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblDenNo_Title = New System.Windows.Forms.Label()
        Me.grpHd = New System.Windows.Forms.GroupBox()
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.pnlHdLine_7 = New System.Windows.Forms.Panel()
        Me.pnlHdLine_6 = New System.Windows.Forms.Panel()
        Me.lblMemo = New System.Windows.Forms.Label()
        Me.lblTekiNm2 = New System.Windows.Forms.Label()
        Me.lblTekiyou_Title = New System.Windows.Forms.Label()
        Me.lblTekiNm1 = New System.Windows.Forms.Label()
        Me.btnMemo = New System.Windows.Forms.Button()
        Me.lblTekiCd = New System.Windows.Forms.Label()
        Me.pnlHdLine_5 = New System.Windows.Forms.Panel()
        Me.lblTikuCd = New System.Windows.Forms.Label()
        Me.lblTokskTno = New System.Windows.Forms.Label()
        Me.lblTikuNm = New System.Windows.Forms.Label()
        Me.lblKenmei = New System.Windows.Forms.Label()
        Me.lblTiku_Title = New System.Windows.Forms.Label()
        Me.lblKenmei_Title = New System.Windows.Forms.Label()
        Me.lblTokskTno_Title = New System.Windows.Forms.Label()
        Me.pnlHdLine_4 = New System.Windows.Forms.Panel()
        Me.lblTelNo = New System.Windows.Forms.Label()
        Me.lblAdr_Title = New System.Windows.Forms.Label()
        Me.lblAdr2 = New System.Windows.Forms.Label()
        Me.lblTelNo_Title = New System.Windows.Forms.Label()
        Me.lblAdr1 = New System.Windows.Forms.Label()
        Me.lblPostNo = New System.Windows.Forms.Label()
        Me.pnlHdLine_3 = New System.Windows.Forms.Panel()
        Me.lblNounyuNm2 = New System.Windows.Forms.Label()
        Me.lblNounyu_Title = New System.Windows.Forms.Label()
        Me.lblNounyuNm1 = New System.Windows.Forms.Label()
        Me.lblNounyuCd = New System.Windows.Forms.Label()
        Me.pnlHdLine_2 = New System.Windows.Forms.Panel()
        Me.lblGotantou = New System.Windows.Forms.Label()
        Me.lblTanto_Title = New System.Windows.Forms.Label()
        Me.lblTanCd = New System.Windows.Forms.Label()
        Me.lblImportFl = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.lblGotantou_Sama = New System.Windows.Forms.Label()
        Me.lblJigyou_Title = New System.Windows.Forms.Label()
        Me.lblGotantou_Title = New System.Windows.Forms.Label()
        Me.lblJigyouRm = New System.Windows.Forms.Label()
        Me.pnlHdLine_1 = New System.Windows.Forms.Panel()
        Me.lblGenkakeFl_Title = New System.Windows.Forms.Label()
        Me.pnlGenkakeFl = New System.Windows.Forms.Panel()
        Me.radGenkakeFl_Cash = New MiteRio.Ctl_ColorRadio()
        Me.radGenkakeFl_Kake = New MiteRio.Ctl_ColorRadio()
        Me.lblHaitYmd = New System.Windows.Forms.Label()
        Me.lblHaitYmd_Title = New System.Windows.Forms.Label()
        Me.chkKeijoFl = New MiteRio.Ctl_ColorCheck()
        Me.lblSimeYmd = New System.Windows.Forms.Label()
        Me.lblDenYmd = New System.Windows.Forms.Label()
        Me.lblSimeYmd_Title = New System.Windows.Forms.Label()
        Me.lblJyuYmd_Title = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.grpBd = New System.Windows.Forms.GroupBox()
        Me.pnlBd_Spd = New System.Windows.Forms.Panel()
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.pnlBd_Total = New System.Windows.Forms.Panel()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.lblZeiSum = New System.Windows.Forms.Label()
        Me.lblGokeiKin = New System.Windows.Forms.Label()
        Me.lblGokeiKin_Title = New System.Windows.Forms.Label()
        Me.lblZeiSum_Title = New System.Windows.Forms.Label()
        Me.lblInpKinSum = New System.Windows.Forms.Label()
        Me.lblInpKinSum_Title = New System.Windows.Forms.Label()
        Me.lblArariRitu = New System.Windows.Forms.Label()
        Me.lblArariRitu_Title = New System.Windows.Forms.Label()
        Me.lblArariGak = New System.Windows.Forms.Label()
        Me.lblArariGak_Title = New System.Windows.Forms.Label()
        Me.pnlRireki = New System.Windows.Forms.Panel()
        Me.btnMoveLast = New System.Windows.Forms.Button()
        Me.btnMoveNext = New System.Windows.Forms.Button()
        Me.lblLogFl = New System.Windows.Forms.Label()
        Me.lblMntYmd = New System.Windows.Forms.Label()
        Me.lblInpManRm = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblRirekiCnt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblRirekiPos = New System.Windows.Forms.Label()
        Me.btnMovePrevious = New System.Windows.Forms.Button()
        Me.btnMoveFirst = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.lblMntPgId = New System.Windows.Forms.Label()
        Me.lblMntPcNm = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.pnlKey.SuspendLayout()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHd.SuspendLayout()
        Me.pnlHd.SuspendLayout()
        Me.pnlHdLine_6.SuspendLayout()
        Me.pnlHdLine_5.SuspendLayout()
        Me.pnlHdLine_4.SuspendLayout()
        Me.pnlHdLine_3.SuspendLayout()
        Me.pnlHdLine_2.SuspendLayout()
        Me.pnlHdLine_1.SuspendLayout()
        Me.pnlGenkakeFl.SuspendLayout()
        Me.pnlSetumei.SuspendLayout()
        Me.grpBd.SuspendLayout()
        Me.pnlBd_Spd.SuspendLayout()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBd_Total.SuspendLayout()
        Me.pnlRireki.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Controls.Add(Me.lblMntPgId)
        Me.pnlFoot.Controls.Add(Me.lblMntPcNm)
        Me.pnlFoot.Controls.Add(Me.pnlRireki)
        Me.pnlFoot.Size = New System.Drawing.Size(1362, 42)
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
        Me.pnlFoot.Controls.SetChildIndex(Me.pnlRireki, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblMntPcNm, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblMntPgId, 0)
        Me.btnF5.Enabled = False
        Me.btnF5.Text = ""
        Me.btnF5.Visible = False
        Me.btnF7.Enabled = False
        Me.btnF7.Text = ""
        Me.btnF7.Visible = False
        Me.btnF11.Enabled = False
        Me.btnF11.Text = ""
        Me.btnF11.Visible = False
        Me.btnF8.Enabled = False
        Me.btnF8.Text = ""
        Me.btnF8.Visible = False
        Me.btnF10.Enabled = False
        Me.btnF10.Text = ""
        Me.btnF10.Visible = False
        Me.btnF9.Enabled = False
        Me.btnF9.Text = ""
        Me.btnF9.Visible = False
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1362, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblF5
        '
        Me.lblF5.Visible = False
        '
        'lblF11
        '
        Me.lblF11.Visible = False
        '
        'lblF10
        '
        Me.lblF10.Visible = False
        '
        'lblF9
        '
        Me.lblF9.Visible = False
        '
        'lblF8
        '
        Me.lblF8.Visible = False
        '
        'lblF7
        '
        Me.lblF7.Visible = False
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = "売上更新履歴照会"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.grpBd)
        Me.pnl1.Controls.Add(Me.grpHd)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1362, 463)
        Me.pnl1.TabIndex = 1
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(1250, 12)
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
        Me.grpKey.Size = New System.Drawing.Size(1360, 64)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "伝票指定"
        '
        'pnlKey
        '
        Me.pnlKey.Controls.Add(Me.lblTokskNm2)
        Me.pnlKey.Controls.Add(Me.lblTokskNm1)
        Me.pnlKey.Controls.Add(Me.lblJyuNo)
        Me.pnlKey.Controls.Add(Me.lblJyuNo_Title)
        Me.pnlKey.Controls.Add(Me.lblTokskCd)
        Me.pnlKey.Controls.Add(Me.lblZeiKbn)
        Me.pnlKey.Controls.Add(Me.lblZeiKbn_Title)
        Me.pnlKey.Controls.Add(Me.lblToksk_Title)
        Me.pnlKey.Controls.Add(Me.txtDenNo)
        Me.pnlKey.Controls.Add(Me.lblDenNo_Title)
        Me.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKey.Location = New System.Drawing.Point(3, 16)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1354, 45)
        Me.pnlKey.TabIndex = 0
        '
        'lblTokskNm2
        '
        Me.lblTokskNm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTokskNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTokskNm2.ForeColor = System.Drawing.Color.Black
        Me.lblTokskNm2.Location = New System.Drawing.Point(523, 22)
        Me.lblTokskNm2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskNm2.Name = "lblTokskNm2"
        Me.lblTokskNm2.Size = New System.Drawing.Size(290, 19)
        Me.lblTokskNm2.TabIndex = 13
        Me.lblTokskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTokskNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTokskNm2.UseMnemonic = False
        '
        'lblTokskNm1
        '
        Me.lblTokskNm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTokskNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTokskNm1.ForeColor = System.Drawing.Color.Black
        Me.lblTokskNm1.Location = New System.Drawing.Point(227, 22)
        Me.lblTokskNm1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskNm1.Name = "lblTokskNm1"
        Me.lblTokskNm1.Size = New System.Drawing.Size(295, 19)
        Me.lblTokskNm1.TabIndex = 12
        Me.lblTokskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTokskNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTokskNm1.UseMnemonic = False
        '
        'lblJyuNo
        '
        Me.lblJyuNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblJyuNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblJyuNo.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo.Location = New System.Drawing.Point(369, 1)
        Me.lblJyuNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo.Name = "lblJyuNo"
        Me.lblJyuNo.Size = New System.Drawing.Size(101, 19)
        Me.lblJyuNo.TabIndex = 9
        Me.lblJyuNo.Text = "XXXXQXXXX"
        Me.lblJyuNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblJyuNo_Title
        '
        Me.lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_Title.Location = New System.Drawing.Point(278, 1)
        Me.lblJyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo_Title.Name = "lblJyuNo_Title"
        Me.lblJyuNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuNo_Title.TabIndex = 8
        Me.lblJyuNo_Title.Text = "受注No"
        Me.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTokskCd
        '
        Me.lblTokskCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTokskCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTokskCd.ForeColor = System.Drawing.Color.Black
        Me.lblTokskCd.Location = New System.Drawing.Point(91, 22)
        Me.lblTokskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskCd.Name = "lblTokskCd"
        Me.lblTokskCd.Size = New System.Drawing.Size(136, 19)
        Me.lblTokskCd.TabIndex = 7
        Me.lblTokskCd.Text = "XXXXQXXXXQXXXX"
        Me.lblTokskCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblZeiKbn
        '
        Me.lblZeiKbn.AutoSize = True
        Me.lblZeiKbn.ForeColor = System.Drawing.Color.Black
        Me.lblZeiKbn.Location = New System.Drawing.Point(622, 4)
        Me.lblZeiKbn.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblZeiKbn.Name = "lblZeiKbn"
        Me.lblZeiKbn.Size = New System.Drawing.Size(147, 13)
        Me.lblZeiKbn.TabIndex = 3
        Me.lblZeiKbn.Text = "ＫＫＫ－ＫＫＫ－ＫＫ"
        Me.lblZeiKbn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblZeiKbn_Title
        '
        Me.lblZeiKbn_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblZeiKbn_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZeiKbn_Title.ForeColor = System.Drawing.Color.Black
        Me.lblZeiKbn_Title.Location = New System.Drawing.Point(523, 1)
        Me.lblZeiKbn_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblZeiKbn_Title.Name = "lblZeiKbn_Title"
        Me.lblZeiKbn_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblZeiKbn_Title.TabIndex = 2
        Me.lblZeiKbn_Title.Text = "税区分等"
        Me.lblZeiKbn_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblToksk_Title
        '
        Me.lblToksk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblToksk_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblToksk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblToksk_Title.Location = New System.Drawing.Point(0, 22)
        Me.lblToksk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblToksk_Title.Name = "lblToksk_Title"
        Me.lblToksk_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblToksk_Title.TabIndex = 4
        Me.lblToksk_Title.Text = "得意先"
        Me.lblToksk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.lblDenNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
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
        Me.grpHd.Size = New System.Drawing.Size(1360, 177)
        Me.grpHd.TabIndex = 2
        Me.grpHd.TabStop = False
        Me.grpHd.Text = "基本情報"
        '
        'pnlHd
        '
        Me.pnlHd.AutoScroll = True
        Me.pnlHd.Controls.Add(Me.pnlHdLine_7)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_6)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_5)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_4)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_3)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_2)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_1)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHd.Location = New System.Drawing.Point(3, 16)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(1354, 158)
        Me.pnlHd.TabIndex = 0
        '
        'pnlHdLine_7
        '
        Me.pnlHdLine_7.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_7.Location = New System.Drawing.Point(0, 126)
        Me.pnlHdLine_7.Name = "pnlHdLine_7"
        Me.pnlHdLine_7.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_7.TabIndex = 5
        '
        'pnlHdLine_6
        '
        Me.pnlHdLine_6.Controls.Add(Me.lblMemo)
        Me.pnlHdLine_6.Controls.Add(Me.lblTekiNm2)
        Me.pnlHdLine_6.Controls.Add(Me.lblTekiyou_Title)
        Me.pnlHdLine_6.Controls.Add(Me.lblTekiNm1)
        Me.pnlHdLine_6.Controls.Add(Me.btnMemo)
        Me.pnlHdLine_6.Controls.Add(Me.lblTekiCd)
        Me.pnlHdLine_6.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_6.Location = New System.Drawing.Point(0, 105)
        Me.pnlHdLine_6.Name = "pnlHdLine_6"
        Me.pnlHdLine_6.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_6.TabIndex = 4
        '
        'lblMemo
        '
        Me.lblMemo.AutoSize = True
        Me.lblMemo.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo.Location = New System.Drawing.Point(623, 4)
        Me.lblMemo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(77, 13)
        Me.lblMemo.TabIndex = 20
        Me.lblMemo.Text = "ＫＫＫＫＱ"
        Me.lblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTekiNm2
        '
        Me.lblTekiNm2.BackColor = System.Drawing.Color.White
        Me.lblTekiNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTekiNm2.ForeColor = System.Drawing.Color.Black
        Me.lblTekiNm2.Location = New System.Drawing.Point(355, 1)
        Me.lblTekiNm2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTekiNm2.Name = "lblTekiNm2"
        Me.lblTekiNm2.Size = New System.Drawing.Size(167, 19)
        Me.lblTekiNm2.TabIndex = 19
        Me.lblTekiNm2.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTekiNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTekiyou_Title
        '
        Me.lblTekiyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiyou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTekiyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTekiyou_Title.Location = New System.Drawing.Point(1, 1)
        Me.lblTekiyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTekiyou_Title.Name = "lblTekiyou_Title"
        Me.lblTekiyou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTekiyou_Title.TabIndex = 0
        Me.lblTekiyou_Title.Text = "摘要"
        Me.lblTekiyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTekiNm1
        '
        Me.lblTekiNm1.BackColor = System.Drawing.Color.White
        Me.lblTekiNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTekiNm1.ForeColor = System.Drawing.Color.Black
        Me.lblTekiNm1.Location = New System.Drawing.Point(168, 1)
        Me.lblTekiNm1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTekiNm1.Name = "lblTekiNm1"
        Me.lblTekiNm1.Size = New System.Drawing.Size(183, 19)
        Me.lblTekiNm1.TabIndex = 18
        Me.lblTekiNm1.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTekiNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnMemo
        '
        Me.btnMemo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMemo.ForeColor = System.Drawing.Color.White
        Me.btnMemo.Location = New System.Drawing.Point(523, 0)
        Me.btnMemo.Name = "btnMemo"
        Me.btnMemo.Size = New System.Drawing.Size(94, 21)
        Me.btnMemo.TabIndex = 4
        Me.btnMemo.Text = "メモ 有"
        Me.btnMemo.UseVisualStyleBackColor = False
        '
        'lblTekiCd
        '
        Me.lblTekiCd.BackColor = System.Drawing.Color.White
        Me.lblTekiCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTekiCd.ForeColor = System.Drawing.Color.Black
        Me.lblTekiCd.Location = New System.Drawing.Point(92, 1)
        Me.lblTekiCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTekiCd.Name = "lblTekiCd"
        Me.lblTekiCd.Size = New System.Drawing.Size(75, 19)
        Me.lblTekiCd.TabIndex = 17
        Me.lblTekiCd.Text = "XXXXQXX"
        Me.lblTekiCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlHdLine_5
        '
        Me.pnlHdLine_5.Controls.Add(Me.lblTikuCd)
        Me.pnlHdLine_5.Controls.Add(Me.lblTokskTno)
        Me.pnlHdLine_5.Controls.Add(Me.lblTikuNm)
        Me.pnlHdLine_5.Controls.Add(Me.lblKenmei)
        Me.pnlHdLine_5.Controls.Add(Me.lblTiku_Title)
        Me.pnlHdLine_5.Controls.Add(Me.lblKenmei_Title)
        Me.pnlHdLine_5.Controls.Add(Me.lblTokskTno_Title)
        Me.pnlHdLine_5.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_5.Location = New System.Drawing.Point(0, 84)
        Me.pnlHdLine_5.Name = "pnlHdLine_5"
        Me.pnlHdLine_5.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_5.TabIndex = 3
        '
        'lblTikuCd
        '
        Me.lblTikuCd.BackColor = System.Drawing.Color.White
        Me.lblTikuCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTikuCd.ForeColor = System.Drawing.Color.Black
        Me.lblTikuCd.Location = New System.Drawing.Point(880, 1)
        Me.lblTikuCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTikuCd.Name = "lblTikuCd"
        Me.lblTikuCd.Size = New System.Drawing.Size(55, 19)
        Me.lblTikuCd.TabIndex = 16
        Me.lblTikuCd.Text = "XXXX"
        Me.lblTikuCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTokskTno
        '
        Me.lblTokskTno.BackColor = System.Drawing.Color.White
        Me.lblTokskTno.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTokskTno.ForeColor = System.Drawing.Color.Black
        Me.lblTokskTno.Location = New System.Drawing.Point(613, 1)
        Me.lblTokskTno.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskTno.Name = "lblTokskTno"
        Me.lblTokskTno.Size = New System.Drawing.Size(175, 19)
        Me.lblTokskTno.TabIndex = 17
        Me.lblTokskTno.Text = "XXXXQXXXXQXXXXQXXXXQ"
        Me.lblTokskTno.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTikuNm
        '
        Me.lblTikuNm.AutoSize = True
        Me.lblTikuNm.ForeColor = System.Drawing.Color.Black
        Me.lblTikuNm.Location = New System.Drawing.Point(940, 4)
        Me.lblTikuNm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTikuNm.Name = "lblTikuNm"
        Me.lblTikuNm.Size = New System.Drawing.Size(77, 13)
        Me.lblTikuNm.TabIndex = 2
        Me.lblTikuNm.Text = "ＫＫＫＫＱ"
        Me.lblTikuNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKenmei
        '
        Me.lblKenmei.BackColor = System.Drawing.Color.White
        Me.lblKenmei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKenmei.ForeColor = System.Drawing.Color.Black
        Me.lblKenmei.Location = New System.Drawing.Point(92, 1)
        Me.lblKenmei.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKenmei.Name = "lblKenmei"
        Me.lblKenmei.Size = New System.Drawing.Size(297, 19)
        Me.lblKenmei.TabIndex = 18
        Me.lblKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblKenmei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTiku_Title
        '
        Me.lblTiku_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTiku_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTiku_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTiku_Title.Location = New System.Drawing.Point(789, 1)
        Me.lblTiku_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTiku_Title.Name = "lblTiku_Title"
        Me.lblTiku_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTiku_Title.TabIndex = 0
        Me.lblTiku_Title.Text = "地区"
        Me.lblTiku_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKenmei_Title
        '
        Me.lblKenmei_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenmei_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKenmei_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKenmei_Title.Location = New System.Drawing.Point(1, 1)
        Me.lblKenmei_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKenmei_Title.Name = "lblKenmei_Title"
        Me.lblKenmei_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblKenmei_Title.TabIndex = 5
        Me.lblKenmei_Title.Text = "件名"
        Me.lblKenmei_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTokskTno_Title
        '
        Me.lblTokskTno_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTokskTno_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskTno_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTokskTno_Title.Location = New System.Drawing.Point(523, 1)
        Me.lblTokskTno_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskTno_Title.Name = "lblTokskTno_Title"
        Me.lblTokskTno_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTokskTno_Title.TabIndex = 3
        Me.lblTokskTno_Title.Text = "先方注文No"
        Me.lblTokskTno_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_4
        '
        Me.pnlHdLine_4.Controls.Add(Me.lblTelNo)
        Me.pnlHdLine_4.Controls.Add(Me.lblAdr_Title)
        Me.pnlHdLine_4.Controls.Add(Me.lblAdr2)
        Me.pnlHdLine_4.Controls.Add(Me.lblTelNo_Title)
        Me.pnlHdLine_4.Controls.Add(Me.lblAdr1)
        Me.pnlHdLine_4.Controls.Add(Me.lblPostNo)
        Me.pnlHdLine_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_4.Location = New System.Drawing.Point(0, 63)
        Me.pnlHdLine_4.Name = "pnlHdLine_4"
        Me.pnlHdLine_4.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_4.TabIndex = 2
        '
        'lblTelNo
        '
        Me.lblTelNo.BackColor = System.Drawing.Color.White
        Me.lblTelNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTelNo.ForeColor = System.Drawing.Color.Black
        Me.lblTelNo.Location = New System.Drawing.Point(880, 1)
        Me.lblTelNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTelNo.Name = "lblTelNo"
        Me.lblTelNo.Size = New System.Drawing.Size(115, 19)
        Me.lblTelNo.TabIndex = 18
        Me.lblTelNo.Text = "XXXXQXXXXQXXXXQ"
        Me.lblTelNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdr_Title
        '
        Me.lblAdr_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblAdr_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAdr_Title.ForeColor = System.Drawing.Color.Black
        Me.lblAdr_Title.Location = New System.Drawing.Point(1, 1)
        Me.lblAdr_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblAdr_Title.Name = "lblAdr_Title"
        Me.lblAdr_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblAdr_Title.TabIndex = 0
        Me.lblAdr_Title.Text = "住所"
        Me.lblAdr_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAdr2
        '
        Me.lblAdr2.BackColor = System.Drawing.Color.White
        Me.lblAdr2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdr2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAdr2.ForeColor = System.Drawing.Color.Black
        Me.lblAdr2.Location = New System.Drawing.Point(523, 1)
        Me.lblAdr2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblAdr2.Name = "lblAdr2"
        Me.lblAdr2.Size = New System.Drawing.Size(265, 19)
        Me.lblAdr2.TabIndex = 17
        Me.lblAdr2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblAdr2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTelNo_Title
        '
        Me.lblTelNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTelNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTelNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTelNo_Title.Location = New System.Drawing.Point(789, 1)
        Me.lblTelNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTelNo_Title.Name = "lblTelNo_Title"
        Me.lblTelNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTelNo_Title.TabIndex = 4
        Me.lblTelNo_Title.Text = "TEL"
        Me.lblTelNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAdr1
        '
        Me.lblAdr1.BackColor = System.Drawing.Color.White
        Me.lblAdr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdr1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAdr1.ForeColor = System.Drawing.Color.Black
        Me.lblAdr1.Location = New System.Drawing.Point(194, 1)
        Me.lblAdr1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblAdr1.Name = "lblAdr1"
        Me.lblAdr1.Size = New System.Drawing.Size(326, 19)
        Me.lblAdr1.TabIndex = 16
        Me.lblAdr1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblAdr1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPostNo
        '
        Me.lblPostNo.BackColor = System.Drawing.Color.White
        Me.lblPostNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPostNo.ForeColor = System.Drawing.Color.Black
        Me.lblPostNo.Location = New System.Drawing.Point(92, 1)
        Me.lblPostNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblPostNo.Name = "lblPostNo"
        Me.lblPostNo.Size = New System.Drawing.Size(101, 19)
        Me.lblPostNo.TabIndex = 15
        Me.lblPostNo.Text = "XXXXQXXX"
        Me.lblPostNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlHdLine_3
        '
        Me.pnlHdLine_3.Controls.Add(Me.lblNounyuNm2)
        Me.pnlHdLine_3.Controls.Add(Me.lblNounyu_Title)
        Me.pnlHdLine_3.Controls.Add(Me.lblNounyuNm1)
        Me.pnlHdLine_3.Controls.Add(Me.lblNounyuCd)
        Me.pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_3.Location = New System.Drawing.Point(0, 42)
        Me.pnlHdLine_3.Name = "pnlHdLine_3"
        Me.pnlHdLine_3.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_3.TabIndex = 1
        '
        'lblNounyuNm2
        '
        Me.lblNounyuNm2.BackColor = System.Drawing.Color.White
        Me.lblNounyuNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNounyuNm2.ForeColor = System.Drawing.Color.Black
        Me.lblNounyuNm2.Location = New System.Drawing.Point(523, 1)
        Me.lblNounyuNm2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNounyuNm2.Name = "lblNounyuNm2"
        Me.lblNounyuNm2.Size = New System.Drawing.Size(265, 19)
        Me.lblNounyuNm2.TabIndex = 17
        Me.lblNounyuNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblNounyuNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNounyu_Title
        '
        Me.lblNounyu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNounyu_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNounyu_Title.ForeColor = System.Drawing.Color.Black
        Me.lblNounyu_Title.Location = New System.Drawing.Point(1, 1)
        Me.lblNounyu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNounyu_Title.Name = "lblNounyu_Title"
        Me.lblNounyu_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblNounyu_Title.TabIndex = 0
        Me.lblNounyu_Title.Text = "納入先"
        Me.lblNounyu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNounyuNm1
        '
        Me.lblNounyuNm1.BackColor = System.Drawing.Color.White
        Me.lblNounyuNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNounyuNm1.ForeColor = System.Drawing.Color.Black
        Me.lblNounyuNm1.Location = New System.Drawing.Point(194, 1)
        Me.lblNounyuNm1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNounyuNm1.Name = "lblNounyuNm1"
        Me.lblNounyuNm1.Size = New System.Drawing.Size(326, 19)
        Me.lblNounyuNm1.TabIndex = 16
        Me.lblNounyuNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblNounyuNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNounyuCd
        '
        Me.lblNounyuCd.BackColor = System.Drawing.Color.White
        Me.lblNounyuCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNounyuCd.ForeColor = System.Drawing.Color.Black
        Me.lblNounyuCd.Location = New System.Drawing.Point(92, 1)
        Me.lblNounyuCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNounyuCd.Name = "lblNounyuCd"
        Me.lblNounyuCd.Size = New System.Drawing.Size(101, 19)
        Me.lblNounyuCd.TabIndex = 15
        Me.lblNounyuCd.Text = "XXXXQXXXXQXXXX"
        Me.lblNounyuCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlHdLine_2
        '
        Me.pnlHdLine_2.Controls.Add(Me.lblGotantou)
        Me.pnlHdLine_2.Controls.Add(Me.lblTanto_Title)
        Me.pnlHdLine_2.Controls.Add(Me.lblTanCd)
        Me.pnlHdLine_2.Controls.Add(Me.lblImportFl)
        Me.pnlHdLine_2.Controls.Add(Me.lblTanRm)
        Me.pnlHdLine_2.Controls.Add(Me.lblGotantou_Sama)
        Me.pnlHdLine_2.Controls.Add(Me.lblJigyou_Title)
        Me.pnlHdLine_2.Controls.Add(Me.lblGotantou_Title)
        Me.pnlHdLine_2.Controls.Add(Me.lblJigyouRm)
        Me.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlHdLine_2.Name = "pnlHdLine_2"
        Me.pnlHdLine_2.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_2.TabIndex = 7
        '
        'lblGotantou
        '
        Me.lblGotantou.BackColor = System.Drawing.Color.White
        Me.lblGotantou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGotantou.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou.Location = New System.Drawing.Point(613, 1)
        Me.lblGotantou.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou.Name = "lblGotantou"
        Me.lblGotantou.Size = New System.Drawing.Size(154, 19)
        Me.lblGotantou.TabIndex = 15
        Me.lblGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblGotantou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanto_Title
        '
        Me.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTanto_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanto_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblTanto_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanto_Title.Name = "lblTanto_Title"
        Me.lblTanto_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTanto_Title.TabIndex = 0
        Me.lblTanto_Title.Text = "担当者"
        Me.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanCd
        '
        Me.lblTanCd.BackColor = System.Drawing.Color.White
        Me.lblTanCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTanCd.ForeColor = System.Drawing.Color.Black
        Me.lblTanCd.Location = New System.Drawing.Point(91, 1)
        Me.lblTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanCd.Name = "lblTanCd"
        Me.lblTanCd.Size = New System.Drawing.Size(75, 19)
        Me.lblTanCd.TabIndex = 14
        Me.lblTanCd.Text = "XXXX"
        Me.lblTanCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImportFl
        '
        Me.lblImportFl.AutoSize = True
        Me.lblImportFl.ForeColor = System.Drawing.Color.Blue
        Me.lblImportFl.Location = New System.Drawing.Point(801, 5)
        Me.lblImportFl.Name = "lblImportFl"
        Me.lblImportFl.Size = New System.Drawing.Size(161, 13)
        Me.lblImportFl.TabIndex = 16
        Me.lblImportFl.Text = "伝票インポートから作成"
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(169, 4)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblTanRm.TabIndex = 2
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGotantou_Sama
        '
        Me.lblGotantou_Sama.BackColor = System.Drawing.Color.Transparent
        Me.lblGotantou_Sama.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGotantou_Sama.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou_Sama.Location = New System.Drawing.Point(768, 1)
        Me.lblGotantou_Sama.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou_Sama.Name = "lblGotantou_Sama"
        Me.lblGotantou_Sama.Size = New System.Drawing.Size(20, 19)
        Me.lblGotantou_Sama.TabIndex = 7
        Me.lblGotantou_Sama.Text = "様"
        Me.lblGotantou_Sama.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblJigyou_Title
        '
        Me.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJigyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJigyou_Title.Location = New System.Drawing.Point(278, 1)
        Me.lblJigyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyou_Title.Name = "lblJigyou_Title"
        Me.lblJigyou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJigyou_Title.TabIndex = 3
        Me.lblJigyou_Title.Text = "事業所"
        Me.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGotantou_Title
        '
        Me.lblGotantou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGotantou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGotantou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou_Title.Location = New System.Drawing.Point(523, 1)
        Me.lblGotantou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou_Title.Name = "lblGotantou_Title"
        Me.lblGotantou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGotantou_Title.TabIndex = 5
        Me.lblGotantou_Title.Text = "ご担当者名"
        Me.lblGotantou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJigyouRm
        '
        Me.lblJigyouRm.AutoSize = True
        Me.lblJigyouRm.ForeColor = System.Drawing.Color.Black
        Me.lblJigyouRm.Location = New System.Drawing.Point(369, 4)
        Me.lblJigyouRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyouRm.Name = "lblJigyouRm"
        Me.lblJigyouRm.Size = New System.Drawing.Size(77, 13)
        Me.lblJigyouRm.TabIndex = 4
        Me.lblJigyouRm.Text = "ＫＫＫＫＱ"
        Me.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlHdLine_1
        '
        Me.pnlHdLine_1.Controls.Add(Me.lblGenkakeFl_Title)
        Me.pnlHdLine_1.Controls.Add(Me.pnlGenkakeFl)
        Me.pnlHdLine_1.Controls.Add(Me.lblHaitYmd)
        Me.pnlHdLine_1.Controls.Add(Me.lblHaitYmd_Title)
        Me.pnlHdLine_1.Controls.Add(Me.chkKeijoFl)
        Me.pnlHdLine_1.Controls.Add(Me.lblSimeYmd)
        Me.pnlHdLine_1.Controls.Add(Me.lblDenYmd)
        Me.pnlHdLine_1.Controls.Add(Me.lblSimeYmd_Title)
        Me.pnlHdLine_1.Controls.Add(Me.lblJyuYmd_Title)
        Me.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlHdLine_1.Name = "pnlHdLine_1"
        Me.pnlHdLine_1.Size = New System.Drawing.Size(1354, 21)
        Me.pnlHdLine_1.TabIndex = 0
        '
        'lblGenkakeFl_Title
        '
        Me.lblGenkakeFl_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGenkakeFl_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGenkakeFl_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGenkakeFl_Title.Location = New System.Drawing.Point(789, 1)
        Me.lblGenkakeFl_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGenkakeFl_Title.Name = "lblGenkakeFl_Title"
        Me.lblGenkakeFl_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGenkakeFl_Title.TabIndex = 22
        Me.lblGenkakeFl_Title.Text = "現掛区分"
        Me.lblGenkakeFl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlGenkakeFl
        '
        Me.pnlGenkakeFl.BackColor = System.Drawing.Color.Transparent
        Me.pnlGenkakeFl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlGenkakeFl.Controls.Add(Me.radGenkakeFl_Cash)
        Me.pnlGenkakeFl.Controls.Add(Me.radGenkakeFl_Kake)
        Me.pnlGenkakeFl.Enabled = False
        Me.pnlGenkakeFl.Location = New System.Drawing.Point(880, 1)
        Me.pnlGenkakeFl.Name = "pnlGenkakeFl"
        Me.pnlGenkakeFl.Size = New System.Drawing.Size(119, 19)
        Me.pnlGenkakeFl.TabIndex = 23
        '
        'radGenkakeFl_Cash
        '
        Me.radGenkakeFl_Cash.AutoSize = True
        Me.radGenkakeFl_Cash.Location = New System.Drawing.Point(50, 0)
        Me.radGenkakeFl_Cash.Name = "radGenkakeFl_Cash"
        Me.radGenkakeFl_Cash.Size = New System.Drawing.Size(53, 17)
        Me.radGenkakeFl_Cash.TabIndex = 1
        Me.radGenkakeFl_Cash.Text = "現金"
        Me.radGenkakeFl_Cash.UseVisualStyleBackColor = True
        '
        'radGenkakeFl_Kake
        '
        Me.radGenkakeFl_Kake.AutoSize = True
        Me.radGenkakeFl_Kake.Checked = True
        Me.radGenkakeFl_Kake.Location = New System.Drawing.Point(4, 0)
        Me.radGenkakeFl_Kake.Name = "radGenkakeFl_Kake"
        Me.radGenkakeFl_Kake.Size = New System.Drawing.Size(39, 17)
        Me.radGenkakeFl_Kake.TabIndex = 0
        Me.radGenkakeFl_Kake.TabStop = True
        Me.radGenkakeFl_Kake.Text = "掛"
        Me.radGenkakeFl_Kake.UseVisualStyleBackColor = True
        '
        'lblHaitYmd
        '
        Me.lblHaitYmd.BackColor = System.Drawing.Color.White
        Me.lblHaitYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHaitYmd.ForeColor = System.Drawing.Color.Black
        Me.lblHaitYmd.Location = New System.Drawing.Point(613, 1)
        Me.lblHaitYmd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHaitYmd.Name = "lblHaitYmd"
        Me.lblHaitYmd.Size = New System.Drawing.Size(120, 19)
        Me.lblHaitYmd.TabIndex = 15
        Me.lblHaitYmd.Text = "YYYY/MM/DD(Ｋ)"
        Me.lblHaitYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHaitYmd_Title
        '
        Me.lblHaitYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHaitYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHaitYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHaitYmd_Title.Location = New System.Drawing.Point(523, 1)
        Me.lblHaitYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHaitYmd_Title.Name = "lblHaitYmd_Title"
        Me.lblHaitYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblHaitYmd_Title.TabIndex = 0
        Me.lblHaitYmd_Title.Text = "出庫日"
        Me.lblHaitYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkKeijoFl
        '
        Me.chkKeijoFl.Enabled = False
        Me.chkKeijoFl.Location = New System.Drawing.Point(222, 3)
        Me.chkKeijoFl.Name = "chkKeijoFl"
        Me.chkKeijoFl.Size = New System.Drawing.Size(55, 17)
        Me.chkKeijoFl.TabIndex = 15
        Me.chkKeijoFl.Text = "計上"
        Me.chkKeijoFl.UseVisualStyleBackColor = True
        '
        'lblSimeYmd
        '
        Me.lblSimeYmd.BackColor = System.Drawing.Color.White
        Me.lblSimeYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSimeYmd.ForeColor = System.Drawing.Color.Black
        Me.lblSimeYmd.Location = New System.Drawing.Point(369, 1)
        Me.lblSimeYmd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSimeYmd.Name = "lblSimeYmd"
        Me.lblSimeYmd.Size = New System.Drawing.Size(120, 19)
        Me.lblSimeYmd.TabIndex = 14
        Me.lblSimeYmd.Text = "YYYY/MM/DD(Ｋ)"
        Me.lblSimeYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDenYmd
        '
        Me.lblDenYmd.BackColor = System.Drawing.Color.White
        Me.lblDenYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDenYmd.ForeColor = System.Drawing.Color.Black
        Me.lblDenYmd.Location = New System.Drawing.Point(91, 1)
        Me.lblDenYmd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenYmd.Name = "lblDenYmd"
        Me.lblDenYmd.Size = New System.Drawing.Size(120, 19)
        Me.lblDenYmd.TabIndex = 13
        Me.lblDenYmd.Text = "YYYY/MM/DD"
        Me.lblDenYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSimeYmd_Title
        '
        Me.lblSimeYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSimeYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSimeYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSimeYmd_Title.Location = New System.Drawing.Point(278, 1)
        Me.lblSimeYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSimeYmd_Title.Name = "lblSimeYmd_Title"
        Me.lblSimeYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblSimeYmd_Title.TabIndex = 7
        Me.lblSimeYmd_Title.Text = "請求締日"
        Me.lblSimeYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyuYmd_Title
        '
        Me.lblJyuYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJyuYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuYmd_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblJyuYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuYmd_Title.Name = "lblJyuYmd_Title"
        Me.lblJyuYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuYmd_Title.TabIndex = 5
        Me.lblJyuYmd_Title.Text = "売上日"
        Me.lblJyuYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 497)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1362, 27)
        Me.pnlSetumei.TabIndex = 2
        '
        'lblSetumei
        '
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1362, 27)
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
        Me.grpBd.Location = New System.Drawing.Point(0, 241)
        Me.grpBd.Name = "grpBd"
        Me.grpBd.Size = New System.Drawing.Size(1360, 220)
        Me.grpBd.TabIndex = 3
        Me.grpBd.TabStop = False
        Me.grpBd.Text = "明細情報"
        '
        'pnlBd_Spd
        '
        Me.pnlBd_Spd.Controls.Add(Me.spd1)
        Me.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBd_Spd.Location = New System.Drawing.Point(3, 16)
        Me.pnlBd_Spd.Name = "pnlBd_Spd"
        Me.pnlBd_Spd.Size = New System.Drawing.Size(1354, 161)
        Me.pnlBd_Spd.TabIndex = 0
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
        FlatScrollBarRenderer5.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer5.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer5.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spd1.HorizontalScrollBar.Renderer = FlatScrollBarRenderer5
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(0, 0)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(1354, 161)
        Me.spd1.TabIndex = 8
        Me.spd1.VerticalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spd1.VerticalScrollBar.Name = ""
        FlatScrollBarRenderer6.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer6.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer6.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spd1.VerticalScrollBar.Renderer = FlatScrollBarRenderer6
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1.SetViewportLeftColumn(0, 0, 2)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 56
        Me.spd1_Main.ColumnHeader.RowCount = 3
        Me.spd1_Main.RowCount = 48
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).RowSpan = 3
        Me.spd1_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 1).CellType = TextCellType21
        Me.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 1).Value = "XXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 2).CellType = TextCellType22
        Me.spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 2).Locked = True
        Me.spd1_Main.Cells.Get(0, 2).Value = "ＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 3).CellType = TextCellType23
        Me.spd1_Main.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 3).Value = "XXXXQXXXXQXXXXQXXXXQ"
        Me.spd1_Main.Cells.Get(0, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 4).CellType = TextCellType24
        Me.spd1_Main.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 5).CellType = TextCellType25
        Me.spd1_Main.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 5).Value = "XXXXXXXXXQXX"
        Me.spd1_Main.Cells.Get(0, 6).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 6).ColumnSpan = 6
        Me.spd1_Main.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 10).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 10).CellType = TextCellType26
        Me.spd1_Main.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 10).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 12).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        NumberCellType7.DecimalPlaces = 4
        NumberCellType7.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 12).CellType = NumberCellType7
        Me.spd1_Main.Cells.Get(0, 12).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 12).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(0, 14).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        NumberCellType8.DecimalPlaces = 4
        NumberCellType8.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 14).CellType = NumberCellType8
        Me.spd1_Main.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 14).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(0, 15).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 15).CellType = TextCellType27
        Me.spd1_Main.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 15).Value = "X"
        Me.spd1_Main.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 16).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 16).CellType = TextCellType28
        Me.spd1_Main.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 16).Value = "ＫＫ"
        Me.spd1_Main.Cells.Get(0, 17).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        NumberCellType9.DecimalPlaces = 4
        NumberCellType9.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 17).CellType = NumberCellType9
        Me.spd1_Main.Cells.Get(0, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 17).Value = 9999999.9999R
        Me.spd1_Main.Cells.Get(0, 18).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        NumberCellType10.DecimalPlaces = 0
        NumberCellType10.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 18).CellType = NumberCellType10
        Me.spd1_Main.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 18).Value = 999999999
        Me.spd1_Main.Cells.Get(0, 19).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 19).CellType = TextCellType29
        Me.spd1_Main.Cells.Get(0, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 19).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 20).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 20).CellType = CheckBoxCellType3
        Me.spd1_Main.Cells.Get(0, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 20).Value = False
        Me.spd1_Main.Cells.Get(0, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 1).Value = 999
        Me.spd1_Main.Cells.Get(1, 2).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 2).CellType = TextCellType30
        Me.spd1_Main.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 2).Locked = True
        Me.spd1_Main.Cells.Get(1, 3).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 3).CellType = TextCellType31
        Me.spd1_Main.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 3).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 4).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 4).CellType = TextCellType32
        Me.spd1_Main.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 4).Value = " "
        Me.spd1_Main.Cells.Get(1, 5).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 5).CellType = TextCellType33
        Me.spd1_Main.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 5).Value = " "
        Me.spd1_Main.Cells.Get(1, 6).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(1, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 6).Value = 99999.99R
        Me.spd1_Main.Cells.Get(1, 8).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 8).Value = 99999.99R
        Me.spd1_Main.Cells.Get(1, 10).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(1, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 10).Value = 99999.99R
        Me.spd1_Main.Cells.Get(1, 12).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(1, 12).Value = 99999.99R
        Me.spd1_Main.Cells.Get(1, 14).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 14).CellType = TextCellType34
        Me.spd1_Main.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 14).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 15).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 15).CellType = TextCellType35
        Me.spd1_Main.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 15).Value = "X"
        Me.spd1_Main.Cells.Get(1, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 16).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 16).CellType = TextCellType36
        Me.spd1_Main.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 17).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 17).CellType = TextCellType37
        Me.spd1_Main.Cells.Get(1, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 17).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 18).BackColor = System.Drawing.Color.White
        NumberCellType11.DecimalPlaces = 0
        NumberCellType11.ShowSeparator = True
        Me.spd1_Main.Cells.Get(1, 18).CellType = NumberCellType11
        Me.spd1_Main.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 18).Value = 999999999
        Me.spd1_Main.Cells.Get(1, 19).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 19).CellType = TextCellType38
        Me.spd1_Main.Cells.Get(1, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 19).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 20).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 20).CellType = TextCellType39
        Me.spd1_Main.Cells.Get(1, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 20).Value = "ＫＫ"
        Me.spd1_Main.Cells.Get(2, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 6).Locked = False
        Me.spd1_Main.Cells.Get(2, 6).ParseFormatInfo = CType(CultureInfo.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spd1_Main.Cells.Get(2, 6).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 3
        Me.spd1_Main.Cells.Get(2, 6).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 6).Value = 999.999R
        Me.spd1_Main.Cells.Get(2, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 7).Locked = False
        Me.spd1_Main.Cells.Get(2, 7).ParseFormatInfo = CType(CultureInfo.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spd1_Main.Cells.Get(2, 7).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 3
        Me.spd1_Main.Cells.Get(2, 7).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 7).Value = 999.999R
        Me.spd1_Main.Cells.Get(2, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 8).Locked = False
        Me.spd1_Main.Cells.Get(2, 8).ParseFormatInfo = CType(CultureInfo.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spd1_Main.Cells.Get(2, 8).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 3
        Me.spd1_Main.Cells.Get(2, 8).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 8).Value = 999.999R
        Me.spd1_Main.Cells.Get(2, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 9).Locked = False
        Me.spd1_Main.Cells.Get(2, 9).ParseFormatInfo = CType(CultureInfo.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spd1_Main.Cells.Get(2, 9).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 3
        Me.spd1_Main.Cells.Get(2, 9).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 9).Value = 999.999R
        Me.spd1_Main.Cells.Get(2, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 10).Locked = False
        Me.spd1_Main.Cells.Get(2, 10).ParseFormatInfo = CType(CultureInfo.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spd1_Main.Cells.Get(2, 10).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 3
        Me.spd1_Main.Cells.Get(2, 10).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 10).Value = 999.999R
        Me.spd1_Main.Cells.Get(2, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 11).Locked = False
        Me.spd1_Main.Cells.Get(2, 11).ParseFormatInfo = CType(CultureInfo.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spd1_Main.Cells.Get(2, 11).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 3
        Me.spd1_Main.Cells.Get(2, 11).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 11).Value = 999.999R
        Me.spd1_Main.Cells.Get(2, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 12).Locked = False
        Me.spd1_Main.Cells.Get(2, 12).ParseFormatInfo = CType(CultureInfo.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spd1_Main.Cells.Get(2, 12).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 3
        Me.spd1_Main.Cells.Get(2, 12).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 12).Value = 999.999R
        Me.spd1_Main.Cells.Get(2, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(2, 13).Locked = False
        Me.spd1_Main.Cells.Get(2, 13).ParseFormatInfo = CType(CultureInfo.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spd1_Main.Cells.Get(2, 13).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 3
        Me.spd1_Main.Cells.Get(2, 13).ParseFormatString = "N"
        Me.spd1_Main.Cells.Get(2, 13).Value = 999.999R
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
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "切断"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "受注No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "伝区"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "LOTNo"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).ColumnSpan = 6
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "型番・規格"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "単位重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "原"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "単位"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).Value = "売上原単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).Value = "売上原価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 20).Value = "ﾏｰｸ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 21).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = "受注行No"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).Value = "規格型番"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "LOT連番"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).Value = "寸法１"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).Value = "寸法２"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).Value = "寸法３"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).Value = "長さ"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).Value = "重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 15).Value = "単"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 16).Value = "直送"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 17).Value = "売上単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 18).Value = "売上金額"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 19).Value = "仕入先"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 20).Value = "種別"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 21).Value = "税区分"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 1).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 2).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 3).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 4).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 5).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 6).Value = "公差(＋)"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 7).Value = "公差(－)"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 8).Value = "公差(＋)"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 9).Value = "公差(－)"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 10).Value = "公差(＋)"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 11).Value = "公差(－)"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 12).Value = "公差(＋)"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 13).Value = "公差(－)"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 14).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 15).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 16).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 17).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 18).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 19).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 20).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 21).Value = "　"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.ColumnHeader.Rows.Get(1).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).Width = 33.0!
        Me.spd1_Main.Columns.Get(1).Label = "　"
        Me.spd1_Main.Columns.Get(1).Width = 75.0!
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(2).Label = "　"
        Me.spd1_Main.Columns.Get(2).Locked = False
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 50.0!
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(3).Label = "　"
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 150.0!
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Label = "　"
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 80.0!
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Label = "　"
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 90.0!
        Me.spd1_Main.Columns.Get(6).Label = "公差(＋)"
        Me.spd1_Main.Columns.Get(6).Width = 69.0!
        Me.spd1_Main.Columns.Get(7).Label = "公差(－)"
        Me.spd1_Main.Columns.Get(7).Width = 69.0!
        Me.spd1_Main.Columns.Get(8).Label = "公差(＋)"
        Me.spd1_Main.Columns.Get(8).Width = 69.0!
        Me.spd1_Main.Columns.Get(9).Label = "公差(－)"
        Me.spd1_Main.Columns.Get(9).Width = 69.0!
        Me.spd1_Main.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(10).Label = "公差(＋)"
        Me.spd1_Main.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(10).Width = 69.0!
        Me.spd1_Main.Columns.Get(11).Label = "公差(－)"
        Me.spd1_Main.Columns.Get(11).Width = 69.0!
        Me.spd1_Main.Columns.Get(12).Label = "公差(＋)"
        Me.spd1_Main.Columns.Get(12).Width = 69.0!
        Me.spd1_Main.Columns.Get(13).Label = "公差(－)"
        Me.spd1_Main.Columns.Get(13).Width = 69.0!
        Me.spd1_Main.Columns.Get(14).Label = "　"
        Me.spd1_Main.Columns.Get(14).Width = 110.0!
        Me.spd1_Main.Columns.Get(15).Label = "　"
        Me.spd1_Main.Columns.Get(15).Width = 25.0!
        Me.spd1_Main.Columns.Get(16).Label = "　"
        Me.spd1_Main.Columns.Get(16).Width = 45.0!
        Me.spd1_Main.Columns.Get(17).Label = "　"
        Me.spd1_Main.Columns.Get(17).Width = 110.0!
        Me.spd1_Main.Columns.Get(18).Label = "　"
        Me.spd1_Main.Columns.Get(18).Width = 90.0!
        Me.spd1_Main.Columns.Get(19).Label = "　"
        Me.spd1_Main.Columns.Get(19).Width = 310.0!
        Me.spd1_Main.Columns.Get(20).Label = "　"
        Me.spd1_Main.Columns.Get(20).Width = 45.0!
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
        Me.spd1_Main.FrozenColumnCount = 2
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
        Me.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '
        'pnlBd_Total
        '
        Me.pnlBd_Total.BackColor = System.Drawing.Color.Transparent
        Me.pnlBd_Total.Controls.Add(Me.lblNotice)
        Me.pnlBd_Total.Controls.Add(Me.lblZeiSum)
        Me.pnlBd_Total.Controls.Add(Me.lblGokeiKin)
        Me.pnlBd_Total.Controls.Add(Me.lblGokeiKin_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblZeiSum_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblInpKinSum)
        Me.pnlBd_Total.Controls.Add(Me.lblInpKinSum_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblArariRitu)
        Me.pnlBd_Total.Controls.Add(Me.lblArariRitu_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblArariGak)
        Me.pnlBd_Total.Controls.Add(Me.lblArariGak_Title)
        Me.pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBd_Total.Location = New System.Drawing.Point(3, 177)
        Me.pnlBd_Total.Name = "pnlBd_Total"
        Me.pnlBd_Total.Size = New System.Drawing.Size(1354, 40)
        Me.pnlBd_Total.TabIndex = 1
        '
        'lblNotice
        '
        Me.lblNotice.ForeColor = System.Drawing.Color.Red
        Me.lblNotice.Location = New System.Drawing.Point(20, 1)
        Me.lblNotice.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(300, 38)
        Me.lblNotice.TabIndex = 17
        Me.lblNotice.Text = "※この伝票は既に削除されています。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　最終履歴データの内容を表示しています。"
        Me.lblNotice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNotice.Visible = False
        '
        'lblZeiSum
        '
        Me.lblZeiSum.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblZeiSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZeiSum.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZeiSum.ForeColor = System.Drawing.Color.Black
        Me.lblZeiSum.Location = New System.Drawing.Point(600, 20)
        Me.lblZeiSum.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblZeiSum.Name = "lblZeiSum"
        Me.lblZeiSum.Size = New System.Drawing.Size(85, 19)
        Me.lblZeiSum.TabIndex = 16
        Me.lblZeiSum.Text = "99,999,999"
        Me.lblZeiSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGokeiKin
        '
        Me.lblGokeiKin.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblGokeiKin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGokeiKin.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGokeiKin.ForeColor = System.Drawing.Color.Black
        Me.lblGokeiKin.Location = New System.Drawing.Point(685, 20)
        Me.lblGokeiKin.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblGokeiKin.Name = "lblGokeiKin"
        Me.lblGokeiKin.Size = New System.Drawing.Size(90, 19)
        Me.lblGokeiKin.TabIndex = 15
        Me.lblGokeiKin.Text = "999,999,999"
        Me.lblGokeiKin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGokeiKin_Title
        '
        Me.lblGokeiKin_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGokeiKin_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGokeiKin_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGokeiKin_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGokeiKin_Title.Location = New System.Drawing.Point(685, 1)
        Me.lblGokeiKin_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblGokeiKin_Title.Name = "lblGokeiKin_Title"
        Me.lblGokeiKin_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGokeiKin_Title.TabIndex = 14
        Me.lblGokeiKin_Title.Text = "合計金額"
        Me.lblGokeiKin_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblZeiSum_Title
        '
        Me.lblZeiSum_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblZeiSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZeiSum_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZeiSum_Title.ForeColor = System.Drawing.Color.Black
        Me.lblZeiSum_Title.Location = New System.Drawing.Point(600, 1)
        Me.lblZeiSum_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblZeiSum_Title.Name = "lblZeiSum_Title"
        Me.lblZeiSum_Title.Size = New System.Drawing.Size(85, 19)
        Me.lblZeiSum_Title.TabIndex = 12
        Me.lblZeiSum_Title.Text = "外税計"
        Me.lblZeiSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInpKinSum
        '
        Me.lblInpKinSum.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblInpKinSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInpKinSum.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInpKinSum.ForeColor = System.Drawing.Color.Black
        Me.lblInpKinSum.Location = New System.Drawing.Point(510, 20)
        Me.lblInpKinSum.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblInpKinSum.Name = "lblInpKinSum"
        Me.lblInpKinSum.Size = New System.Drawing.Size(90, 19)
        Me.lblInpKinSum.TabIndex = 11
        Me.lblInpKinSum.Text = "999,999,999"
        Me.lblInpKinSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInpKinSum_Title
        '
        Me.lblInpKinSum_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInpKinSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInpKinSum_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInpKinSum_Title.ForeColor = System.Drawing.Color.Black
        Me.lblInpKinSum_Title.Location = New System.Drawing.Point(510, 1)
        Me.lblInpKinSum_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblInpKinSum_Title.Name = "lblInpKinSum_Title"
        Me.lblInpKinSum_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblInpKinSum_Title.TabIndex = 10
        Me.lblInpKinSum_Title.Text = "金額計"
        Me.lblInpKinSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblArariRitu
        '
        Me.lblArariRitu.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblArariRitu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArariRitu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblArariRitu.ForeColor = System.Drawing.Color.Black
        Me.lblArariRitu.Location = New System.Drawing.Point(441, 20)
        Me.lblArariRitu.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblArariRitu.Name = "lblArariRitu"
        Me.lblArariRitu.Size = New System.Drawing.Size(40, 19)
        Me.lblArariRitu.TabIndex = 9
        Me.lblArariRitu.Text = "999%"
        Me.lblArariRitu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblArariRitu_Title
        '
        Me.lblArariRitu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblArariRitu_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArariRitu_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblArariRitu_Title.ForeColor = System.Drawing.Color.Black
        Me.lblArariRitu_Title.Location = New System.Drawing.Point(441, 1)
        Me.lblArariRitu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblArariRitu_Title.Name = "lblArariRitu_Title"
        Me.lblArariRitu_Title.Size = New System.Drawing.Size(40, 19)
        Me.lblArariRitu_Title.TabIndex = 8
        Me.lblArariRitu_Title.Text = "率"
        Me.lblArariRitu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblArariGak
        '
        Me.lblArariGak.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblArariGak.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArariGak.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblArariGak.ForeColor = System.Drawing.Color.Black
        Me.lblArariGak.Location = New System.Drawing.Point(351, 20)
        Me.lblArariGak.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblArariGak.Name = "lblArariGak"
        Me.lblArariGak.Size = New System.Drawing.Size(90, 19)
        Me.lblArariGak.TabIndex = 7
        Me.lblArariGak.Text = "999,999,999"
        Me.lblArariGak.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblArariGak_Title
        '
        Me.lblArariGak_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblArariGak_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArariGak_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblArariGak_Title.ForeColor = System.Drawing.Color.Black
        Me.lblArariGak_Title.Location = New System.Drawing.Point(351, 1)
        Me.lblArariGak_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblArariGak_Title.Name = "lblArariGak_Title"
        Me.lblArariGak_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblArariGak_Title.TabIndex = 6
        Me.lblArariGak_Title.Text = "粗利"
        Me.lblArariGak_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlRireki
        '
        Me.pnlRireki.Controls.Add(Me.btnMoveLast)
        Me.pnlRireki.Controls.Add(Me.btnMoveNext)
        Me.pnlRireki.Controls.Add(Me.lblLogFl)
        Me.pnlRireki.Controls.Add(Me.lblMntYmd)
        Me.pnlRireki.Controls.Add(Me.lblInpManRm)
        Me.pnlRireki.Controls.Add(Me.Label1)
        Me.pnlRireki.Controls.Add(Me.lblRirekiCnt)
        Me.pnlRireki.Controls.Add(Me.Label2)
        Me.pnlRireki.Controls.Add(Me.lblRirekiPos)
        Me.pnlRireki.Controls.Add(Me.btnMovePrevious)
        Me.pnlRireki.Controls.Add(Me.btnMoveFirst)
        Me.pnlRireki.Location = New System.Drawing.Point(244, 0)
        Me.pnlRireki.Name = "pnlRireki"
        Me.pnlRireki.Size = New System.Drawing.Size(394, 42)
        Me.pnlRireki.TabIndex = 0
        '
        'btnMoveLast
        '
        Me.btnMoveLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveLast.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveLast.ForeColor = System.Drawing.Color.White
        Me.btnMoveLast.Location = New System.Drawing.Point(350, 3)
        Me.btnMoveLast.Name = "btnMoveLast"
        Me.btnMoveLast.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveLast.TabIndex = 18
        Me.btnMoveLast.Text = ">|"
        Me.btnMoveLast.UseVisualStyleBackColor = False
        '
        'btnMoveNext
        '
        Me.btnMoveNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveNext.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveNext.ForeColor = System.Drawing.Color.White
        Me.btnMoveNext.Location = New System.Drawing.Point(312, 3)
        Me.btnMoveNext.Name = "btnMoveNext"
        Me.btnMoveNext.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveNext.TabIndex = 17
        Me.btnMoveNext.Text = ">"
        Me.btnMoveNext.UseVisualStyleBackColor = False
        '
        'lblLogFl
        '
        Me.lblLogFl.BackColor = System.Drawing.Color.White
        Me.lblLogFl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLogFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLogFl.ForeColor = System.Drawing.Color.Black
        Me.lblLogFl.Location = New System.Drawing.Point(250, 21)
        Me.lblLogFl.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblLogFl.Name = "lblLogFl"
        Me.lblLogFl.Size = New System.Drawing.Size(57, 19)
        Me.lblLogFl.TabIndex = 16
        Me.lblLogFl.Text = "ＫＫＫ"
        Me.lblLogFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMntYmd
        '
        Me.lblMntYmd.BackColor = System.Drawing.Color.White
        Me.lblMntYmd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMntYmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMntYmd.ForeColor = System.Drawing.Color.Black
        Me.lblMntYmd.Location = New System.Drawing.Point(89, 21)
        Me.lblMntYmd.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblMntYmd.Name = "lblMntYmd"
        Me.lblMntYmd.Size = New System.Drawing.Size(148, 19)
        Me.lblMntYmd.TabIndex = 15
        Me.lblMntYmd.Text = "YYYY/DD/DD HH:MM:SS"
        Me.lblMntYmd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInpManRm
        '
        Me.lblInpManRm.BackColor = System.Drawing.Color.White
        Me.lblInpManRm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInpManRm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInpManRm.ForeColor = System.Drawing.Color.Black
        Me.lblInpManRm.Location = New System.Drawing.Point(227, 1)
        Me.lblInpManRm.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblInpManRm.Name = "lblInpManRm"
        Me.lblInpManRm.Size = New System.Drawing.Size(80, 19)
        Me.lblInpManRm.TabIndex = 14
        Me.lblInpManRm.Text = "ＫＫＫＫＱ"
        Me.lblInpManRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(189, 1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 19)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "件中"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRirekiCnt
        '
        Me.lblRirekiCnt.BackColor = System.Drawing.Color.White
        Me.lblRirekiCnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRirekiCnt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRirekiCnt.ForeColor = System.Drawing.Color.Black
        Me.lblRirekiCnt.Location = New System.Drawing.Point(157, 1)
        Me.lblRirekiCnt.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblRirekiCnt.Name = "lblRirekiCnt"
        Me.lblRirekiCnt.Size = New System.Drawing.Size(32, 19)
        Me.lblRirekiCnt.TabIndex = 12
        Me.lblRirekiCnt.Text = "999"
        Me.lblRirekiCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(121, 1)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 19)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "件目"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRirekiPos
        '
        Me.lblRirekiPos.BackColor = System.Drawing.Color.White
        Me.lblRirekiPos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRirekiPos.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRirekiPos.ForeColor = System.Drawing.Color.Black
        Me.lblRirekiPos.Location = New System.Drawing.Point(89, 1)
        Me.lblRirekiPos.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblRirekiPos.Name = "lblRirekiPos"
        Me.lblRirekiPos.Size = New System.Drawing.Size(32, 19)
        Me.lblRirekiPos.TabIndex = 10
        Me.lblRirekiPos.Text = "999"
        Me.lblRirekiPos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMovePrevious
        '
        Me.btnMovePrevious.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMovePrevious.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMovePrevious.ForeColor = System.Drawing.Color.White
        Me.btnMovePrevious.Location = New System.Drawing.Point(46, 3)
        Me.btnMovePrevious.Name = "btnMovePrevious"
        Me.btnMovePrevious.Size = New System.Drawing.Size(37, 35)
        Me.btnMovePrevious.TabIndex = 6
        Me.btnMovePrevious.Text = "<"
        Me.btnMovePrevious.UseVisualStyleBackColor = False
        '
        'btnMoveFirst
        '
        Me.btnMoveFirst.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveFirst.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveFirst.ForeColor = System.Drawing.Color.White
        Me.btnMoveFirst.Location = New System.Drawing.Point(8, 3)
        Me.btnMoveFirst.Name = "btnMoveFirst"
        Me.btnMoveFirst.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveFirst.TabIndex = 5
        Me.btnMoveFirst.Text = "|<"
        Me.btnMoveFirst.UseVisualStyleBackColor = False
        '
        'lblMntPgId
        '
        Me.lblMntPgId.AutoSize = True
        Me.lblMntPgId.BackColor = System.Drawing.Color.Transparent
        Me.lblMntPgId.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMntPgId.ForeColor = System.Drawing.Color.DimGray
        Me.lblMntPgId.Location = New System.Drawing.Point(840, 7)
        Me.lblMntPgId.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMntPgId.Name = "lblMntPgId"
        Me.lblMntPgId.Size = New System.Drawing.Size(63, 13)
        Me.lblMntPgId.TabIndex = 65
        Me.lblMntPgId.Text = "更新PGID"
        Me.lblMntPgId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMntPcNm
        '
        Me.lblMntPcNm.AutoSize = True
        Me.lblMntPcNm.BackColor = System.Drawing.Color.Transparent
        Me.lblMntPcNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMntPcNm.ForeColor = System.Drawing.Color.DimGray
        Me.lblMntPcNm.Location = New System.Drawing.Point(840, 24)
        Me.lblMntPcNm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMntPcNm.Name = "lblMntPcNm"
        Me.lblMntPcNm.Size = New System.Drawing.Size(63, 13)
        Me.lblMntPcNm.TabIndex = 66
        Me.lblMntPcNm.Text = "更新PC名"
        Me.lblMntPcNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReceiptEntryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1362, 566)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 560)
        Me.Name = "ReceiptEntryForm"
        Me.Text = "売上更新履歴照会"
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlFoot.PerformLayout()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHd.ResumeLayout(False)
        Me.pnlHd.ResumeLayout(False)
        Me.pnlHdLine_6.ResumeLayout(False)
        Me.pnlHdLine_6.PerformLayout()
        Me.pnlHdLine_5.ResumeLayout(False)
        Me.pnlHdLine_5.PerformLayout()
        Me.pnlHdLine_4.ResumeLayout(False)
        Me.pnlHdLine_3.ResumeLayout(False)
        Me.pnlHdLine_2.ResumeLayout(False)
        Me.pnlHdLine_2.PerformLayout()
        Me.pnlHdLine_1.ResumeLayout(False)
        Me.pnlGenkakeFl.ResumeLayout(False)
        Me.pnlGenkakeFl.PerformLayout()
        Me.pnlSetumei.ResumeLayout(False)
        Me.grpBd.ResumeLayout(False)
        Me.pnlBd_Spd.ResumeLayout(False)
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBd_Total.ResumeLayout(False)
        Me.pnlRireki.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
