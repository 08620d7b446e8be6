<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DL21_002
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム・デザイナーで必要です。
    'Windows フォーム・デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_DL21_002))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.pnlMark = New System.Windows.Forms.Panel()
        Me.radoMarkOff = New Ctl_ColorRadio()
        Me.radMarkOn = New Ctl_ColorRadio()
        Me.radMarkAll = New Ctl_ColorRadio()
        Me.lblEstDate = New System.Windows.Forms.Label()
        Me.txtTantoCd = New Ctl_GcCdBox(Me.components)
        Me.lblTantoNm = New System.Windows.Forms.Label()
        Me.txtTekiyo = New Ctl_GcColorText(Me.components)
        Me.txtChokusoCd = New Ctl_GcCdBox(Me.components)
        Me.lblChokusoNm = New System.Windows.Forms.Label()
        Me.txtHinCd = New Ctl_GcCdBox(Me.components)
        Me.lblShohinNm = New System.Windows.Forms.Label()
        Me.lblInputNm = New System.Windows.Forms.Label()
        Me.lblNonyuSaki = New System.Windows.Forms.Label()
        Me.txtBukaCd = New Ctl_GcCdBox(Me.components)
        Me.lblBukaNm = New System.Windows.Forms.Label()
        Me.lblNoUsed05 = New System.Windows.Forms.Label()
        Me.lblKenMei = New System.Windows.Forms.Label()
        Me.lblTanto = New System.Windows.Forms.Label()
        Me.lblBuka = New System.Windows.Forms.Label()
        Me.txtKenmei = New Ctl_GcColorText(Me.components)
        Me.txtHinNm = New Ctl_GcColorText(Me.components)
        Me.lblMark = New System.Windows.Forms.Label()
        Me.lblTekiyo = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNonyuNm = New System.Windows.Forms.Label()
        Me.lblNoUsed02 = New System.Windows.Forms.Label()
        Me.lblNoUsed06 = New System.Windows.Forms.Label()
        Me.lblNoUsed07 = New System.Windows.Forms.Label()
        Me.txtDenYmdTo = New Ctl_GcColorDate(Me.components)
        Me.txtInpman = New Ctl_GcCdBox(Me.components)
        Me.lblShohin = New System.Windows.Forms.Label()
        Me.txtDenYmdFr = New Ctl_GcColorDate(Me.components)
        Me.txtBikou = New Ctl_GcColorText(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.lblNoUsed08 = New System.Windows.Forms.Label()
        Me.txtSirskNm = New Ctl_GcColorText(Me.components)
        Me.lblBiko = New System.Windows.Forms.Label()
        Me.txtChokusoNm = New Ctl_GcColorText(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.lblNoUsed04 = New System.Windows.Forms.Label()
        Me.grpJoken3 = New System.Windows.Forms.GroupBox()
        Me.chkSokudenPreviewOn = New Ctl_ColorCheck()
        Me.chkSortSirskCd = New Ctl_ColorCheck()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnKyouyu = New System.Windows.Forms.Button()
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.PanelKyoyu = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.radJurDecInjiNasi = New Ctl_ColorRadio()
        Me.radJurDecInjiSpace = New Ctl_ColorRadio()
        Me.radJurDecInjiZero = New Ctl_ColorRadio()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.radTankaDecInjiNasi = New Ctl_ColorRadio()
        Me.radTankaDecInjiSpace = New Ctl_ColorRadio()
        Me.radTankaDecInjiZero = New Ctl_ColorRadio()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radSurDecInjiNasi = New Ctl_ColorRadio()
        Me.radSurDecInjiSpace = New Ctl_ColorRadio()
        Me.radSurDecInjiZero = New Ctl_ColorRadio()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grpJoken4 = New System.Windows.Forms.GroupBox()
        Me.chkInsatuOn_Kako = New Ctl_ColorCheck()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboPrinter_Kako = New Ctl_GcColorCombo(Me.components)
        Me.chkInsatuOn_Htu = New Ctl_ColorCheck()
        Me.chkInsatuOn_Irai = New Ctl_ColorCheck()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboPrinter_Htu = New Ctl_GcColorCombo(Me.components)
        Me.lblPrinterFormal = New System.Windows.Forms.Label()
        Me.cboPrinter_Irai = New Ctl_GcColorCombo(Me.components)
        Me.grpJoken2.SuspendLayout()
        Me.pnlMark.SuspendLayout()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChokusoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChokusoNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpJoken1.SuspendLayout()
        Me.PanelKyoyu.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpJoken4.SuspendLayout()
        CType(Me.cboPrinter_Kako, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter_Htu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter_Irai, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(621, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(516, 2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'grpJoken2
        '
        Me.grpJoken2.Controls.Add(Me.pnlMark)
        Me.grpJoken2.Controls.Add(Me.lblEstDate)
        Me.grpJoken2.Controls.Add(Me.txtTantoCd)
        Me.grpJoken2.Controls.Add(Me.txtTekiyo)
        Me.grpJoken2.Controls.Add(Me.txtChokusoCd)
        Me.grpJoken2.Controls.Add(Me.txtHinCd)
        Me.grpJoken2.Controls.Add(Me.lblInputNm)
        Me.grpJoken2.Controls.Add(Me.lblNonyuSaki)
        Me.grpJoken2.Controls.Add(Me.txtBukaCd)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed05)
        Me.grpJoken2.Controls.Add(Me.lblShohinNm)
        Me.grpJoken2.Controls.Add(Me.lblKenMei)
        Me.grpJoken2.Controls.Add(Me.lblTanto)
        Me.grpJoken2.Controls.Add(Me.lblBuka)
        Me.grpJoken2.Controls.Add(Me.lblTantoNm)
        Me.grpJoken2.Controls.Add(Me.txtKenmei)
        Me.grpJoken2.Controls.Add(Me.txtHinNm)
        Me.grpJoken2.Controls.Add(Me.lblMark)
        Me.grpJoken2.Controls.Add(Me.lblTekiyo)
        Me.grpJoken2.Controls.Add(Me.Label2)
        Me.grpJoken2.Controls.Add(Me.lblNonyuNm)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed02)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed06)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed07)
        Me.grpJoken2.Controls.Add(Me.lblChokusoNm)
        Me.grpJoken2.Controls.Add(Me.txtDenYmdTo)
        Me.grpJoken2.Controls.Add(Me.txtInpman)
        Me.grpJoken2.Controls.Add(Me.lblShohin)
        Me.grpJoken2.Controls.Add(Me.lblBukaNm)
        Me.grpJoken2.Controls.Add(Me.txtDenYmdFr)
        Me.grpJoken2.Controls.Add(Me.txtBikou)
        Me.grpJoken2.Controls.Add(Me.lblHinNm)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed08)
        Me.grpJoken2.Controls.Add(Me.txtSirskNm)
        Me.grpJoken2.Controls.Add(Me.lblBiko)
        Me.grpJoken2.Controls.Add(Me.txtChokusoNm)
        Me.grpJoken2.Controls.Add(Me.Label1)
        Me.grpJoken2.Controls.Add(Me.lblInput)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed04)
        Me.grpJoken2.Location = New System.Drawing.Point(7, 103)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(725, 196)
        Me.grpJoken2.TabIndex = 2
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "都度指定"
        '
        'pnlMark
        '
        Me.pnlMark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMark.Controls.Add(Me.radoMarkOff)
        Me.pnlMark.Controls.Add(Me.radMarkOn)
        Me.pnlMark.Controls.Add(Me.radMarkAll)
        Me.pnlMark.Location = New System.Drawing.Point(419, 142)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(171, 19)
        Me.pnlMark.TabIndex = 12
        '
        'radoMarkOff
        '
        Me.radoMarkOff.Location = New System.Drawing.Point(116, 0)
        Me.radoMarkOff.Name = "radoMarkOff"
        Me.radoMarkOff.Size = New System.Drawing.Size(46, 17)
        Me.radoMarkOff.TabIndex = 20
        Me.radoMarkOff.Text = "OFF"
        Me.radoMarkOff.UseVisualStyleBackColor = True
        '
        'radMarkOn
        '
        Me.radMarkOn.Location = New System.Drawing.Point(63, 0)
        Me.radMarkOn.Name = "radMarkOn"
        Me.radMarkOn.Size = New System.Drawing.Size(39, 17)
        Me.radMarkOn.TabIndex = 19
        Me.radMarkOn.Text = "ON"
        Me.radMarkOn.UseVisualStyleBackColor = True
        '
        'radMarkAll
        '
        Me.radMarkAll.Checked = True
        Me.radMarkAll.Location = New System.Drawing.Point(3, 0)
        Me.radMarkAll.Name = "radMarkAll"
        Me.radMarkAll.Size = New System.Drawing.Size(53, 17)
        Me.radMarkAll.TabIndex = 18
        Me.radMarkAll.TabStop = True
        Me.radMarkAll.Text = "全て"
        Me.radMarkAll.UseVisualStyleBackColor = True
        '
        'lblEstDate
        '
        Me.lblEstDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblEstDate.ForeColor = System.Drawing.Color.Black
        Me.lblEstDate.Location = New System.Drawing.Point(12, 16)
        Me.lblEstDate.Name = "lblEstDate"
        Me.lblEstDate.Size = New System.Drawing.Size(63, 19)
        Me.lblEstDate.TabIndex = 0
        Me.lblEstDate.Text = "発注日"
        Me.lblEstDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtTantoCd.Location = New System.Drawing.Point(419, 58)
        Me.txtTantoCd.MaxLength = 4
        Me.txtTantoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTantoCd.Name = "txtTantoCd"
        Me.txtTantoCd.orgInvalidCdClear = False
        Me.txtTantoCd.orgLabelNm1 = Nothing
        Me.txtTantoCd.orgLabelNm2 = Nothing
        Me.txtTantoCd.orgLabelRm = Me.lblTantoNm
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
        Me.txtTantoCd.TabIndex = 6
        Me.txtTantoCd.Text = "XXXQ"
        '
        'lblTantoNm
        '
        Me.lblTantoNm.Location = New System.Drawing.Point(475, 58)
        Me.lblTantoNm.Name = "lblTantoNm"
        Me.lblTantoNm.Size = New System.Drawing.Size(77, 19)
        Me.lblTantoNm.TabIndex = 0
        Me.lblTantoNm.Text = "ＫＫＫＫＱ"
        Me.lblTantoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTekiyo
        '
        Me.txtTekiyo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTekiyo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTekiyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiyo.DropDown.AllowDrop = False
        Me.txtTekiyo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiyo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTekiyo.HighlightText = True
        Me.txtTekiyo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiyo.Location = New System.Drawing.Point(74, 79)
        Me.txtTekiyo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiyo.Name = "txtTekiyo"
        Me.txtTekiyo.Size = New System.Drawing.Size(151, 19)
        Me.txtTekiyo.TabIndex = 7
        Me.txtTekiyo.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtChokusoCd
        '
        Me.txtChokusoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtChokusoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtChokusoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChokusoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtChokusoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtChokusoCd.Format = "Aa9#"
        Me.txtChokusoCd.HighlightText = True
        Me.txtChokusoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChokusoCd.Location = New System.Drawing.Point(74, 37)
        Me.txtChokusoCd.MaxLength = 14
        Me.txtChokusoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtChokusoCd.Name = "txtChokusoCd"
        Me.txtChokusoCd.orgInvalidCdClear = False
        Me.txtChokusoCd.orgLabelNm1 = Nothing
        Me.txtChokusoCd.orgLabelNm2 = Nothing
        Me.txtChokusoCd.orgLabelRm = Me.lblChokusoNm
        Me.txtChokusoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtChokusoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtChokusoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtChokusoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtChokusoCd.orgNeedKeyDownSansyo = True
        Me.txtChokusoCd.orgNeedValidCheck = True
        Me.txtChokusoCd.orgNeedZaikoYou = False
        Me.txtChokusoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtChokusoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Chokuso
        Me.txtChokusoCd.Size = New System.Drawing.Size(127, 19)
        Me.txtChokusoCd.TabIndex = 3
        Me.txtChokusoCd.Text = "XXXXXXXXXXXXXQ"
        '
        'lblChokusoNm
        '
        Me.lblChokusoNm.Location = New System.Drawing.Point(201, 37)
        Me.lblChokusoNm.Name = "lblChokusoNm"
        Me.lblChokusoNm.Size = New System.Drawing.Size(147, 19)
        Me.lblChokusoNm.TabIndex = 0
        Me.lblChokusoNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblChokusoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.txtHinCd.Location = New System.Drawing.Point(74, 100)
        Me.txtHinCd.MaxLength = 20
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgInvalidCdClear = False
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblShohinNm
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
        Me.txtHinCd.TabIndex = 8
        Me.txtHinCd.Text = "XXXXXXXXXXXXXQ"
        '
        'lblShohinNm
        '
        Me.lblShohinNm.Location = New System.Drawing.Point(201, 100)
        Me.lblShohinNm.Name = "lblShohinNm"
        Me.lblShohinNm.Size = New System.Drawing.Size(147, 19)
        Me.lblShohinNm.TabIndex = 0
        Me.lblShohinNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblShohinNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInputNm
        '
        Me.lblInputNm.Location = New System.Drawing.Point(130, 164)
        Me.lblInputNm.Name = "lblInputNm"
        Me.lblInputNm.Size = New System.Drawing.Size(77, 19)
        Me.lblInputNm.TabIndex = 0
        Me.lblInputNm.Text = "ＫＫＫＫＱ"
        Me.lblInputNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNonyuSaki
        '
        Me.lblNonyuSaki.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNonyuSaki.ForeColor = System.Drawing.Color.Black
        Me.lblNonyuSaki.Location = New System.Drawing.Point(11, 37)
        Me.lblNonyuSaki.Name = "lblNonyuSaki"
        Me.lblNonyuSaki.Size = New System.Drawing.Size(63, 19)
        Me.lblNonyuSaki.TabIndex = 0
        Me.lblNonyuSaki.Text = "直送先"
        Me.lblNonyuSaki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtBukaCd.Location = New System.Drawing.Point(74, 58)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBukaCd.Name = "txtBukaCd"
        Me.txtBukaCd.orgInvalidCdClear = False
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaNm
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
        Me.txtBukaCd.TabIndex = 5
        Me.txtBukaCd.Text = "XXXQ"
        '
        'lblBukaNm
        '
        Me.lblBukaNm.Location = New System.Drawing.Point(130, 58)
        Me.lblBukaNm.Name = "lblBukaNm"
        Me.lblBukaNm.Size = New System.Drawing.Size(77, 19)
        Me.lblBukaNm.TabIndex = 0
        Me.lblBukaNm.Text = "ＫＫＫＫＱ"
        Me.lblBukaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNoUsed05
        '
        Me.lblNoUsed05.AutoSize = True
        Me.lblNoUsed05.Location = New System.Drawing.Point(227, 83)
        Me.lblNoUsed05.Name = "lblNoUsed05"
        Me.lblNoUsed05.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed05.TabIndex = 0
        Me.lblNoUsed05.Text = "を含む"
        '
        'lblKenMei
        '
        Me.lblKenMei.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenMei.ForeColor = System.Drawing.Color.Black
        Me.lblKenMei.Location = New System.Drawing.Point(356, 119)
        Me.lblKenMei.Name = "lblKenMei"
        Me.lblKenMei.Size = New System.Drawing.Size(63, 19)
        Me.lblKenMei.TabIndex = 0
        Me.lblKenMei.Text = "件名"
        Me.lblKenMei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanto
        '
        Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto.ForeColor = System.Drawing.Color.Black
        Me.lblTanto.Location = New System.Drawing.Point(356, 58)
        Me.lblTanto.Name = "lblTanto"
        Me.lblTanto.Size = New System.Drawing.Size(63, 19)
        Me.lblTanto.TabIndex = 0
        Me.lblTanto.Text = "担当者"
        Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBuka
        '
        Me.lblBuka.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBuka.ForeColor = System.Drawing.Color.Black
        Me.lblBuka.Location = New System.Drawing.Point(11, 58)
        Me.lblBuka.Name = "lblBuka"
        Me.lblBuka.Size = New System.Drawing.Size(63, 19)
        Me.lblBuka.TabIndex = 0
        Me.lblBuka.Text = "部課"
        Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKenmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.DropDown.AllowDrop = False
        Me.txtKenmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKenmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(419, 119)
        Me.txtKenmei.MaxLength = 30
        Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(151, 19)
        Me.txtKenmei.TabIndex = 10
        Me.txtKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHinNm
        '
        Me.txtHinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm.DropDown.AllowDrop = False
        Me.txtHinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinNm.HighlightText = True
        Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm.Location = New System.Drawing.Point(74, 121)
        Me.txtHinNm.MaxLength = 30
        Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm.Name = "txtHinNm"
        Me.txtHinNm.Size = New System.Drawing.Size(151, 19)
        Me.txtHinNm.TabIndex = 9
        Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblMark
        '
        Me.lblMark.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMark.ForeColor = System.Drawing.Color.Black
        Me.lblMark.Location = New System.Drawing.Point(356, 142)
        Me.lblMark.Name = "lblMark"
        Me.lblMark.Size = New System.Drawing.Size(63, 19)
        Me.lblMark.TabIndex = 0
        Me.lblMark.Text = "マーク"
        Me.lblMark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTekiyo
        '
        Me.lblTekiyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiyo.ForeColor = System.Drawing.Color.Black
        Me.lblTekiyo.Location = New System.Drawing.Point(11, 79)
        Me.lblTekiyo.Name = "lblTekiyo"
        Me.lblTekiyo.Size = New System.Drawing.Size(63, 19)
        Me.lblTekiyo.TabIndex = 0
        Me.lblTekiyo.Text = "摘要文"
        Me.lblTekiyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(357, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "仕入先名"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNonyuNm
        '
        Me.lblNonyuNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNonyuNm.ForeColor = System.Drawing.Color.Black
        Me.lblNonyuNm.Location = New System.Drawing.Point(356, 37)
        Me.lblNonyuNm.Name = "lblNonyuNm"
        Me.lblNonyuNm.Size = New System.Drawing.Size(63, 19)
        Me.lblNonyuNm.TabIndex = 0
        Me.lblNonyuNm.Text = "納入先名"
        Me.lblNonyuNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed02
        '
        Me.lblNoUsed02.AutoSize = True
        Me.lblNoUsed02.Location = New System.Drawing.Point(172, 20)
        Me.lblNoUsed02.Name = "lblNoUsed02"
        Me.lblNoUsed02.Size = New System.Drawing.Size(21, 13)
        Me.lblNoUsed02.TabIndex = 0
        Me.lblNoUsed02.Text = "～"
        '
        'lblNoUsed06
        '
        Me.lblNoUsed06.AutoSize = True
        Me.lblNoUsed06.Location = New System.Drawing.Point(227, 124)
        Me.lblNoUsed06.Name = "lblNoUsed06"
        Me.lblNoUsed06.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed06.TabIndex = 0
        Me.lblNoUsed06.Text = "を含む"
        '
        'lblNoUsed07
        '
        Me.lblNoUsed07.AutoSize = True
        Me.lblNoUsed07.Location = New System.Drawing.Point(576, 124)
        Me.lblNoUsed07.Name = "lblNoUsed07"
        Me.lblNoUsed07.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed07.TabIndex = 0
        Me.lblNoUsed07.Text = "を含む"
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.[Flat]
        Me.txtDenYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdTo.Location = New System.Drawing.Point(196, 16)
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Correct
        Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
        Me.txtDenYmdTo.orgMinValue = "0001/01/01"
        Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmdTo.Spin.AllowSpin = False
        Me.txtDenYmdTo.TabIndex = 1
        Me.txtDenYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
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
        Me.txtInpman.Location = New System.Drawing.Point(74, 163)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtInpman.Name = "txtInpman"
        Me.txtInpman.orgInvalidCdClear = False
        Me.txtInpman.orgLabelNm1 = Nothing
        Me.txtInpman.orgLabelNm2 = Nothing
        Me.txtInpman.orgLabelRm = Me.lblInputNm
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
        Me.txtInpman.TabIndex = 13
        Me.txtInpman.Text = "XXXQ"
        '
        'lblShohin
        '
        Me.lblShohin.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblShohin.ForeColor = System.Drawing.Color.Black
        Me.lblShohin.Location = New System.Drawing.Point(11, 100)
        Me.lblShohin.Name = "lblShohin"
        Me.lblShohin.Size = New System.Drawing.Size(63, 19)
        Me.lblShohin.TabIndex = 0
        Me.lblShohin.Text = "商品"
        Me.lblShohin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.[Flat]
        Me.txtDenYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdFr.Location = New System.Drawing.Point(75, 16)
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Correct
        Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
        Me.txtDenYmdFr.orgMinValue = "0001/01/01"
        Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmdFr.Spin.AllowSpin = False
        Me.txtDenYmdFr.TabIndex = 0
        Me.txtDenYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(74, 142)
        Me.txtBikou.MaxLength = 20
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(151, 19)
        Me.txtBikou.TabIndex = 11
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblHinNm
        '
        Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(11, 121)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(63, 19)
        Me.lblHinNm.TabIndex = 0
        Me.lblHinNm.Text = "商品名"
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed08
        '
        Me.lblNoUsed08.AutoSize = True
        Me.lblNoUsed08.Location = New System.Drawing.Point(227, 146)
        Me.lblNoUsed08.Name = "lblNoUsed08"
        Me.lblNoUsed08.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed08.TabIndex = 0
        Me.lblNoUsed08.Text = "を含む"
        '
        'txtSirskNm
        '
        Me.txtSirskNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskNm.DropDown.AllowDrop = False
        Me.txtSirskNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskNm.HighlightText = True
        Me.txtSirskNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSirskNm.Location = New System.Drawing.Point(420, 16)
        Me.txtSirskNm.MaxLength = 30
        Me.txtSirskNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskNm.Name = "txtSirskNm"
        Me.txtSirskNm.Size = New System.Drawing.Size(151, 19)
        Me.txtSirskNm.TabIndex = 2
        Me.txtSirskNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblBiko
        '
        Me.lblBiko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBiko.ForeColor = System.Drawing.Color.Black
        Me.lblBiko.Location = New System.Drawing.Point(11, 142)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(63, 19)
        Me.lblBiko.TabIndex = 0
        Me.lblBiko.Text = "備考"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtChokusoNm
        '
        Me.txtChokusoNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtChokusoNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtChokusoNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChokusoNm.DropDown.AllowDrop = False
        Me.txtChokusoNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtChokusoNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtChokusoNm.HighlightText = True
        Me.txtChokusoNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtChokusoNm.Location = New System.Drawing.Point(419, 37)
        Me.txtChokusoNm.MaxLength = 30
        Me.txtChokusoNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtChokusoNm.Name = "txtChokusoNm"
        Me.txtChokusoNm.Size = New System.Drawing.Size(151, 19)
        Me.txtChokusoNm.TabIndex = 4
        Me.txtChokusoNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(576, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "を含む"
        '
        'lblInput
        '
        Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInput.ForeColor = System.Drawing.Color.Black
        Me.lblInput.Location = New System.Drawing.Point(11, 163)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(63, 19)
        Me.lblInput.TabIndex = 0
        Me.lblInput.Text = "入力者"
        Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed04
        '
        Me.lblNoUsed04.AutoSize = True
        Me.lblNoUsed04.Location = New System.Drawing.Point(576, 40)
        Me.lblNoUsed04.Name = "lblNoUsed04"
        Me.lblNoUsed04.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed04.TabIndex = 0
        Me.lblNoUsed04.Text = "を含む"
        '
        'grpJoken3
        '
        Me.grpJoken3.Controls.Add(Me.chkSokudenPreviewOn)
        Me.grpJoken3.Controls.Add(Me.chkSortSirskCd)
        Me.grpJoken3.Location = New System.Drawing.Point(7, 305)
        Me.grpJoken3.Name = "grpJoken3"
        Me.grpJoken3.Size = New System.Drawing.Size(725, 46)
        Me.grpJoken3.TabIndex = 3
        Me.grpJoken3.TabStop = False
        Me.grpJoken3.Text = "固定条件"
        '
        'chkSokudenPreviewOn
        '
        Me.chkSokudenPreviewOn.AutoSize = True
        Me.chkSokudenPreviewOn.Location = New System.Drawing.Point(180, 21)
        Me.chkSokudenPreviewOn.Name = "chkSokudenPreviewOn"
        Me.chkSokudenPreviewOn.Size = New System.Drawing.Size(222, 17)
        Me.chkSokudenPreviewOn.TabIndex = 1
        Me.chkSokudenPreviewOn.Text = "即伝時にプレビューを表示する"
        Me.chkSokudenPreviewOn.UseVisualStyleBackColor = True
        '
        'chkSortSirskCd
        '
        Me.chkSortSirskCd.Location = New System.Drawing.Point(18, 21)
        Me.chkSortSirskCd.Name = "chkSortSirskCd"
        Me.chkSortSirskCd.Size = New System.Drawing.Size(152, 19)
        Me.chkSortSirskCd.TabIndex = 0
        Me.chkSortSirskCd.Text = "仕入先コード順"
        Me.chkSortSirskCd.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Location = New System.Drawing.Point(7, 450)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(725, 30)
        Me.Panel1.TabIndex = 5
        '
        'btnKyouyu
        '
        Me.btnKyouyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKyouyu.ForeColor = System.Drawing.Color.White
        Me.btnKyouyu.Location = New System.Drawing.Point(83, 1)
        Me.btnKyouyu.Name = "btnKyouyu"
        Me.btnKyouyu.Size = New System.Drawing.Size(61, 22)
        Me.btnKyouyu.TabIndex = 1
        Me.btnKyouyu.Text = "表示"
        Me.btnKyouyu.UseVisualStyleBackColor = False
        '
        'grpJoken1
        '
        Me.grpJoken1.Controls.Add(Me.PanelKyoyu)
        Me.grpJoken1.Location = New System.Drawing.Point(7, 7)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(725, 90)
        Me.grpJoken1.TabIndex = 0
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "共有設定"
        '
        'PanelKyoyu
        '
        Me.PanelKyoyu.Controls.Add(Me.Panel4)
        Me.PanelKyoyu.Controls.Add(Me.Label21)
        Me.PanelKyoyu.Controls.Add(Me.Panel3)
        Me.PanelKyoyu.Controls.Add(Me.Panel2)
        Me.PanelKyoyu.Controls.Add(Me.Label8)
        Me.PanelKyoyu.Controls.Add(Me.Label7)
        Me.PanelKyoyu.Controls.Add(Me.Label6)
        Me.PanelKyoyu.Location = New System.Drawing.Point(5, 20)
        Me.PanelKyoyu.Name = "PanelKyoyu"
        Me.PanelKyoyu.Size = New System.Drawing.Size(714, 64)
        Me.PanelKyoyu.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.radJurDecInjiNasi)
        Me.Panel4.Controls.Add(Me.radJurDecInjiSpace)
        Me.Panel4.Controls.Add(Me.radJurDecInjiZero)
        Me.Panel4.Location = New System.Drawing.Point(326, 22)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(278, 19)
        Me.Panel4.TabIndex = 1
        '
        'radJurDecInjiNasi
        '
        Me.radJurDecInjiNasi.AutoSize = True
        Me.radJurDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radJurDecInjiNasi.Name = "radJurDecInjiNasi"
        Me.radJurDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radJurDecInjiNasi.TabIndex = 2
        Me.radJurDecInjiNasi.TabStop = True
        Me.radJurDecInjiNasi.Text = "右詰"
        Me.radJurDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radJurDecInjiSpace
        '
        Me.radJurDecInjiSpace.AutoSize = True
        Me.radJurDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radJurDecInjiSpace.Name = "radJurDecInjiSpace"
        Me.radJurDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radJurDecInjiSpace.TabIndex = 1
        Me.radJurDecInjiSpace.TabStop = True
        Me.radJurDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radJurDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radJurDecInjiZero
        '
        Me.radJurDecInjiZero.AutoSize = True
        Me.radJurDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radJurDecInjiZero.Name = "radJurDecInjiZero"
        Me.radJurDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radJurDecInjiZero.TabIndex = 0
        Me.radJurDecInjiZero.TabStop = True
        Me.radJurDecInjiZero.Text = "0を印字"
        Me.radJurDecInjiZero.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(269, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 19)
        Me.Label21.TabIndex = 58
        Me.Label21.Text = "重量"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.radTankaDecInjiNasi)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiSpace)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiZero)
        Me.Panel3.Location = New System.Drawing.Point(326, 42)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(278, 19)
        Me.Panel3.TabIndex = 2
        '
        'radTankaDecInjiNasi
        '
        Me.radTankaDecInjiNasi.AutoSize = True
        Me.radTankaDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radTankaDecInjiNasi.Name = "radTankaDecInjiNasi"
        Me.radTankaDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radTankaDecInjiNasi.TabIndex = 2
        Me.radTankaDecInjiNasi.TabStop = True
        Me.radTankaDecInjiNasi.Text = "右詰"
        Me.radTankaDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radTankaDecInjiSpace
        '
        Me.radTankaDecInjiSpace.AutoSize = True
        Me.radTankaDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radTankaDecInjiSpace.Name = "radTankaDecInjiSpace"
        Me.radTankaDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radTankaDecInjiSpace.TabIndex = 1
        Me.radTankaDecInjiSpace.TabStop = True
        Me.radTankaDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radTankaDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radTankaDecInjiZero
        '
        Me.radTankaDecInjiZero.AutoSize = True
        Me.radTankaDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radTankaDecInjiZero.Name = "radTankaDecInjiZero"
        Me.radTankaDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radTankaDecInjiZero.TabIndex = 0
        Me.radTankaDecInjiZero.TabStop = True
        Me.radTankaDecInjiZero.Text = "0を印字"
        Me.radTankaDecInjiZero.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.radSurDecInjiNasi)
        Me.Panel2.Controls.Add(Me.radSurDecInjiSpace)
        Me.Panel2.Controls.Add(Me.radSurDecInjiZero)
        Me.Panel2.Location = New System.Drawing.Point(326, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(278, 19)
        Me.Panel2.TabIndex = 0
        '
        'radSurDecInjiNasi
        '
        Me.radSurDecInjiNasi.AutoSize = True
        Me.radSurDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radSurDecInjiNasi.Name = "radSurDecInjiNasi"
        Me.radSurDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radSurDecInjiNasi.TabIndex = 2
        Me.radSurDecInjiNasi.TabStop = True
        Me.radSurDecInjiNasi.Text = "右詰"
        Me.radSurDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radSurDecInjiSpace
        '
        Me.radSurDecInjiSpace.AutoSize = True
        Me.radSurDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radSurDecInjiSpace.Name = "radSurDecInjiSpace"
        Me.radSurDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radSurDecInjiSpace.TabIndex = 1
        Me.radSurDecInjiSpace.TabStop = True
        Me.radSurDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radSurDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radSurDecInjiZero
        '
        Me.radSurDecInjiZero.AutoSize = True
        Me.radSurDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radSurDecInjiZero.Name = "radSurDecInjiZero"
        Me.radSurDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radSurDecInjiZero.TabIndex = 0
        Me.radSurDecInjiZero.TabStop = True
        Me.radSurDecInjiZero.Text = "0を印字"
        Me.radSurDecInjiZero.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(269, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 19)
        Me.Label8.TabIndex = 41
        Me.Label8.Text = "単価"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(269, 2)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 19)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "員数"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(259, 19)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "小数点以下が全て0の場合の印字方法"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpJoken4
        '
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Kako)
        Me.grpJoken4.Controls.Add(Me.Label13)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Kako)
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Htu)
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Irai)
        Me.grpJoken4.Controls.Add(Me.Label5)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Htu)
        Me.grpJoken4.Controls.Add(Me.lblPrinterFormal)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Irai)
        Me.grpJoken4.Location = New System.Drawing.Point(7, 357)
        Me.grpJoken4.Name = "grpJoken4"
        Me.grpJoken4.Size = New System.Drawing.Size(725, 87)
        Me.grpJoken4.TabIndex = 4
        Me.grpJoken4.TabStop = False
        Me.grpJoken4.Text = "印刷設定"
        '
        'chkInsatuOn_Kako
        '
        Me.chkInsatuOn_Kako.Location = New System.Drawing.Point(18, 59)
        Me.chkInsatuOn_Kako.Name = "chkInsatuOn_Kako"
        Me.chkInsatuOn_Kako.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Kako.TabIndex = 7
        Me.chkInsatuOn_Kako.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(43, 59)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 19)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "加工依頼書"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_Kako
        '
        Me.cboPrinter_Kako.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboPrinter_Kako.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_Kako.DropDown.AllowResize = False
        Me.cboPrinter_Kako.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_Kako.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboPrinter_Kako.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_Kako.ListHeaderPane.Visible = False
        Me.cboPrinter_Kako.Location = New System.Drawing.Point(131, 59)
        Me.cboPrinter_Kako.Name = "cboPrinter_Kako"
        Me.cboPrinter_Kako.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_Kako.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_Kako.TabIndex = 8
        '
        'chkInsatuOn_Htu
        '
        Me.chkInsatuOn_Htu.Location = New System.Drawing.Point(18, 37)
        Me.chkInsatuOn_Htu.Name = "chkInsatuOn_Htu"
        Me.chkInsatuOn_Htu.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Htu.TabIndex = 1
        Me.chkInsatuOn_Htu.UseVisualStyleBackColor = True
        '
        'chkInsatuOn_Irai
        '
        Me.chkInsatuOn_Irai.Location = New System.Drawing.Point(18, 17)
        Me.chkInsatuOn_Irai.Name = "chkInsatuOn_Irai"
        Me.chkInsatuOn_Irai.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Irai.TabIndex = 0
        Me.chkInsatuOn_Irai.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(43, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 19)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "注文書"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_Htu
        '
        Me.cboPrinter_Htu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboPrinter_Htu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_Htu.DropDown.AllowResize = False
        Me.cboPrinter_Htu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_Htu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboPrinter_Htu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_Htu.ListHeaderPane.Visible = False
        Me.cboPrinter_Htu.Location = New System.Drawing.Point(131, 37)
        Me.cboPrinter_Htu.Name = "cboPrinter_Htu"
        Me.cboPrinter_Htu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_Htu.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_Htu.TabIndex = 3
        '
        'lblPrinterFormal
        '
        Me.lblPrinterFormal.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblPrinterFormal.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinterFormal.ForeColor = System.Drawing.Color.Black
        Me.lblPrinterFormal.Location = New System.Drawing.Point(43, 16)
        Me.lblPrinterFormal.Name = "lblPrinterFormal"
        Me.lblPrinterFormal.Size = New System.Drawing.Size(88, 19)
        Me.lblPrinterFormal.TabIndex = 6
        Me.lblPrinterFormal.Text = "見積依頼書"
        Me.lblPrinterFormal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.cboPrinter_Irai.Location = New System.Drawing.Point(131, 16)
        Me.cboPrinter_Irai.Name = "cboPrinter_Irai"
        Me.cboPrinter_Irai.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_Irai.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_Irai.TabIndex = 2
        '
        'FRM_DL21_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(738, 485)
        Me.Controls.Add(Me.btnKyouyu)
        Me.Controls.Add(Me.grpJoken1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpJoken4)
        Me.Controls.Add(Me.grpJoken3)
        Me.Controls.Add(Me.grpJoken2)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_DL21_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "注文書　詳細設定"
        Me.grpJoken2.ResumeLayout(False)
        Me.grpJoken2.PerformLayout()
        Me.pnlMark.ResumeLayout(False)
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChokusoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChokusoNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken3.ResumeLayout(False)
        Me.grpJoken3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.grpJoken1.ResumeLayout(False)
        Me.PanelKyoyu.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.grpJoken4.ResumeLayout(False)
        CType(Me.cboPrinter_Kako, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinter_Htu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinter_Irai, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents grpJoken2 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlMark As System.Windows.Forms.Panel
    Friend WithEvents radoMarkOff As Ctl_ColorRadio
    Friend WithEvents radMarkOn As Ctl_ColorRadio
    Friend WithEvents radMarkAll As Ctl_ColorRadio
    Friend WithEvents lblEstDate As System.Windows.Forms.Label
    Friend WithEvents txtTantoCd As Ctl_GcCdBox
    Friend WithEvents lblTantoNm As System.Windows.Forms.Label
    Friend WithEvents txtTekiyo As Ctl_GcColorText
    Friend WithEvents txtChokusoCd As Ctl_GcCdBox
    Friend WithEvents lblChokusoNm As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents lblShohinNm As System.Windows.Forms.Label
    Friend WithEvents lblInputNm As System.Windows.Forms.Label
    Friend WithEvents lblNonyuSaki As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As Ctl_GcCdBox
    Friend WithEvents lblBukaNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed05 As System.Windows.Forms.Label
    Friend WithEvents lblKenMei As System.Windows.Forms.Label
    Friend WithEvents lblTanto As System.Windows.Forms.Label
    Friend WithEvents lblBuka As System.Windows.Forms.Label
    Friend WithEvents txtHinNm As Ctl_GcColorText
    Friend WithEvents lblMark As System.Windows.Forms.Label
    Friend WithEvents lblTekiyo As System.Windows.Forms.Label
    Friend WithEvents lblNonyuNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed02 As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed06 As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed07 As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents txtInpman As Ctl_GcCdBox
    Friend WithEvents lblShohin As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents txtBikou As Ctl_GcColorText
    Friend WithEvents lblHinNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed08 As System.Windows.Forms.Label
    Friend WithEvents lblBiko As System.Windows.Forms.Label
    Friend WithEvents txtChokusoNm As Ctl_GcColorText
    Friend WithEvents lblInput As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed04 As System.Windows.Forms.Label
    Friend WithEvents grpJoken3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSortSirskCd As Ctl_ColorCheck
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtKenmei As Ctl_GcColorText
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSirskNm As Ctl_GcColorText
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnKyouyu As System.Windows.Forms.Button
    Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelKyoyu As System.Windows.Forms.Panel
    Friend WithEvents grpJoken4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPrinterFormal As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Irai As Ctl_GcColorCombo
    Friend WithEvents chkInsatuOn_Irai As Ctl_ColorCheck
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Htu As Ctl_GcColorCombo
    Friend WithEvents chkInsatuOn_Htu As Ctl_ColorCheck
    Friend WithEvents chkSokudenPreviewOn As Ctl_ColorCheck
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents radSurDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents radTankaDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents radTankaDecInjiZero As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents radJurDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radJurDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents radJurDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents chkInsatuOn_Kako As Ctl_ColorCheck
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Kako As Ctl_GcColorCombo
End Class
