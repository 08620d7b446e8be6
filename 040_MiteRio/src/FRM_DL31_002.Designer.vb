<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_DL31_002
  Inherits System.Windows.Forms.Form

  'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Windows フォーム デザイナで必要です。
  Private components As System.ComponentModel.IContainer

  'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
  'Windows フォーム デザイナを使用して変更できます。  
  'コード エディタを使って変更しないでください。
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_DL31_002))
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.btnOk = New System.Windows.Forms.Button()
    Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
    Me.grpJoken2 = New System.Windows.Forms.GroupBox()
    Me.pnlMark = New System.Windows.Forms.Panel()
    Me.radoMarkOff = New Ctl_ColorRadio()
    Me.radMarkOn = New Ctl_ColorRadio()
    Me.radMarkAll = New Ctl_ColorRadio()
    Me.txtTantoCd = New Ctl_GcCdBox(Me.components)
    Me.lblTantoNm = New System.Windows.Forms.Label()
    Me.grpJoken3 = New System.Windows.Forms.GroupBox()
    Me.chkSortSirskCd = New Ctl_ColorCheck()
    Me.txtDenNoTo = New Ctl_GcColorText(Me.components)
    Me.txtTekiyo = New Ctl_GcColorText(Me.components)
    Me.txtChokusoCd = New Ctl_GcCdBox(Me.components)
    Me.lblChokusoNm = New System.Windows.Forms.Label()
    Me.lblInputNm = New System.Windows.Forms.Label()
    Me.txtDenNoFr = New Ctl_GcColorText(Me.components)
    Me.lblNonyuSaki = New System.Windows.Forms.Label()
    Me.txtBukaCd = New Ctl_GcCdBox(Me.components)
    Me.lblBukaNm = New System.Windows.Forms.Label()
    Me.lblNoUsed05 = New System.Windows.Forms.Label()
    Me.lblNoUsed03 = New System.Windows.Forms.Label()
    Me.lblKenMei = New System.Windows.Forms.Label()
    Me.lblTanto = New System.Windows.Forms.Label()
    Me.lblBuka = New System.Windows.Forms.Label()
    Me.txtKenmei = New Ctl_GcColorText(Me.components)
    Me.txtHinNm = New Ctl_GcColorText(Me.components)
    Me.lblMark = New System.Windows.Forms.Label()
    Me.lblTekiyo = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.lblNonyuNm = New System.Windows.Forms.Label()
    Me.lblNoUsed06 = New System.Windows.Forms.Label()
    Me.lblNoUsed07 = New System.Windows.Forms.Label()
    Me.txtInpman = New Ctl_GcCdBox(Me.components)
    Me.txtBikou = New Ctl_GcColorText(Me.components)
    Me.lblHinNm = New System.Windows.Forms.Label()
    Me.lblEstNo = New System.Windows.Forms.Label()
    Me.lblNoUsed08 = New System.Windows.Forms.Label()
    Me.txtSirskNm = New Ctl_GcColorText(Me.components)
    Me.lblBiko = New System.Windows.Forms.Label()
    Me.txtChokusoNm = New Ctl_GcColorText(Me.components)
    Me.Label1 = New System.Windows.Forms.Label()
    Me.lblInput = New System.Windows.Forms.Label()
    Me.lblNoUsed04 = New System.Windows.Forms.Label()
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
    Me.radSunpouDecInjiNasi = New Ctl_ColorRadio()
    Me.radSunpouDecInjiSpace = New Ctl_ColorRadio()
    Me.radSunpouDecInjiZero = New Ctl_ColorRadio()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.radSurDecInjiNasi = New Ctl_ColorRadio()
    Me.radSurDecInjiSpace = New Ctl_ColorRadio()
    Me.radSurDecInjiZero = New Ctl_ColorRadio()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.grpJoken2.SuspendLayout()
    Me.pnlMark.SuspendLayout()
    CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.grpJoken3.SuspendLayout()
    CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtChokusoCd, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtSirskNm, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtChokusoNm, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel1.SuspendLayout()
    Me.grpJoken1.SuspendLayout()
    Me.PanelKyoyu.SuspendLayout()
    Me.Panel4.SuspendLayout()
    Me.Panel3.SuspendLayout()
    Me.Panel2.SuspendLayout()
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
    'GcShortcut1
    '
    '
    'grpJoken2
    '
    Me.grpJoken2.Controls.Add(Me.pnlMark)
    Me.grpJoken2.Controls.Add(Me.txtTantoCd)
    Me.grpJoken2.Controls.Add(Me.grpJoken3)
    Me.grpJoken2.Controls.Add(Me.txtDenNoTo)
    Me.grpJoken2.Controls.Add(Me.txtTekiyo)
    Me.grpJoken2.Controls.Add(Me.txtChokusoCd)
    Me.grpJoken2.Controls.Add(Me.lblInputNm)
    Me.grpJoken2.Controls.Add(Me.txtDenNoFr)
    Me.grpJoken2.Controls.Add(Me.lblNonyuSaki)
    Me.grpJoken2.Controls.Add(Me.txtBukaCd)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed05)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed03)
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
    Me.grpJoken2.Controls.Add(Me.lblNoUsed06)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed07)
    Me.grpJoken2.Controls.Add(Me.lblChokusoNm)
    Me.grpJoken2.Controls.Add(Me.txtInpman)
    Me.grpJoken2.Controls.Add(Me.lblBukaNm)
    Me.grpJoken2.Controls.Add(Me.txtBikou)
    Me.grpJoken2.Controls.Add(Me.lblHinNm)
    Me.grpJoken2.Controls.Add(Me.lblEstNo)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed08)
    Me.grpJoken2.Controls.Add(Me.txtSirskNm)
    Me.grpJoken2.Controls.Add(Me.lblBiko)
    Me.grpJoken2.Controls.Add(Me.txtChokusoNm)
    Me.grpJoken2.Controls.Add(Me.Label1)
    Me.grpJoken2.Controls.Add(Me.lblInput)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed04)
    Me.grpJoken2.Location = New System.Drawing.Point(7, 103)
    Me.grpJoken2.Name = "grpJoken2"
    Me.grpJoken2.Size = New System.Drawing.Size(725, 192)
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
    Me.pnlMark.Location = New System.Drawing.Point(420, 119)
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
    'txtTantoCd
    '
    Me.txtTantoCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtTantoCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
    Me.txtTantoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtTantoCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtTantoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtTantoCd.Format = "Aa9#"
    Me.txtTantoCd.HighlightText = True
    Me.txtTantoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtTantoCd.Location = New System.Drawing.Point(420, 56)
    Me.txtTantoCd.MaxLength = 4
    Me.txtTantoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtTantoCd.Name = "txtTantoCd"
    Me.txtTantoCd.orgInvalidCdClear = True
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
    Me.txtTantoCd.TabIndex = 7
    Me.txtTantoCd.Text = "XXXQ"
    '
    'lblTantoNm
    '
    Me.lblTantoNm.Location = New System.Drawing.Point(476, 56)
    Me.lblTantoNm.Name = "lblTantoNm"
    Me.lblTantoNm.Size = New System.Drawing.Size(77, 19)
    Me.lblTantoNm.TabIndex = 0
    Me.lblTantoNm.Text = "ＫＫＫＫＱ"
    Me.lblTantoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'grpJoken3
    '
    Me.grpJoken3.Controls.Add(Me.chkSortSirskCd)
    Me.grpJoken3.Location = New System.Drawing.Point(606, 140)
    Me.grpJoken3.Name = "grpJoken3"
    Me.grpJoken3.Size = New System.Drawing.Size(725, 46)
    Me.grpJoken3.TabIndex = 3
    Me.grpJoken3.TabStop = False
    Me.grpJoken3.Text = "固定条件"
    Me.grpJoken3.Visible = False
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
    'txtDenNoTo
    '
    Me.txtDenNoTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtDenNoTo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
    Me.txtDenNoTo.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
    Me.txtDenNoTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
    Me.txtDenNoTo.DropDown.AllowDrop = False
    Me.txtDenNoTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtDenNoTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtDenNoTo.Format = "9"
    Me.txtDenNoTo.HighlightText = True
    Me.txtDenNoTo.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.txtDenNoTo.Location = New System.Drawing.Point(196, 14)
    Me.txtDenNoTo.MaxLength = 9
    Me.txtDenNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtDenNoTo.Name = "txtDenNoTo"
    Me.txtDenNoTo.Size = New System.Drawing.Size(77, 19)
    Me.txtDenNoTo.TabIndex = 1
    '
    'txtTekiyo
    '
    Me.txtTekiyo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtTekiyo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
    Me.txtTekiyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtTekiyo.DropDown.AllowDrop = False
    Me.txtTekiyo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtTekiyo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtTekiyo.HighlightText = True
    Me.txtTekiyo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtTekiyo.Location = New System.Drawing.Point(75, 77)
    Me.txtTekiyo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtTekiyo.Name = "txtTekiyo"
    Me.txtTekiyo.Size = New System.Drawing.Size(151, 19)
    Me.txtTekiyo.TabIndex = 8
    Me.txtTekiyo.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＱ"
    '
    'txtChokusoCd
    '
    Me.txtChokusoCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtChokusoCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
    Me.txtChokusoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtChokusoCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtChokusoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtChokusoCd.Format = "Aa9#"
    Me.txtChokusoCd.HighlightText = True
    Me.txtChokusoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtChokusoCd.Location = New System.Drawing.Point(75, 35)
    Me.txtChokusoCd.MaxLength = 14
    Me.txtChokusoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtChokusoCd.Name = "txtChokusoCd"
    Me.txtChokusoCd.orgInvalidCdClear = True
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
    Me.lblChokusoNm.Location = New System.Drawing.Point(202, 35)
    Me.lblChokusoNm.Name = "lblChokusoNm"
    Me.lblChokusoNm.Size = New System.Drawing.Size(147, 19)
    Me.lblChokusoNm.TabIndex = 0
    Me.lblChokusoNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
    Me.lblChokusoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblInputNm
    '
    Me.lblInputNm.Location = New System.Drawing.Point(131, 141)
    Me.lblInputNm.Name = "lblInputNm"
    Me.lblInputNm.Size = New System.Drawing.Size(77, 19)
    Me.lblInputNm.TabIndex = 0
    Me.lblInputNm.Text = "ＫＫＫＫＱ"
    Me.lblInputNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtDenNoFr
    '
    Me.txtDenNoFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtDenNoFr.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
    Me.txtDenNoFr.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
    Me.txtDenNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
    Me.txtDenNoFr.DropDown.AllowDrop = False
    Me.txtDenNoFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtDenNoFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtDenNoFr.Format = "9"
    Me.txtDenNoFr.HighlightText = True
    Me.txtDenNoFr.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.txtDenNoFr.Location = New System.Drawing.Point(75, 14)
    Me.txtDenNoFr.MaxLength = 9
    Me.txtDenNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtDenNoFr.Name = "txtDenNoFr"
    Me.txtDenNoFr.Size = New System.Drawing.Size(77, 19)
    Me.txtDenNoFr.TabIndex = 0
    '
    'lblNonyuSaki
    '
    Me.lblNonyuSaki.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblNonyuSaki.ForeColor = System.Drawing.Color.Black
    Me.lblNonyuSaki.Location = New System.Drawing.Point(12, 35)
    Me.lblNonyuSaki.Name = "lblNonyuSaki"
    Me.lblNonyuSaki.Size = New System.Drawing.Size(63, 19)
    Me.lblNonyuSaki.TabIndex = 0
    Me.lblNonyuSaki.Text = "直送先"
    Me.lblNonyuSaki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'txtBukaCd
    '
    Me.txtBukaCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtBukaCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
    Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtBukaCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtBukaCd.Format = "Aa9#"
    Me.txtBukaCd.HighlightText = True
    Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtBukaCd.Location = New System.Drawing.Point(75, 56)
    Me.txtBukaCd.MaxLength = 4
    Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtBukaCd.Name = "txtBukaCd"
    Me.txtBukaCd.orgInvalidCdClear = True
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
    Me.txtBukaCd.TabIndex = 6
    Me.txtBukaCd.Text = "XXXQ"
    '
    'lblBukaNm
    '
    Me.lblBukaNm.Location = New System.Drawing.Point(131, 56)
    Me.lblBukaNm.Name = "lblBukaNm"
    Me.lblBukaNm.Size = New System.Drawing.Size(77, 19)
    Me.lblBukaNm.TabIndex = 0
    Me.lblBukaNm.Text = "ＫＫＫＫＱ"
    Me.lblBukaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblNoUsed05
    '
    Me.lblNoUsed05.AutoSize = True
    Me.lblNoUsed05.Location = New System.Drawing.Point(228, 81)
    Me.lblNoUsed05.Name = "lblNoUsed05"
    Me.lblNoUsed05.Size = New System.Drawing.Size(49, 13)
    Me.lblNoUsed05.TabIndex = 0
    Me.lblNoUsed05.Text = "を含む"
    '
    'lblNoUsed03
    '
    Me.lblNoUsed03.AutoSize = True
    Me.lblNoUsed03.Location = New System.Drawing.Point(172, 17)
    Me.lblNoUsed03.Name = "lblNoUsed03"
    Me.lblNoUsed03.Size = New System.Drawing.Size(21, 13)
    Me.lblNoUsed03.TabIndex = 0
    Me.lblNoUsed03.Text = "～"
    '
    'lblKenMei
    '
    Me.lblKenMei.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblKenMei.ForeColor = System.Drawing.Color.Black
    Me.lblKenMei.Location = New System.Drawing.Point(357, 98)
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
    Me.lblTanto.Location = New System.Drawing.Point(357, 56)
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
    Me.lblBuka.Location = New System.Drawing.Point(12, 56)
    Me.lblBuka.Name = "lblBuka"
    Me.lblBuka.Size = New System.Drawing.Size(63, 19)
    Me.lblBuka.TabIndex = 0
    Me.lblBuka.Text = "部課"
    Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'txtKenmei
    '
    Me.txtKenmei.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtKenmei.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
    Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtKenmei.DropDown.AllowDrop = False
    Me.txtKenmei.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtKenmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtKenmei.HighlightText = True
    Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtKenmei.Location = New System.Drawing.Point(420, 98)
    Me.txtKenmei.MaxLength = 30
    Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtKenmei.Name = "txtKenmei"
    Me.txtKenmei.Size = New System.Drawing.Size(151, 19)
    Me.txtKenmei.TabIndex = 10
    Me.txtKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    '
    'txtHinNm
    '
    Me.txtHinNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtHinNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
    Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtHinNm.DropDown.AllowDrop = False
    Me.txtHinNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtHinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtHinNm.HighlightText = True
    Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtHinNm.Location = New System.Drawing.Point(75, 98)
    Me.txtHinNm.MaxLength = 30
    Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtHinNm.Name = "txtHinNm"
    Me.txtHinNm.Size = New System.Drawing.Size(151, 19)
    Me.txtHinNm.TabIndex = 9
    Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    '
    'lblMark
    '
    Me.lblMark.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblMark.ForeColor = System.Drawing.Color.Black
    Me.lblMark.Location = New System.Drawing.Point(357, 119)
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
    Me.lblTekiyo.Location = New System.Drawing.Point(12, 77)
    Me.lblTekiyo.Name = "lblTekiyo"
    Me.lblTekiyo.Size = New System.Drawing.Size(63, 19)
    Me.lblTekiyo.TabIndex = 0
    Me.lblTekiyo.Text = "摘要"
    Me.lblTekiyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.Label2.ForeColor = System.Drawing.Color.Black
    Me.Label2.Location = New System.Drawing.Point(357, 14)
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
    Me.lblNonyuNm.Location = New System.Drawing.Point(357, 35)
    Me.lblNonyuNm.Name = "lblNonyuNm"
    Me.lblNonyuNm.Size = New System.Drawing.Size(63, 19)
    Me.lblNonyuNm.TabIndex = 0
    Me.lblNonyuNm.Text = "直送先名"
    Me.lblNonyuNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblNoUsed06
    '
    Me.lblNoUsed06.AutoSize = True
    Me.lblNoUsed06.Location = New System.Drawing.Point(228, 101)
    Me.lblNoUsed06.Name = "lblNoUsed06"
    Me.lblNoUsed06.Size = New System.Drawing.Size(49, 13)
    Me.lblNoUsed06.TabIndex = 0
    Me.lblNoUsed06.Text = "を含む"
    '
    'lblNoUsed07
    '
    Me.lblNoUsed07.AutoSize = True
    Me.lblNoUsed07.Location = New System.Drawing.Point(577, 101)
    Me.lblNoUsed07.Name = "lblNoUsed07"
    Me.lblNoUsed07.Size = New System.Drawing.Size(49, 13)
    Me.lblNoUsed07.TabIndex = 0
    Me.lblNoUsed07.Text = "を含む"
    '
    'txtInpman
    '
    Me.txtInpman.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtInpman.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
    Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtInpman.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtInpman.Format = "Aa9#"
    Me.txtInpman.HighlightText = True
    Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtInpman.Location = New System.Drawing.Point(75, 140)
    Me.txtInpman.MaxLength = 4
    Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtInpman.Name = "txtInpman"
    Me.txtInpman.orgInvalidCdClear = True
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
    'txtBikou
    '
    Me.txtBikou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtBikou.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
    Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtBikou.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtBikou.HighlightText = True
    Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtBikou.Location = New System.Drawing.Point(75, 119)
    Me.txtBikou.MaxLength = 20
    Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtBikou.Name = "txtBikou"
    Me.txtBikou.Size = New System.Drawing.Size(151, 19)
    Me.txtBikou.TabIndex = 11
    Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
    '
    'lblHinNm
    '
    Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblHinNm.ForeColor = System.Drawing.Color.Black
    Me.lblHinNm.Location = New System.Drawing.Point(12, 98)
    Me.lblHinNm.Name = "lblHinNm"
    Me.lblHinNm.Size = New System.Drawing.Size(63, 19)
    Me.lblHinNm.TabIndex = 0
    Me.lblHinNm.Text = "商品名"
    Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblEstNo
    '
    Me.lblEstNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblEstNo.ForeColor = System.Drawing.Color.Black
    Me.lblEstNo.Location = New System.Drawing.Point(12, 14)
    Me.lblEstNo.Name = "lblEstNo"
    Me.lblEstNo.Size = New System.Drawing.Size(63, 19)
    Me.lblEstNo.TabIndex = 0
    Me.lblEstNo.Text = "仕入No"
    Me.lblEstNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblNoUsed08
    '
    Me.lblNoUsed08.AutoSize = True
    Me.lblNoUsed08.Location = New System.Drawing.Point(228, 123)
    Me.lblNoUsed08.Name = "lblNoUsed08"
    Me.lblNoUsed08.Size = New System.Drawing.Size(49, 13)
    Me.lblNoUsed08.TabIndex = 0
    Me.lblNoUsed08.Text = "を含む"
    '
    'txtSirskNm
    '
    Me.txtSirskNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtSirskNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
    Me.txtSirskNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtSirskNm.DropDown.AllowDrop = False
    Me.txtSirskNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtSirskNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtSirskNm.HighlightText = True
    Me.txtSirskNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtSirskNm.Location = New System.Drawing.Point(420, 14)
    Me.txtSirskNm.MaxLength = 30
    Me.txtSirskNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtSirskNm.Name = "txtSirskNm"
    Me.txtSirskNm.Size = New System.Drawing.Size(151, 19)
    Me.txtSirskNm.TabIndex = 2
    Me.txtSirskNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    '
    'lblBiko
    '
    Me.lblBiko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblBiko.ForeColor = System.Drawing.Color.Black
    Me.lblBiko.Location = New System.Drawing.Point(12, 119)
    Me.lblBiko.Name = "lblBiko"
    Me.lblBiko.Size = New System.Drawing.Size(63, 19)
    Me.lblBiko.TabIndex = 0
    Me.lblBiko.Text = "備考"
    Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'txtChokusoNm
    '
    Me.txtChokusoNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
    Me.txtChokusoNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
    Me.txtChokusoNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtChokusoNm.DropDown.AllowDrop = False
    Me.txtChokusoNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
    Me.txtChokusoNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtChokusoNm.HighlightText = True
    Me.txtChokusoNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtChokusoNm.Location = New System.Drawing.Point(420, 35)
    Me.txtChokusoNm.MaxLength = 30
    Me.txtChokusoNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtChokusoNm.Name = "txtChokusoNm"
    Me.txtChokusoNm.Size = New System.Drawing.Size(151, 19)
    Me.txtChokusoNm.TabIndex = 4
    Me.txtChokusoNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(577, 17)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(49, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "を含む"
    '
    'lblInput
    '
    Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblInput.ForeColor = System.Drawing.Color.Black
    Me.lblInput.Location = New System.Drawing.Point(12, 140)
    Me.lblInput.Name = "lblInput"
    Me.lblInput.Size = New System.Drawing.Size(63, 19)
    Me.lblInput.TabIndex = 0
    Me.lblInput.Text = "入力者"
    Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblNoUsed04
    '
    Me.lblNoUsed04.AutoSize = True
    Me.lblNoUsed04.Location = New System.Drawing.Point(577, 38)
    Me.lblNoUsed04.Name = "lblNoUsed04"
    Me.lblNoUsed04.Size = New System.Drawing.Size(49, 13)
    Me.lblNoUsed04.TabIndex = 0
    Me.lblNoUsed04.Text = "を含む"
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.btnOk)
    Me.Panel1.Controls.Add(Me.btnCancel)
    Me.Panel1.Location = New System.Drawing.Point(7, 301)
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
    Me.btnKyouyu.TabIndex = 0
    Me.btnKyouyu.Text = "表示"
    Me.btnKyouyu.UseVisualStyleBackColor = False
    '
    'grpJoken1
    '
    Me.grpJoken1.Controls.Add(Me.PanelKyoyu)
    Me.grpJoken1.Location = New System.Drawing.Point(7, 7)
    Me.grpJoken1.Name = "grpJoken1"
    Me.grpJoken1.Size = New System.Drawing.Size(725, 90)
    Me.grpJoken1.TabIndex = 1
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
    Me.Panel4.Location = New System.Drawing.Point(354, 22)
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
    Me.Label21.Size = New System.Drawing.Size(84, 19)
    Me.Label21.TabIndex = 58
    Me.Label21.Text = "重量"
    Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Panel3
    '
    Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel3.Controls.Add(Me.radSunpouDecInjiNasi)
    Me.Panel3.Controls.Add(Me.radSunpouDecInjiSpace)
    Me.Panel3.Controls.Add(Me.radSunpouDecInjiZero)
    Me.Panel3.Location = New System.Drawing.Point(354, 42)
    Me.Panel3.Name = "Panel3"
    Me.Panel3.Size = New System.Drawing.Size(278, 19)
    Me.Panel3.TabIndex = 2
    '
    'radSunpouDecInjiNasi
    '
    Me.radSunpouDecInjiNasi.AutoSize = True
    Me.radSunpouDecInjiNasi.Location = New System.Drawing.Point(185, 1)
    Me.radSunpouDecInjiNasi.Name = "radSunpouDecInjiNasi"
    Me.radSunpouDecInjiNasi.Size = New System.Drawing.Size(53, 17)
    Me.radSunpouDecInjiNasi.TabIndex = 2
    Me.radSunpouDecInjiNasi.TabStop = True
    Me.radSunpouDecInjiNasi.Text = "右詰"
    Me.radSunpouDecInjiNasi.UseVisualStyleBackColor = True
    '
    'radSunpouDecInjiSpace
    '
    Me.radSunpouDecInjiSpace.AutoSize = True
    Me.radSunpouDecInjiSpace.Location = New System.Drawing.Point(86, 1)
    Me.radSunpouDecInjiSpace.Name = "radSunpouDecInjiSpace"
    Me.radSunpouDecInjiSpace.Size = New System.Drawing.Size(88, 17)
    Me.radSunpouDecInjiSpace.TabIndex = 1
    Me.radSunpouDecInjiSpace.TabStop = True
    Me.radSunpouDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
    Me.radSunpouDecInjiSpace.UseVisualStyleBackColor = True
    '
    'radSunpouDecInjiZero
    '
    Me.radSunpouDecInjiZero.AutoSize = True
    Me.radSunpouDecInjiZero.Location = New System.Drawing.Point(6, 1)
    Me.radSunpouDecInjiZero.Name = "radSunpouDecInjiZero"
    Me.radSunpouDecInjiZero.Size = New System.Drawing.Size(74, 17)
    Me.radSunpouDecInjiZero.TabIndex = 0
    Me.radSunpouDecInjiZero.TabStop = True
    Me.radSunpouDecInjiZero.Text = "0を印字"
    Me.radSunpouDecInjiZero.UseVisualStyleBackColor = True
    '
    'Panel2
    '
    Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel2.Controls.Add(Me.radSurDecInjiNasi)
    Me.Panel2.Controls.Add(Me.radSurDecInjiSpace)
    Me.Panel2.Controls.Add(Me.radSurDecInjiZero)
    Me.Panel2.Location = New System.Drawing.Point(354, 2)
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
    Me.Label8.Size = New System.Drawing.Size(84, 19)
    Me.Label8.TabIndex = 41
    Me.Label8.Text = "長さ"
    Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.Label7.ForeColor = System.Drawing.Color.Black
    Me.Label7.Location = New System.Drawing.Point(269, 2)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(84, 19)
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
    'FRM_DL31_002
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.ClientSize = New System.Drawing.Size(738, 336)
    Me.Controls.Add(Me.btnKyouyu)
    Me.Controls.Add(Me.grpJoken1)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.grpJoken2)
    Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FRM_DL31_002"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "入荷ラベル　詳細設定"
    Me.grpJoken2.ResumeLayout(False)
    Me.grpJoken2.PerformLayout()
    Me.pnlMark.ResumeLayout(False)
    CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpJoken3.ResumeLayout(False)
    CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtChokusoCd, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtSirskNm, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtChokusoNm, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Panel1.ResumeLayout(False)
    Me.grpJoken1.ResumeLayout(False)
    Me.PanelKyoyu.ResumeLayout(False)
    Me.Panel4.ResumeLayout(False)
    Me.Panel4.PerformLayout()
    Me.Panel3.ResumeLayout(False)
    Me.Panel3.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    Me.Panel2.PerformLayout()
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
  Friend WithEvents txtTantoCd As Ctl_GcCdBox
  Friend WithEvents lblTantoNm As System.Windows.Forms.Label
  Friend WithEvents txtDenNoTo As Ctl_GcColorText
  Friend WithEvents txtTekiyo As Ctl_GcColorText
  Friend WithEvents txtChokusoCd As Ctl_GcCdBox
  Friend WithEvents lblChokusoNm As System.Windows.Forms.Label
  Friend WithEvents lblInputNm As System.Windows.Forms.Label
  Friend WithEvents txtDenNoFr As Ctl_GcColorText
  Friend WithEvents lblNonyuSaki As System.Windows.Forms.Label
  Friend WithEvents txtBukaCd As Ctl_GcCdBox
  Friend WithEvents lblBukaNm As System.Windows.Forms.Label
  Friend WithEvents lblNoUsed05 As System.Windows.Forms.Label
  Friend WithEvents lblNoUsed03 As System.Windows.Forms.Label
  Friend WithEvents lblKenMei As System.Windows.Forms.Label
  Friend WithEvents lblTanto As System.Windows.Forms.Label
  Friend WithEvents lblBuka As System.Windows.Forms.Label
  Friend WithEvents txtHinNm As Ctl_GcColorText
  Friend WithEvents lblMark As System.Windows.Forms.Label
  Friend WithEvents lblTekiyo As System.Windows.Forms.Label
  Friend WithEvents lblNonyuNm As System.Windows.Forms.Label
  Friend WithEvents lblNoUsed06 As System.Windows.Forms.Label
  Friend WithEvents lblNoUsed07 As System.Windows.Forms.Label
  Friend WithEvents txtInpman As Ctl_GcCdBox
  Friend WithEvents txtBikou As Ctl_GcColorText
  Friend WithEvents lblHinNm As System.Windows.Forms.Label
  Friend WithEvents lblEstNo As System.Windows.Forms.Label
  Friend WithEvents lblNoUsed08 As System.Windows.Forms.Label
  Friend WithEvents lblBiko As System.Windows.Forms.Label
  Friend WithEvents txtChokusoNm As Ctl_GcColorText
  Friend WithEvents lblInput As System.Windows.Forms.Label
  Friend WithEvents lblNoUsed04 As System.Windows.Forms.Label
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents txtKenmei As Ctl_GcColorText
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents txtSirskNm As Ctl_GcColorText
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents btnKyouyu As System.Windows.Forms.Button
  Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
  Friend WithEvents PanelKyoyu As System.Windows.Forms.Panel
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents radSurDecInjiZero As Ctl_ColorRadio
  Friend WithEvents Panel3 As System.Windows.Forms.Panel
  Friend WithEvents radSunpouDecInjiNasi As Ctl_ColorRadio
  Friend WithEvents radSunpouDecInjiSpace As Ctl_ColorRadio
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents radSunpouDecInjiZero As Ctl_ColorRadio
  Friend WithEvents radSurDecInjiNasi As Ctl_ColorRadio
  Friend WithEvents radSurDecInjiSpace As Ctl_ColorRadio
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Panel4 As System.Windows.Forms.Panel
  Friend WithEvents radJurDecInjiNasi As Ctl_ColorRadio
  Friend WithEvents radJurDecInjiSpace As Ctl_ColorRadio
  Friend WithEvents radJurDecInjiZero As Ctl_ColorRadio
  Friend WithEvents Label21 As System.Windows.Forms.Label
  Friend WithEvents chkSortSirskCd As Ctl_ColorCheck
  Friend WithEvents grpJoken3 As System.Windows.Forms.GroupBox
End Class
