<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DL65_002
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.lblDenYmd = New System.Windows.Forms.Label()
        Me.txtDenYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblDenYmdKara = New System.Windows.Forms.Label()
        Me.txtDenYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblSirskNm = New System.Windows.Forms.Label()
        Me.txtSirskNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblNounyu = New System.Windows.Forms.Label()
        Me.lblNounyuRm = New System.Windows.Forms.Label()
        Me.txtNounyuCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblNounyuNm = New System.Windows.Forms.Label()
        Me.txtNounyuNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblBuka = New System.Windows.Forms.Label()
        Me.lblBukaRm = New System.Windows.Forms.Label()
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTanto = New System.Windows.Forms.Label()
        Me.lblTantoRm = New System.Windows.Forms.Label()
        Me.txtTantoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHin = New System.Windows.Forms.Label()
        Me.lblHinRm = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.txtHinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblBikou = New System.Windows.Forms.Label()
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblInpman = New System.Windows.Forms.Label()
        Me.lblInpmanRm = New System.Windows.Forms.Label()
        Me.txtInpman = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.lblSurDecInji = New System.Windows.Forms.Label()
        Me.pnlSurDecInji = New System.Windows.Forms.Panel()
        Me.radSurDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.lblJurDecInji = New System.Windows.Forms.Label()
        Me.pnlJurDecInji = New System.Windows.Forms.Panel()
        Me.radJurDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radJurDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.radJurDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.lblTankaDecInji = New System.Windows.Forms.Label()
        Me.pnlTankaDecInji = New System.Windows.Forms.Panel()
        Me.radTankaDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radTankaDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.radTankaDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.grpJoken3 = New System.Windows.Forms.GroupBox()
        Me.chkSortSirskCd = New MiteRio.Ctl_ColorCheck()
        Me.chkSokudenPreviewOn = New MiteRio.Ctl_ColorCheck()
        Me.grpJoken4 = New System.Windows.Forms.GroupBox()
        Me.lblPrinterIrai = New System.Windows.Forms.Label()
        Me.cboPrinter_Irai = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpJoken2.SuspendLayout()
        Me.grpJoken1.SuspendLayout()
        Me.pnlSurDecInji.SuspendLayout()
        Me.pnlJurDecInji.SuspendLayout()
        Me.pnlTankaDecInji.SuspendLayout()
        Me.grpJoken3.SuspendLayout()
        Me.grpJoken4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNounyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNounyuNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter_Irai, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpJoken2
        '
        Me.grpJoken2.Location = New System.Drawing.Point(12, 8)
        Me.grpJoken2.Size = New System.Drawing.Size(560, 246)
        Me.grpJoken2.Text = "検索条件"
        Me.grpJoken2.TabIndex = 1
        Me.grpJoken2.Name = "grpJoken2"
        Me.Controls.Add(Me.grpJoken2)
        '
        'lblDenYmd
        '
        Me.lblDenYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenYmd.ForeColor = System.Drawing.Color.Black
        Me.lblDenYmd.Location = New System.Drawing.Point(12, 20)
        Me.lblDenYmd.Size = New System.Drawing.Size(80, 19)
        Me.lblDenYmd.Text = "伝票日付"
        Me.lblDenYmd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDenYmd.Name = "lblDenYmd"
        Me.grpJoken2.Controls.Add(Me.lblDenYmd)
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdFr.Location = New System.Drawing.Point(93, 20)
        Me.txtDenYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
        Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
        Me.txtDenYmdFr.orgMinValue = "0001/01/01"
        Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmdFr.Spin.AllowSpin = False
        Me.txtDenYmdFr.TabIndex = 2
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.grpJoken2.Controls.Add(Me.txtDenYmdFr)
        '
        'lblDenYmdKara
        '
        Me.lblDenYmdKara.Location = New System.Drawing.Point(192, 20)
        Me.lblDenYmdKara.Size = New System.Drawing.Size(21, 19)
        Me.lblDenYmdKara.Text = "～"
        Me.lblDenYmdKara.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDenYmdKara.Name = "lblDenYmdKara"
        Me.grpJoken2.Controls.Add(Me.lblDenYmdKara)
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdTo.Location = New System.Drawing.Point(215, 20)
        Me.txtDenYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
        Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
        Me.txtDenYmdTo.orgMinValue = "0001/01/01"
        Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmdTo.Spin.AllowSpin = False
        Me.txtDenYmdTo.TabIndex = 3
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.grpJoken2.Controls.Add(Me.txtDenYmdTo)
        '
        'lblSirskNm
        '
        Me.lblSirskNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSirskNm.ForeColor = System.Drawing.Color.Black
        Me.lblSirskNm.Location = New System.Drawing.Point(12, 42)
        Me.lblSirskNm.Size = New System.Drawing.Size(80, 19)
        Me.lblSirskNm.Text = "仕入先名"
        Me.lblSirskNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSirskNm.Name = "lblSirskNm"
        Me.grpJoken2.Controls.Add(Me.lblSirskNm)
        '
        'txtSirskNm
        '
        Me.txtSirskNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskNm.HighlightText = True
        Me.txtSirskNm.ImeMode = System.Windows.Forms.ImeMode.On
        Me.txtSirskNm.Location = New System.Drawing.Point(93, 42)
        Me.txtSirskNm.MaxLength = 60
        Me.txtSirskNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskNm.Size = New System.Drawing.Size(260, 19)
        Me.txtSirskNm.TabIndex = 4
        Me.txtSirskNm.Name = "txtSirskNm"
        Me.grpJoken2.Controls.Add(Me.txtSirskNm)
        '
        'lblNounyu
        '
        Me.lblNounyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNounyu.ForeColor = System.Drawing.Color.Black
        Me.lblNounyu.Location = New System.Drawing.Point(12, 64)
        Me.lblNounyu.Size = New System.Drawing.Size(80, 19)
        Me.lblNounyu.Text = "納入先"
        Me.lblNounyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNounyu.Name = "lblNounyu"
        Me.grpJoken2.Controls.Add(Me.lblNounyu)
        '
        'lblNounyuRm
        '
        Me.lblNounyuRm.Location = New System.Drawing.Point(224, 64)
        Me.lblNounyuRm.Size = New System.Drawing.Size(200, 19)
        Me.lblNounyuRm.Text = ""
        Me.lblNounyuRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNounyuRm.Name = "lblNounyuRm"
        Me.grpJoken2.Controls.Add(Me.lblNounyuRm)
        '
        'txtNounyuCd
        '
        Me.txtNounyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtNounyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtNounyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNounyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNounyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtNounyuCd.Format = "Aa9#"
        Me.txtNounyuCd.HighlightText = True
        Me.txtNounyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNounyuCd.Location = New System.Drawing.Point(93, 64)
        Me.txtNounyuCd.MaxLength = 14
        Me.txtNounyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNounyuCd.orgInvalidCdClear = False
        Me.txtNounyuCd.orgLabelNm1 = Nothing
        Me.txtNounyuCd.orgLabelNm2 = Nothing
        Me.txtNounyuCd.orgLabelRm = Me.lblNounyuRm
        Me.txtNounyuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtNounyuCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtNounyuCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtNounyuCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtNounyuCd.orgNeedKeyDownSansyo = True
        Me.txtNounyuCd.orgNeedValidCheck = True
        Me.txtNounyuCd.orgNeedZaikoYou = False
        Me.txtNounyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtNounyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Nounyu
        Me.txtNounyuCd.Size = New System.Drawing.Size(127, 19)
        Me.txtNounyuCd.TabIndex = 5
        Me.txtNounyuCd.Name = "txtNounyuCd"
        Me.grpJoken2.Controls.Add(Me.txtNounyuCd)
        '
        'lblNounyuNm
        '
        Me.lblNounyuNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNounyuNm.ForeColor = System.Drawing.Color.Black
        Me.lblNounyuNm.Location = New System.Drawing.Point(12, 86)
        Me.lblNounyuNm.Size = New System.Drawing.Size(80, 19)
        Me.lblNounyuNm.Text = "納入先名"
        Me.lblNounyuNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNounyuNm.Name = "lblNounyuNm"
        Me.grpJoken2.Controls.Add(Me.lblNounyuNm)
        '
        'txtNounyuNm
        '
        Me.txtNounyuNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtNounyuNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtNounyuNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNounyuNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtNounyuNm.HighlightText = True
        Me.txtNounyuNm.ImeMode = System.Windows.Forms.ImeMode.On
        Me.txtNounyuNm.Location = New System.Drawing.Point(93, 86)
        Me.txtNounyuNm.MaxLength = 60
        Me.txtNounyuNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNounyuNm.Size = New System.Drawing.Size(260, 19)
        Me.txtNounyuNm.TabIndex = 6
        Me.txtNounyuNm.Name = "txtNounyuNm"
        Me.grpJoken2.Controls.Add(Me.txtNounyuNm)
        '
        'lblBuka
        '
        Me.lblBuka.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBuka.ForeColor = System.Drawing.Color.Black
        Me.lblBuka.Location = New System.Drawing.Point(12, 108)
        Me.lblBuka.Size = New System.Drawing.Size(80, 19)
        Me.lblBuka.Text = "部課"
        Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBuka.Name = "lblBuka"
        Me.grpJoken2.Controls.Add(Me.lblBuka)
        '
        'lblBukaRm
        '
        Me.lblBukaRm.Location = New System.Drawing.Point(153, 108)
        Me.lblBukaRm.Size = New System.Drawing.Size(200, 19)
        Me.lblBukaRm.Text = ""
        Me.lblBukaRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBukaRm.Name = "lblBukaRm"
        Me.grpJoken2.Controls.Add(Me.lblBukaRm)
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(93, 108)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBukaCd.orgInvalidCdClear = False
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaRm
        Me.txtBukaCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedKeyDownSansyo = True
        Me.txtBukaCd.orgNeedValidCheck = True
        Me.txtBukaCd.orgNeedZaikoYou = False
        Me.txtBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtBukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.Size = New System.Drawing.Size(56, 19)
        Me.txtBukaCd.TabIndex = 7
        Me.txtBukaCd.Name = "txtBukaCd"
        Me.grpJoken2.Controls.Add(Me.txtBukaCd)
        '
        'lblTanto
        '
        Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto.ForeColor = System.Drawing.Color.Black
        Me.lblTanto.Location = New System.Drawing.Point(12, 130)
        Me.lblTanto.Size = New System.Drawing.Size(80, 19)
        Me.lblTanto.Text = "担当者"
        Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTanto.Name = "lblTanto"
        Me.grpJoken2.Controls.Add(Me.lblTanto)
        '
        'lblTantoRm
        '
        Me.lblTantoRm.Location = New System.Drawing.Point(153, 130)
        Me.lblTantoRm.Size = New System.Drawing.Size(200, 19)
        Me.lblTantoRm.Text = ""
        Me.lblTantoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTantoRm.Name = "lblTantoRm"
        Me.grpJoken2.Controls.Add(Me.lblTantoRm)
        '
        'txtTantoCd
        '
        Me.txtTantoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTantoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTantoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTantoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTantoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTantoCd.Format = "Aa9#"
        Me.txtTantoCd.HighlightText = True
        Me.txtTantoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTantoCd.Location = New System.Drawing.Point(93, 130)
        Me.txtTantoCd.MaxLength = 4
        Me.txtTantoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTantoCd.orgInvalidCdClear = False
        Me.txtTantoCd.orgLabelNm1 = Nothing
        Me.txtTantoCd.orgLabelNm2 = Nothing
        Me.txtTantoCd.orgLabelRm = Me.lblTantoRm
        Me.txtTantoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTantoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTantoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTantoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTantoCd.orgNeedKeyDownSansyo = True
        Me.txtTantoCd.orgNeedValidCheck = True
        Me.txtTantoCd.orgNeedZaikoYou = False
        Me.txtTantoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtTantoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTantoCd.Size = New System.Drawing.Size(56, 19)
        Me.txtTantoCd.TabIndex = 8
        Me.txtTantoCd.Name = "txtTantoCd"
        Me.grpJoken2.Controls.Add(Me.txtTantoCd)
        '
        'lblHin
        '
        Me.lblHin.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHin.ForeColor = System.Drawing.Color.Black
        Me.lblHin.Location = New System.Drawing.Point(12, 152)
        Me.lblHin.Size = New System.Drawing.Size(80, 19)
        Me.lblHin.Text = "商品"
        Me.lblHin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHin.Name = "lblHin"
        Me.grpJoken2.Controls.Add(Me.lblHin)
        '
        'lblHinRm
        '
        Me.lblHinRm.Location = New System.Drawing.Point(224, 152)
        Me.lblHinRm.Size = New System.Drawing.Size(200, 19)
        Me.lblHinRm.Text = ""
        Me.lblHinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHinRm.Name = "lblHinRm"
        Me.grpJoken2.Controls.Add(Me.lblHinRm)
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(93, 152)
        Me.txtHinCd.MaxLength = 20
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.orgInvalidCdClear = False
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblHinRm
        Me.txtHinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(127, 19)
        Me.txtHinCd.TabIndex = 9
        Me.txtHinCd.Name = "txtHinCd"
        Me.grpJoken2.Controls.Add(Me.txtHinCd)
        '
        'lblHinNm
        '
        Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(12, 174)
        Me.lblHinNm.Size = New System.Drawing.Size(80, 19)
        Me.lblHinNm.Text = "品名規格"
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHinNm.Name = "lblHinNm"
        Me.grpJoken2.Controls.Add(Me.lblHinNm)
        '
        'txtHinNm
        '
        Me.txtHinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinNm.HighlightText = True
        Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.On
        Me.txtHinNm.Location = New System.Drawing.Point(93, 174)
        Me.txtHinNm.MaxLength = 60
        Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm.Size = New System.Drawing.Size(260, 19)
        Me.txtHinNm.TabIndex = 10
        Me.txtHinNm.Name = "txtHinNm"
        Me.grpJoken2.Controls.Add(Me.txtHinNm)
        '
        'lblBikou
        '
        Me.lblBikou.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBikou.ForeColor = System.Drawing.Color.Black
        Me.lblBikou.Location = New System.Drawing.Point(12, 196)
        Me.lblBikou.Size = New System.Drawing.Size(80, 19)
        Me.lblBikou.Text = "品番メモ"
        Me.lblBikou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBikou.Name = "lblBikou"
        Me.grpJoken2.Controls.Add(Me.lblBikou)
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.On
        Me.txtBikou.Location = New System.Drawing.Point(93, 196)
        Me.txtBikou.MaxLength = 60
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Size = New System.Drawing.Size(260, 19)
        Me.txtBikou.TabIndex = 11
        Me.txtBikou.Name = "txtBikou"
        Me.grpJoken2.Controls.Add(Me.txtBikou)
        '
        'lblInpman
        '
        Me.lblInpman.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInpman.ForeColor = System.Drawing.Color.Black
        Me.lblInpman.Location = New System.Drawing.Point(12, 218)
        Me.lblInpman.Size = New System.Drawing.Size(80, 19)
        Me.lblInpman.Text = "入力者"
        Me.lblInpman.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInpman.Name = "lblInpman"
        Me.grpJoken2.Controls.Add(Me.lblInpman)
        '
        'lblInpmanRm
        '
        Me.lblInpmanRm.Location = New System.Drawing.Point(153, 218)
        Me.lblInpmanRm.Size = New System.Drawing.Size(200, 19)
        Me.lblInpmanRm.Text = ""
        Me.lblInpmanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblInpmanRm.Name = "lblInpmanRm"
        Me.grpJoken2.Controls.Add(Me.lblInpmanRm)
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(93, 218)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtInpman.orgInvalidCdClear = False
        Me.txtInpman.orgLabelNm1 = Nothing
        Me.txtInpman.orgLabelNm2 = Nothing
        Me.txtInpman.orgLabelRm = Me.lblInpmanRm
        Me.txtInpman.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpman.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpman.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtInpman.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtInpman.orgNeedKeyDownSansyo = True
        Me.txtInpman.orgNeedValidCheck = True
        Me.txtInpman.orgNeedZaikoYou = False
        Me.txtInpman.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtInpman.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.Size = New System.Drawing.Size(56, 19)
        Me.txtInpman.TabIndex = 12
        Me.txtInpman.Name = "txtInpman"
        Me.grpJoken2.Controls.Add(Me.txtInpman)
        '
        'grpJoken1
        '
        Me.grpJoken1.Location = New System.Drawing.Point(12, 262)
        Me.grpJoken1.Size = New System.Drawing.Size(560, 92)
        Me.grpJoken1.Text = "小数点以下が全て0の場合の印字（共有）"
        Me.grpJoken1.TabIndex = 13
        Me.grpJoken1.Name = "grpJoken1"
        Me.Controls.Add(Me.grpJoken1)
        '
        'lblSurDecInji
        '
        Me.lblSurDecInji.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSurDecInji.ForeColor = System.Drawing.Color.Black
        Me.lblSurDecInji.Location = New System.Drawing.Point(12, 20)
        Me.lblSurDecInji.Size = New System.Drawing.Size(80, 19)
        Me.lblSurDecInji.Text = "数量"
        Me.lblSurDecInji.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSurDecInji.Name = "lblSurDecInji"
        Me.grpJoken1.Controls.Add(Me.lblSurDecInji)
        '
        'pnlSurDecInji
        '
        Me.pnlSurDecInji.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSurDecInji.Location = New System.Drawing.Point(93, 20)
        Me.pnlSurDecInji.Size = New System.Drawing.Size(300, 19)
        Me.pnlSurDecInji.TabIndex = 14
        Me.pnlSurDecInji.Name = "pnlSurDecInji"
        Me.grpJoken1.Controls.Add(Me.pnlSurDecInji)
        '
        'radSurDecInjiNasi
        '
        Me.radSurDecInjiNasi.Location = New System.Drawing.Point(3, 0)
        Me.radSurDecInjiNasi.Size = New System.Drawing.Size(90, 17)
        Me.radSurDecInjiNasi.Text = "なし"
        Me.radSurDecInjiNasi.TabIndex = 15
        Me.radSurDecInjiNasi.UseVisualStyleBackColor = True
        Me.radSurDecInjiNasi.Name = "radSurDecInjiNasi"
        Me.pnlSurDecInji.Controls.Add(Me.radSurDecInjiNasi)
        '
        'radSurDecInjiZero
        '
        Me.radSurDecInjiZero.Location = New System.Drawing.Point(100, 0)
        Me.radSurDecInjiZero.Size = New System.Drawing.Size(90, 17)
        Me.radSurDecInjiZero.Text = "0表示"
        Me.radSurDecInjiZero.TabIndex = 16
        Me.radSurDecInjiZero.UseVisualStyleBackColor = True
        Me.radSurDecInjiZero.Name = "radSurDecInjiZero"
        Me.pnlSurDecInji.Controls.Add(Me.radSurDecInjiZero)
        '
        'radSurDecInjiSpace
        '
        Me.radSurDecInjiSpace.Location = New System.Drawing.Point(197, 0)
        Me.radSurDecInjiSpace.Size = New System.Drawing.Size(90, 17)
        Me.radSurDecInjiSpace.Text = "空白表示"
        Me.radSurDecInjiSpace.TabIndex = 17
        Me.radSurDecInjiSpace.UseVisualStyleBackColor = True
        Me.radSurDecInjiSpace.Name = "radSurDecInjiSpace"
        Me.pnlSurDecInji.Controls.Add(Me.radSurDecInjiSpace)
        '
        'lblJurDecInji
        '
        Me.lblJurDecInji.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJurDecInji.ForeColor = System.Drawing.Color.Black
        Me.lblJurDecInji.Location = New System.Drawing.Point(12, 42)
        Me.lblJurDecInji.Size = New System.Drawing.Size(80, 19)
        Me.lblJurDecInji.Text = "重量"
        Me.lblJurDecInji.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblJurDecInji.Name = "lblJurDecInji"
        Me.grpJoken1.Controls.Add(Me.lblJurDecInji)
        '
        'pnlJurDecInji
        '
        Me.pnlJurDecInji.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlJurDecInji.Location = New System.Drawing.Point(93, 42)
        Me.pnlJurDecInji.Size = New System.Drawing.Size(300, 19)
        Me.pnlJurDecInji.TabIndex = 18
        Me.pnlJurDecInji.Name = "pnlJurDecInji"
        Me.grpJoken1.Controls.Add(Me.pnlJurDecInji)
        '
        'radJurDecInjiNasi
        '
        Me.radJurDecInjiNasi.Location = New System.Drawing.Point(3, 0)
        Me.radJurDecInjiNasi.Size = New System.Drawing.Size(90, 17)
        Me.radJurDecInjiNasi.Text = "なし"
        Me.radJurDecInjiNasi.TabIndex = 19
        Me.radJurDecInjiNasi.UseVisualStyleBackColor = True
        Me.radJurDecInjiNasi.Name = "radJurDecInjiNasi"
        Me.pnlJurDecInji.Controls.Add(Me.radJurDecInjiNasi)
        '
        'radJurDecInjiZero
        '
        Me.radJurDecInjiZero.Location = New System.Drawing.Point(100, 0)
        Me.radJurDecInjiZero.Size = New System.Drawing.Size(90, 17)
        Me.radJurDecInjiZero.Text = "0表示"
        Me.radJurDecInjiZero.TabIndex = 20
        Me.radJurDecInjiZero.UseVisualStyleBackColor = True
        Me.radJurDecInjiZero.Name = "radJurDecInjiZero"
        Me.pnlJurDecInji.Controls.Add(Me.radJurDecInjiZero)
        '
        'radJurDecInjiSpace
        '
        Me.radJurDecInjiSpace.Location = New System.Drawing.Point(197, 0)
        Me.radJurDecInjiSpace.Size = New System.Drawing.Size(90, 17)
        Me.radJurDecInjiSpace.Text = "空白表示"
        Me.radJurDecInjiSpace.TabIndex = 21
        Me.radJurDecInjiSpace.UseVisualStyleBackColor = True
        Me.radJurDecInjiSpace.Name = "radJurDecInjiSpace"
        Me.pnlJurDecInji.Controls.Add(Me.radJurDecInjiSpace)
        '
        'lblTankaDecInji
        '
        Me.lblTankaDecInji.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTankaDecInji.ForeColor = System.Drawing.Color.Black
        Me.lblTankaDecInji.Location = New System.Drawing.Point(12, 64)
        Me.lblTankaDecInji.Size = New System.Drawing.Size(80, 19)
        Me.lblTankaDecInji.Text = "単価"
        Me.lblTankaDecInji.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTankaDecInji.Name = "lblTankaDecInji"
        Me.grpJoken1.Controls.Add(Me.lblTankaDecInji)
        '
        'pnlTankaDecInji
        '
        Me.pnlTankaDecInji.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTankaDecInji.Location = New System.Drawing.Point(93, 64)
        Me.pnlTankaDecInji.Size = New System.Drawing.Size(300, 19)
        Me.pnlTankaDecInji.TabIndex = 22
        Me.pnlTankaDecInji.Name = "pnlTankaDecInji"
        Me.grpJoken1.Controls.Add(Me.pnlTankaDecInji)
        '
        'radTankaDecInjiNasi
        '
        Me.radTankaDecInjiNasi.Location = New System.Drawing.Point(3, 0)
        Me.radTankaDecInjiNasi.Size = New System.Drawing.Size(90, 17)
        Me.radTankaDecInjiNasi.Text = "なし"
        Me.radTankaDecInjiNasi.TabIndex = 23
        Me.radTankaDecInjiNasi.UseVisualStyleBackColor = True
        Me.radTankaDecInjiNasi.Name = "radTankaDecInjiNasi"
        Me.pnlTankaDecInji.Controls.Add(Me.radTankaDecInjiNasi)
        '
        'radTankaDecInjiZero
        '
        Me.radTankaDecInjiZero.Location = New System.Drawing.Point(100, 0)
        Me.radTankaDecInjiZero.Size = New System.Drawing.Size(90, 17)
        Me.radTankaDecInjiZero.Text = "0表示"
        Me.radTankaDecInjiZero.TabIndex = 24
        Me.radTankaDecInjiZero.UseVisualStyleBackColor = True
        Me.radTankaDecInjiZero.Name = "radTankaDecInjiZero"
        Me.pnlTankaDecInji.Controls.Add(Me.radTankaDecInjiZero)
        '
        'radTankaDecInjiSpace
        '
        Me.radTankaDecInjiSpace.Location = New System.Drawing.Point(197, 0)
        Me.radTankaDecInjiSpace.Size = New System.Drawing.Size(90, 17)
        Me.radTankaDecInjiSpace.Text = "空白表示"
        Me.radTankaDecInjiSpace.TabIndex = 25
        Me.radTankaDecInjiSpace.UseVisualStyleBackColor = True
        Me.radTankaDecInjiSpace.Name = "radTankaDecInjiSpace"
        Me.pnlTankaDecInji.Controls.Add(Me.radTankaDecInjiSpace)
        '
        'grpJoken3
        '
        Me.grpJoken3.Location = New System.Drawing.Point(12, 362)
        Me.grpJoken3.Size = New System.Drawing.Size(560, 48)
        Me.grpJoken3.Text = "出力"
        Me.grpJoken3.TabIndex = 26
        Me.grpJoken3.Name = "grpJoken3"
        Me.Controls.Add(Me.grpJoken3)
        '
        'chkSortSirskCd
        '
        Me.chkSortSirskCd.Location = New System.Drawing.Point(12, 20)
        Me.chkSortSirskCd.Size = New System.Drawing.Size(220, 19)
        Me.chkSortSirskCd.Text = "仕入先コード順に出力"
        Me.chkSortSirskCd.TabIndex = 27
        Me.chkSortSirskCd.UseVisualStyleBackColor = True
        Me.chkSortSirskCd.Name = "chkSortSirskCd"
        Me.grpJoken3.Controls.Add(Me.chkSortSirskCd)
        '
        'chkSokudenPreviewOn
        '
        Me.chkSokudenPreviewOn.Location = New System.Drawing.Point(250, 20)
        Me.chkSokudenPreviewOn.Size = New System.Drawing.Size(260, 19)
        Me.chkSokudenPreviewOn.Text = "即伝発行時にプレビューを表示"
        Me.chkSokudenPreviewOn.TabIndex = 28
        Me.chkSokudenPreviewOn.UseVisualStyleBackColor = True
        Me.chkSokudenPreviewOn.Name = "chkSokudenPreviewOn"
        Me.grpJoken3.Controls.Add(Me.chkSokudenPreviewOn)
        '
        'grpJoken4
        '
        Me.grpJoken4.Location = New System.Drawing.Point(12, 418)
        Me.grpJoken4.Size = New System.Drawing.Size(560, 48)
        Me.grpJoken4.Text = "プリンタ"
        Me.grpJoken4.TabIndex = 29
        Me.grpJoken4.Name = "grpJoken4"
        Me.Controls.Add(Me.grpJoken4)
        '
        'lblPrinterIrai
        '
        Me.lblPrinterIrai.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblPrinterIrai.ForeColor = System.Drawing.Color.Black
        Me.lblPrinterIrai.Location = New System.Drawing.Point(12, 20)
        Me.lblPrinterIrai.Size = New System.Drawing.Size(80, 19)
        Me.lblPrinterIrai.Text = "加工依頼書"
        Me.lblPrinterIrai.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPrinterIrai.Name = "lblPrinterIrai"
        Me.grpJoken4.Controls.Add(Me.lblPrinterIrai)
        '
        'cboPrinter_Irai
        '
        Me.cboPrinter_Irai.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboPrinter_Irai.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_Irai.DropDown.AllowResize = False
        Me.cboPrinter_Irai.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_Irai.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboPrinter_Irai.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_Irai.ListHeaderPane.Visible = False
        Me.cboPrinter_Irai.Location = New System.Drawing.Point(93, 20)
        Me.cboPrinter_Irai.Size = New System.Drawing.Size(320, 19)
        Me.cboPrinter_Irai.TabIndex = 30
        Me.cboPrinter_Irai.Name = "cboPrinter_Irai"
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Irai)
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(12, 474)
        Me.Panel1.Size = New System.Drawing.Size(560, 40)
        Me.Panel1.TabIndex = 31
        Me.Panel1.Name = "Panel1"
        Me.Controls.Add(Me.Panel1)
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(340, 5)
        Me.btnOk.Size = New System.Drawing.Size(100, 30)
        Me.btnOk.Text = "決定(F5)"
        Me.btnOk.TabIndex = 32
        Me.btnOk.UseVisualStyleBackColor = True
        Me.btnOk.Name = "btnOk"
        Me.Panel1.Controls.Add(Me.btnOk)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(450, 5)
        Me.btnCancel.Size = New System.Drawing.Size(100, 30)
        Me.btnCancel.Text = "取消(Esc)"
        Me.btnCancel.TabIndex = 33
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Name = "btnCancel"
        Me.Panel1.Controls.Add(Me.btnCancel)
        '
        'FRM_DL65_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 522)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_DL65_002"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "加工依頼書　詳細設定"
        CType(Me.cboPrinter_Irai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNounyuNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNounyuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.grpJoken4.ResumeLayout(False)
        Me.grpJoken3.ResumeLayout(False)
        Me.pnlTankaDecInji.ResumeLayout(False)
        Me.pnlJurDecInji.ResumeLayout(False)
        Me.pnlSurDecInji.ResumeLayout(False)
        Me.grpJoken1.ResumeLayout(False)
        Me.grpJoken2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpJoken2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDenYmd As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblDenYmdKara As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblSirskNm As System.Windows.Forms.Label
    Friend WithEvents txtSirskNm As MiteRio.Ctl_GcColorText
    Friend WithEvents lblNounyu As System.Windows.Forms.Label
    Friend WithEvents lblNounyuRm As System.Windows.Forms.Label
    Friend WithEvents txtNounyuCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblNounyuNm As System.Windows.Forms.Label
    Friend WithEvents txtNounyuNm As MiteRio.Ctl_GcColorText
    Friend WithEvents lblBuka As System.Windows.Forms.Label
    Friend WithEvents lblBukaRm As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTanto As System.Windows.Forms.Label
    Friend WithEvents lblTantoRm As System.Windows.Forms.Label
    Friend WithEvents txtTantoCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHin As System.Windows.Forms.Label
    Friend WithEvents lblHinRm As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinNm As System.Windows.Forms.Label
    Friend WithEvents txtHinNm As MiteRio.Ctl_GcColorText
    Friend WithEvents lblBikou As System.Windows.Forms.Label
    Friend WithEvents txtBikou As MiteRio.Ctl_GcColorText
    Friend WithEvents lblInpman As System.Windows.Forms.Label
    Friend WithEvents lblInpmanRm As System.Windows.Forms.Label
    Friend WithEvents txtInpman As MiteRio.Ctl_GcCdBox
    Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSurDecInji As System.Windows.Forms.Label
    Friend WithEvents pnlSurDecInji As System.Windows.Forms.Panel
    Friend WithEvents radSurDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSurDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSurDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents lblJurDecInji As System.Windows.Forms.Label
    Friend WithEvents pnlJurDecInji As System.Windows.Forms.Panel
    Friend WithEvents radJurDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJurDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJurDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents lblTankaDecInji As System.Windows.Forms.Label
    Friend WithEvents pnlTankaDecInji As System.Windows.Forms.Panel
    Friend WithEvents radTankaDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents grpJoken3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSortSirskCd As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkSokudenPreviewOn As MiteRio.Ctl_ColorCheck
    Friend WithEvents grpJoken4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPrinterIrai As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Irai As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
End Class
