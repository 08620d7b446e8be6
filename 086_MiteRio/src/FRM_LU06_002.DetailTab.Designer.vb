Partial Class FRM_LU06_002
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.txtMeiNoukiTo.Name = "txtMeiNoukiTo"
        Me.txtMeiNoukiTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtMeiNoukiTo.orgMaxValue = "9999/12/31"
        Me.txtMeiNoukiTo.orgMinValue = "0001/01/01"
        Me.txtMeiNoukiTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtMeiNoukiTo.Size = New System.Drawing.Size(99, 19)
        Me.txtMeiNoukiTo.TabIndex = 18
        Me.txtMeiNoukiTo.Value = New Date(2010, 7, 6, 6, 54, 36, 0)
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(7, 14)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(77, 19)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "伝区"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKinTo
        '
        Me.txtKinTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKinTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtKinTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKinTo.HighlightText = True
        Me.txtKinTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKinTo.Location = New System.Drawing.Point(568, 124)
        Me.txtKinTo.Name = "txtKinTo"
        Me.txtKinTo.orgDisableArrowKeys = False
        Me.txtKinTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtKinTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtKinTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtKinTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtKinTo.Size = New System.Drawing.Size(99, 19)
        Me.txtKinTo.TabIndex = 16
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'cboDenkuRm
        '
        Me.cboDenkuRm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboDenkuRm.BackColor = System.Drawing.Color.White
        Me.cboDenkuRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboDenkuRm.DropDown.AllowResize = False
        Me.cboDenkuRm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDenkuRm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboDenkuRm.ForeColor = System.Drawing.Color.Black
        Me.cboDenkuRm.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboDenkuRm.ListHeaderPane.Visible = False
        Me.cboDenkuRm.Location = New System.Drawing.Point(84, 14)
        Me.cboDenkuRm.Name = "cboDenkuRm"
        Me.cboDenkuRm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboDenkuRm.Size = New System.Drawing.Size(126, 19)
        Me.cboDenkuRm.TabIndex = 0
        '
        'txtTankaTo
        '
        Me.txtTankaTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTankaTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtTankaTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTankaTo.HighlightText = True
        Me.txtTankaTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTankaTo.Location = New System.Drawing.Point(211, 124)
        Me.txtTankaTo.Name = "txtTankaTo"
        Me.txtTankaTo.orgDisableArrowKeys = False
        Me.txtTankaTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtTankaTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtTankaTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtTankaTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtTankaTo.Size = New System.Drawing.Size(99, 19)
        Me.txtTankaTo.TabIndex = 14
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'txtHinCdFr
        '
        Me.txtHinCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCdFr.Format = "Aa9#"
        Me.txtHinCdFr.HighlightText = True
        Me.txtHinCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdFr.Location = New System.Drawing.Point(84, 36)
        Me.txtHinCdFr.MaxLength = 20
        Me.txtHinCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdFr.Name = "txtHinCdFr"
        Me.txtHinCdFr.orgInvalidCdClear = True
        Me.txtHinCdFr.orgLabelNm1 = Nothing
        Me.txtHinCdFr.orgLabelNm2 = Nothing
        Me.txtHinCdFr.orgLabelRm = Me.lblHinRmFr
        Me.txtHinCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdFr.orgNeedKeyDownSansyo = True
        Me.txtHinCdFr.orgNeedValidCheck = True
        Me.txtHinCdFr.orgNeedZaikoYou = False
        Me.txtHinCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdFr.Size = New System.Drawing.Size(176, 19)
        Me.txtHinCdFr.TabIndex = 2
        Me.txtHinCdFr.Text = "12345678901234567890"
        '
        'lblHinRmFr
        '
        Me.lblHinRmFr.AutoSize = True
        Me.lblHinRmFr.Location = New System.Drawing.Point(261, 39)
        Me.lblHinRmFr.Name = "lblHinRmFr"
        Me.lblHinRmFr.Size = New System.Drawing.Size(147, 13)
        Me.lblHinRmFr.TabIndex = 10
        Me.lblHinRmFr.Text = "商品略名ＱＫＫＫＫＱ"
        '
        'txtInsuTo
        '
        Me.txtInsuTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInsuTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtInsuTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInsuTo.HighlightText = True
        Me.txtInsuTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInsuTo.Location = New System.Drawing.Point(211, 80)
        Me.txtInsuTo.Name = "txtInsuTo"
        Me.txtInsuTo.orgDisableArrowKeys = False
        Me.txtInsuTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtInsuTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtInsuTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtInsuTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtInsuTo.Size = New System.Drawing.Size(99, 19)
        Me.txtInsuTo.TabIndex = 7
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'txtHinCdTo
        '
        Me.txtHinCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCdTo.Format = "Aa9#"
        Me.txtHinCdTo.HighlightText = True
        Me.txtHinCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdTo.Location = New System.Drawing.Point(439, 36)
        Me.txtHinCdTo.MaxLength = 20
        Me.txtHinCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdTo.Name = "txtHinCdTo"
        Me.txtHinCdTo.orgInvalidCdClear = True
        Me.txtHinCdTo.orgLabelNm1 = Nothing
        Me.txtHinCdTo.orgLabelNm2 = Nothing
        Me.txtHinCdTo.orgLabelRm = Me.lblHinRmTo
        Me.txtHinCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdTo.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCdTo.orgNeedKeyDownSansyo = True
        Me.txtHinCdTo.orgNeedValidCheck = True
        Me.txtHinCdTo.orgNeedZaikoYou = False
        Me.txtHinCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdTo.Size = New System.Drawing.Size(177, 19)
        Me.txtHinCdTo.TabIndex = 3
        Me.txtHinCdTo.Text = "12345678901234567890"
        '
        'lblHinRmTo
        '
        Me.lblHinRmTo.AutoSize = True
        Me.lblHinRmTo.Location = New System.Drawing.Point(618, 39)
        Me.lblHinRmTo.Name = "lblHinRmTo"
        Me.lblHinRmTo.Size = New System.Drawing.Size(63, 13)
        Me.lblHinRmTo.TabIndex = 10
        Me.lblHinRmTo.Text = "商品略名"
        '
        'txtSirskCd
        '
        Me.txtSirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskCd.Format = "Aa9#"
        Me.txtSirskCd.HighlightText = True
        Me.txtSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskCd.Location = New System.Drawing.Point(439, 148)
        Me.txtSirskCd.MaxLength = 14
        Me.txtSirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskCd.Name = "txtSirskCd"
        Me.txtSirskCd.orgInvalidCdClear = True
        Me.txtSirskCd.orgLabelNm1 = Nothing
        Me.txtSirskCd.orgLabelNm2 = Nothing
        Me.txtSirskCd.orgLabelRm = Me.lblSirskRm
        Me.txtSirskCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirskCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirskCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSirskCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSirskCd.orgNeedKeyDownSansyo = True
        Me.txtSirskCd.orgNeedValidCheck = True
        Me.txtSirskCd.orgNeedZaikoYou = False
        Me.txtSirskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtSirskCd.Size = New System.Drawing.Size(126, 19)
        Me.txtSirskCd.TabIndex = 19
        Me.txtSirskCd.Text = "12345678901234"
        '
        'lblSirskRm
        '
        Me.lblSirskRm.AutoSize = True
        Me.lblSirskRm.Location = New System.Drawing.Point(567, 149)
        Me.lblSirskRm.Name = "lblSirskRm"
        Me.lblSirskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblSirskRm.TabIndex = 10
        Me.lblSirskRm.Text = "仕入先略名ＫＫＫＫＱ"
        '
        'txtJurTo
        '
        Me.txtJurTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJurTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJurTo.HighlightText = True
        Me.txtJurTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurTo.Location = New System.Drawing.Point(211, 102)
        Me.txtJurTo.Name = "txtJurTo"
        Me.txtJurTo.orgDisableArrowKeys = False
        Me.txtJurTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtJurTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtJurTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtJurTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtJurTo.Size = New System.Drawing.Size(99, 19)
        Me.txtJurTo.TabIndex = 10
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(439, 14)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgInvalidCdClear = True
        Me.txtSoukoCd.orgLabelNm1 = Nothing
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Me.lblSoukoNm
        Me.txtSoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSoukoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 1
        Me.txtSoukoCd.Text = "1234"
        '
        'lblSoukoNm
        '
        Me.lblSoukoNm.AutoSize = True
        Me.lblSoukoNm.Location = New System.Drawing.Point(496, 16)
        Me.lblSoukoNm.Name = "lblSoukoNm"
        Me.lblSoukoNm.Size = New System.Drawing.Size(49, 13)
        Me.lblSoukoNm.TabIndex = 12
        Me.lblSoukoNm.Text = "倉庫名"
        '
        'pnlMark
        '
        Me.pnlMark.Controls.Add(Me.radMarkAll)
        Me.pnlMark.Controls.Add(Me.radMarkNasi)
        Me.pnlMark.Controls.Add(Me.radMarkAri)
        Me.pnlMark.Location = New System.Drawing.Point(439, 170)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(229, 19)
        Me.pnlMark.TabIndex = 21
        '
        'radMarkAll
        '
        Me.radMarkAll.AutoSize = True
        Me.radMarkAll.Location = New System.Drawing.Point(16, 1)
        Me.radMarkAll.Name = "radMarkAll"
        Me.radMarkAll.Size = New System.Drawing.Size(53, 17)
        Me.radMarkAll.TabIndex = 0
        Me.radMarkAll.TabStop = True
        Me.radMarkAll.Text = "全て"
        Me.radMarkAll.UseVisualStyleBackColor = True
        '
        'radMarkNasi
        '
        Me.radMarkNasi.AutoSize = True
        Me.radMarkNasi.Location = New System.Drawing.Point(154, 1)
        Me.radMarkNasi.Name = "radMarkNasi"
        Me.radMarkNasi.Size = New System.Drawing.Size(53, 17)
        Me.radMarkNasi.TabIndex = 2
        Me.radMarkNasi.TabStop = True
        Me.radMarkNasi.Text = "なし"
        Me.radMarkNasi.UseVisualStyleBackColor = True
        '
        'radMarkAri
        '
        Me.radMarkAri.AutoSize = True
        Me.radMarkAri.Location = New System.Drawing.Point(85, 1)
        Me.radMarkAri.Name = "radMarkAri"
        Me.radMarkAri.Size = New System.Drawing.Size(53, 17)
        Me.radMarkAri.TabIndex = 1
        Me.radMarkAri.TabStop = True
        Me.radMarkAri.Text = "あり"
        Me.radMarkAri.UseVisualStyleBackColor = True
        '
        'txtHinmei
        '
        Me.txtHinmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinmei.DropDown.AllowDrop = False
        Me.txtHinmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinmei.HighlightText = True
        Me.txtHinmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinmei.Location = New System.Drawing.Point(84, 58)
        Me.txtHinmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinmei.Name = "txtHinmei"
        Me.txtHinmei.Size = New System.Drawing.Size(150, 19)
        Me.txtHinmei.TabIndex = 4
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(238, 171)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(49, 13)
        Me.Label55.TabIndex = 22
        Me.Label55.Text = "を含む"
        '
        'txtKikaku
        '
        Me.txtKikaku.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikaku.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKikaku.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikaku.DropDown.AllowDrop = False
        Me.txtKikaku.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKikaku.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKikaku.HighlightText = True
        Me.txtKikaku.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKikaku.Location = New System.Drawing.Point(439, 58)
        Me.txtKikaku.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKikaku.Name = "txtKikaku"
        Me.txtKikaku.Size = New System.Drawing.Size(150, 19)
        Me.txtKikaku.TabIndex = 5
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(595, 61)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(49, 13)
        Me.Label57.TabIndex = 16
        Me.Label57.Text = "を含む"
        '
        'txtJurFr
        '
        Me.txtJurFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJurFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJurFr.HighlightText = True
        Me.txtJurFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurFr.Location = New System.Drawing.Point(84, 102)
        Me.txtJurFr.Name = "txtJurFr"
        Me.txtJurFr.orgDisableArrowKeys = False
        Me.txtJurFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtJurFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtJurFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtJurFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtJurFr.Size = New System.Drawing.Size(99, 19)
        Me.txtJurFr.TabIndex = 9
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'lblMeiNoukiKara
        '
        Me.lblMeiNoukiKara.AutoSize = True
        Me.lblMeiNoukiKara.Location = New System.Drawing.Point(187, 149)
        Me.lblMeiNoukiKara.Name = "lblMeiNoukiKara"
        Me.lblMeiNoukiKara.Size = New System.Drawing.Size(21, 13)
        Me.lblMeiNoukiKara.TabIndex = 14
        Me.lblMeiNoukiKara.Text = "～"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(544, 129)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(21, 13)
        Me.Label33.TabIndex = 14
        Me.Label33.Text = "～"
        '
        'cboHinSyuRm
        '
        Me.cboHinSyuRm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboHinSyuRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHinSyuRm.DropDown.AllowResize = False
        Me.cboHinSyuRm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuRm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboHinSyuRm.ForeColor = System.Drawing.Color.Black
        Me.cboHinSyuRm.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuRm.ListHeaderPane.Visible = False
        Me.cboHinSyuRm.Location = New System.Drawing.Point(439, 80)
        Me.cboHinSyuRm.Name = "cboHinSyuRm"
        Me.cboHinSyuRm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuRm.Size = New System.Drawing.Size(71, 19)
        Me.cboHinSyuRm.TabIndex = 8
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(187, 127)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(21, 13)
        Me.Label79.TabIndex = 14
        Me.Label79.Text = "～"
        '
        'txtInsuFr
        '
        Me.txtInsuFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInsuFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtInsuFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInsuFr.HighlightText = True
        Me.txtInsuFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInsuFr.Location = New System.Drawing.Point(84, 80)
        Me.txtInsuFr.Name = "txtInsuFr"
        Me.txtInsuFr.orgDisableArrowKeys = False
        Me.txtInsuFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtInsuFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtInsuFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtInsuFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtInsuFr.Size = New System.Drawing.Size(99, 19)
        Me.txtInsuFr.TabIndex = 6
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(187, 83)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(21, 13)
        Me.Label78.TabIndex = 14
        Me.Label78.Text = "～"
        '
        'txtTankaFr
        '
        Me.txtTankaFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTankaFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtTankaFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTankaFr.HighlightText = True
        Me.txtTankaFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTankaFr.Location = New System.Drawing.Point(84, 124)
        Me.txtTankaFr.Name = "txtTankaFr"
        Me.txtTankaFr.orgDisableArrowKeys = False
        Me.txtTankaFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtTankaFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtTankaFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtTankaFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtTankaFr.Size = New System.Drawing.Size(99, 19)
        Me.txtTankaFr.TabIndex = 13
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'txtKinFr
        '
        Me.txtKinFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKinFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtKinFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKinFr.HighlightText = True
        Me.txtKinFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKinFr.Location = New System.Drawing.Point(439, 126)
        Me.txtKinFr.Name = "txtKinFr"
        Me.txtKinFr.orgDisableArrowKeys = False
        Me.txtKinFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtKinFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtKinFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtKinFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtKinFr.Size = New System.Drawing.Size(99, 19)
        Me.txtKinFr.TabIndex = 15
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
        '
        'lblIriSurKara
        '
        Me.lblIriSurKara.AutoSize = True
        Me.lblIriSurKara.Location = New System.Drawing.Point(187, 105)
        Me.lblIriSurKara.Name = "lblIriSurKara"
        Me.lblIriSurKara.Size = New System.Drawing.Size(21, 13)
        Me.lblIriSurKara.TabIndex = 14
        Me.lblIriSurKara.Text = "～"
        '
        'txtMeiNoukiFr
        '
        Me.txtMeiNoukiFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtMeiNoukiFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMeiNoukiFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtMeiNoukiFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtMeiNoukiFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMeiNoukiFr.Location = New System.Drawing.Point(84, 146)
        Me.txtMeiNoukiFr.Name = "txtMeiNoukiFr"
        Me.txtMeiNoukiFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtMeiNoukiFr.orgMaxValue = "9999/12/31"
        Me.txtMeiNoukiFr.orgMinValue = "0001/01/01"
        Me.txtMeiNoukiFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtMeiNoukiFr.Size = New System.Drawing.Size(99, 19)
        Me.txtMeiNoukiFr.TabIndex = 17
        Me.txtMeiNoukiFr.Value = New Date(2010, 7, 6, 6, 54, 37, 0)
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(413, 39)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(21, 13)
        Me.Label73.TabIndex = 14
        Me.Label73.Text = "～"
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.DropDown.AllowDrop = False
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(84, 168)
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(150, 19)
        Me.txtBikou.TabIndex = 20
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(238, 61)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(49, 13)
        Me.Label56.TabIndex = 14
        Me.Label56.Text = "を含む"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(7, 36)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(77, 19)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "商品"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(7, 58)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(77, 19)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "品名"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIriSurTitle
        '
        Me.lblIriSurTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblIriSurTitle.Location = New System.Drawing.Point(7, 102)
        Me.lblIriSurTitle.Name = "lblIriSurTitle"
        Me.lblIriSurTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblIriSurTitle.TabIndex = 1
        Me.lblIriSurTitle.Text = "重量"
        Me.lblIriSurTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(7, 80)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(77, 19)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "員数"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label36.Location = New System.Drawing.Point(362, 170)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(77, 19)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "マーク"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label29.Location = New System.Drawing.Point(7, 124)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(77, 19)
        Me.Label29.TabIndex = 1
        Me.Label29.Text = "単価"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirskTitle
        '
        Me.lblSirskTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSirskTitle.Location = New System.Drawing.Point(362, 148)
        Me.lblSirskTitle.Name = "lblSirskTitle"
        Me.lblSirskTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblSirskTitle.TabIndex = 1
        Me.lblSirskTitle.Text = "仕入先"
        Me.lblSirskTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMeiNoukiTitle
        '
        Me.lblMeiNoukiTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMeiNoukiTitle.Location = New System.Drawing.Point(7, 146)
        Me.lblMeiNoukiTitle.Name = "lblMeiNoukiTitle"
        Me.lblMeiNoukiTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblMeiNoukiTitle.TabIndex = 1
        Me.lblMeiNoukiTitle.Text = "明細納期"
        Me.lblMeiNoukiTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(362, 126)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(77, 19)
        Me.Label34.TabIndex = 1
        Me.Label34.Text = "金額"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label82
        '
        Me.Label82.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label82.Location = New System.Drawing.Point(7, 168)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(77, 19)
        Me.Label82.TabIndex = 1
        Me.Label82.Text = "備考"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label37.Location = New System.Drawing.Point(362, 80)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(77, 19)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "商品種別"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoTitle
        '
        Me.lblSoukoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSoukoTitle.Location = New System.Drawing.Point(362, 14)
        Me.lblSoukoTitle.Name = "lblSoukoTitle"
        Me.lblSoukoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblSoukoTitle.TabIndex = 1
        Me.lblSoukoTitle.Text = "倉庫"
        Me.lblSoukoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinNm2Title
        '
        Me.lblHinNm2Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm2Title.Location = New System.Drawing.Point(362, 58)
        Me.lblHinNm2Title.Name = "lblHinNm2Title"
        Me.lblHinNm2Title.Size = New System.Drawing.Size(77, 19)
        Me.lblHinNm2Title.TabIndex = 1
        Me.lblHinNm2Title.Text = "規格・型番"
        Me.lblHinNm2Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.pnlTab3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(767, 258)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "抜粋条件(その他)"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'pnlTab3
        '
        Me.pnlTab3.Controls.Add(Me.lblHinBnr5)
        Me.pnlTab3.Controls.Add(Me.lblHinBnr6)
        Me.pnlTab3.Controls.Add(Me.lblHinBnrNm6)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd6)
        Me.pnlTab3.Controls.Add(Me.lblHinBnrNm5)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd5)
        Me.pnlTab3.Controls.Add(Me.lblHinBnrNm4)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd4)
        Me.pnlTab3.Controls.Add(Me.lblHinBnr4)
        Me.pnlTab3.Controls.Add(Me.lblHinBnr2)
        Me.pnlTab3.Controls.Add(Me.lblHinBnr3)
        Me.pnlTab3.Controls.Add(Me.lblHinBnrNm3)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd3)
        Me.pnlTab3.Controls.Add(Me.lblHinBnrNm2)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd2)
        Me.pnlTab3.Controls.Add(Me.lblHinBnrNm1)
        Me.pnlTab3.Controls.Add(Me.txtHinBnrCd1)
        Me.pnlTab3.Controls.Add(Me.lblHinBnr1)
        Me.pnlTab3.Controls.Add(Me.Label75)
        Me.pnlTab3.Controls.Add(Me.Label74)
        Me.pnlTab3.Controls.Add(Me.lblTokTanRm)
        Me.pnlTab3.Controls.Add(Me.txtTokskKbn1)
        Me.pnlTab3.Controls.Add(Me.lblTokBukaRm)
        Me.pnlTab3.Controls.Add(Me.txtTokSime)
        Me.pnlTab3.Controls.Add(Me.Label63)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn1)
        Me.pnlTab3.Controls.Add(Me.txtTokskKbn2)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn2)
        Me.pnlTab3.Controls.Add(Me.lblTokBnrNm)
        Me.pnlTab3.Controls.Add(Me.txtTokskKbn3)
        Me.pnlTab3.Controls.Add(Me.lblHinKbnNm5)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn3)
        Me.pnlTab3.Controls.Add(Me.lblTokskKbnNm5)
        Me.pnlTab3.Controls.Add(Me.txtTokskKbn4)
        Me.pnlTab3.Controls.Add(Me.lblHinKbnNm4)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn4)
        Me.pnlTab3.Controls.Add(Me.lblTokskKbnNm4)
        Me.pnlTab3.Controls.Add(Me.txtTokskKbn5)
        Me.pnlTab3.Controls.Add(Me.lblHinKbnNm3)
        Me.pnlTab3.Controls.Add(Me.txtHinKbn5)
        Me.pnlTab3.Controls.Add(Me.lblTokskKbnNm3)
        Me.pnlTab3.Controls.Add(Me.txtTokBnrCd)
        Me.pnlTab3.Controls.Add(Me.lblHinKbnNm2)
        Me.pnlTab3.Controls.Add(Me.lblTokskKbnNm2)
        Me.pnlTab3.Controls.Add(Me.cboTokJigyou)
        Me.pnlTab3.Controls.Add(Me.lblHinKbnNm1)
        Me.pnlTab3.Controls.Add(Me.txtTokBukaCd)
        Me.pnlTab3.Controls.Add(Me.lblTokskKbnNm1)
        Me.pnlTab3.Controls.Add(Me.txtTokTanCd)
        Me.pnlTab3.Controls.Add(Me.Label43)
        Me.pnlTab3.Controls.Add(Me.Label38)
        Me.pnlTab3.Controls.Add(Me.Label44)
        Me.pnlTab3.Controls.Add(Me.Label39)
        Me.pnlTab3.Controls.Add(Me.Label45)
        Me.pnlTab3.Controls.Add(Me.Label40)
        Me.pnlTab3.Controls.Add(Me.Label41)
        Me.pnlTab3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab3.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab3.Name = "pnlTab3"
        Me.pnlTab3.Size = New System.Drawing.Size(761, 252)
        Me.pnlTab3.TabIndex = 19
        '
        'lblHinBnr5
        '
        Me.lblHinBnr5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr5.Location = New System.Drawing.Point(247, 176)
        Me.lblHinBnr5.Name = "lblHinBnr5"
        Me.lblHinBnr5.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr5.TabIndex = 79
        Me.lblHinBnr5.Text = "商品分類"
        Me.lblHinBnr5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr6
        '
        Me.lblHinBnr6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr6.Location = New System.Drawing.Point(484, 176)
        Me.lblHinBnr6.Name = "lblHinBnr6"
        Me.lblHinBnr6.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr6.TabIndex = 78
        Me.lblHinBnr6.Text = "商品分類"
        Me.lblHinBnr6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm6
        '
        Me.lblHinBnrNm6.AutoSize = True
        Me.lblHinBnrNm6.Location = New System.Drawing.Point(616, 179)
        Me.lblHinBnrNm6.Name = "lblHinBnrNm6"
        Me.lblHinBnrNm6.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm6.TabIndex = 77
        Me.lblHinBnrNm6.Text = "商品分類名１２"
        '
        'txtHinBnrCd6
        '
        Me.txtHinBnrCd6.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd6.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd6.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd6.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd6.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd6.Format = "Aa9#"
        Me.txtHinBnrCd6.HighlightText = True
        Me.txtHinBnrCd6.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd6.Location = New System.Drawing.Point(561, 176)
        Me.txtHinBnrCd6.MaxLength = 4
        Me.txtHinBnrCd6.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd6.Name = "txtHinBnrCd6"
        Me.txtHinBnrCd6.orgInvalidCdClear = True
        Me.txtHinBnrCd6.orgLabelNm1 = Nothing
        Me.txtHinBnrCd6.orgLabelNm2 = Nothing
        Me.txtHinBnrCd6.orgLabelRm = Me.lblHinBnrNm6
        Me.txtHinBnrCd6.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd6.orgNeedValidCheck = True
        Me.txtHinBnrCd6.orgNeedZaikoYou = False
        Me.txtHinBnrCd6.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd6.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
        Me.txtHinBnrCd6.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd6.TabIndex = 75
        Me.txtHinBnrCd6.Text = "1234"
        '
        'lblHinBnrNm5
        '
        Me.lblHinBnrNm5.AutoSize = True
        Me.lblHinBnrNm5.Location = New System.Drawing.Point(378, 179)
        Me.lblHinBnrNm5.Name = "lblHinBnrNm5"
        Me.lblHinBnrNm5.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm5.TabIndex = 76
        Me.lblHinBnrNm5.Text = "商品分類名１２"
        '
        'txtHinBnrCd5
        '
        Me.txtHinBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd5.Format = "Aa9#"
        Me.txtHinBnrCd5.HighlightText = True
        Me.txtHinBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd5.Location = New System.Drawing.Point(324, 176)
        Me.txtHinBnrCd5.MaxLength = 4
        Me.txtHinBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd5.Name = "txtHinBnrCd5"
        Me.txtHinBnrCd5.orgInvalidCdClear = True
        Me.txtHinBnrCd5.orgLabelNm1 = Nothing
        Me.txtHinBnrCd5.orgLabelNm2 = Nothing
        Me.txtHinBnrCd5.orgLabelRm = Me.lblHinBnrNm5
        Me.txtHinBnrCd5.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd5.orgNeedValidCheck = True
        Me.txtHinBnrCd5.orgNeedZaikoYou = False
        Me.txtHinBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd5.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
        Me.txtHinBnrCd5.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd5.TabIndex = 74
        Me.txtHinBnrCd5.Text = "1234"
        '
        'lblHinBnrNm4
        '
        Me.lblHinBnrNm4.AutoSize = True
        Me.lblHinBnrNm4.Location = New System.Drawing.Point(147, 179)
        Me.lblHinBnrNm4.Name = "lblHinBnrNm4"
        Me.lblHinBnrNm4.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm4.TabIndex = 72
        Me.lblHinBnrNm4.Text = "商品分類名１２"
        '
        'txtHinBnrCd4
        '
        Me.txtHinBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd4.Format = "Aa9#"
        Me.txtHinBnrCd4.HighlightText = True
        Me.txtHinBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd4.Location = New System.Drawing.Point(92, 176)
        Me.txtHinBnrCd4.MaxLength = 4
        Me.txtHinBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd4.Name = "txtHinBnrCd4"
        Me.txtHinBnrCd4.orgInvalidCdClear = True
        Me.txtHinBnrCd4.orgLabelNm1 = Nothing
        Me.txtHinBnrCd4.orgLabelNm2 = Nothing
        Me.txtHinBnrCd4.orgLabelRm = Me.lblHinBnrNm4
        Me.txtHinBnrCd4.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd4.orgNeedValidCheck = True
        Me.txtHinBnrCd4.orgNeedZaikoYou = False
        Me.txtHinBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd4.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
        Me.txtHinBnrCd4.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd4.TabIndex = 73
        Me.txtHinBnrCd4.Text = "1234"
        '
        'lblHinBnr4
        '
        Me.lblHinBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr4.Location = New System.Drawing.Point(16, 176)
        Me.lblHinBnr4.Name = "lblHinBnr4"
        Me.lblHinBnr4.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr4.TabIndex = 71
        Me.lblHinBnr4.Text = "商品分類"
        Me.lblHinBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr2
        '
        Me.lblHinBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr2.Location = New System.Drawing.Point(248, 154)
        Me.lblHinBnr2.Name = "lblHinBnr2"
        Me.lblHinBnr2.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr2.TabIndex = 70
        Me.lblHinBnr2.Text = "商品分類"
        Me.lblHinBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr3
        '
        Me.lblHinBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr3.Location = New System.Drawing.Point(485, 154)
        Me.lblHinBnr3.Name = "lblHinBnr3"
        Me.lblHinBnr3.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr3.TabIndex = 69
        Me.lblHinBnr3.Text = "商品分類"
        Me.lblHinBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm3
        '
        Me.lblHinBnrNm3.AutoSize = True
        Me.lblHinBnrNm3.Location = New System.Drawing.Point(617, 157)
        Me.lblHinBnrNm3.Name = "lblHinBnrNm3"
        Me.lblHinBnrNm3.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm3.TabIndex = 68
        Me.lblHinBnrNm3.Text = "商品分類名１２"
        '
        'txtHinBnrCd3
        '
        Me.txtHinBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd3.Format = "Aa9#"
        Me.txtHinBnrCd3.HighlightText = True
        Me.txtHinBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(562, 154)
        Me.txtHinBnrCd3.MaxLength = 4
        Me.txtHinBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd3.Name = "txtHinBnrCd3"
        Me.txtHinBnrCd3.orgInvalidCdClear = True
        Me.txtHinBnrCd3.orgLabelNm1 = Nothing
        Me.txtHinBnrCd3.orgLabelNm2 = Nothing
        Me.txtHinBnrCd3.orgLabelRm = Me.lblHinBnrNm3
        Me.txtHinBnrCd3.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd3.orgNeedValidCheck = True
        Me.txtHinBnrCd3.orgNeedZaikoYou = False
        Me.txtHinBnrCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd3.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtHinBnrCd3.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd3.TabIndex = 66
        Me.txtHinBnrCd3.Text = "1234"
        '
        'lblHinBnrNm2
        '
        Me.lblHinBnrNm2.AutoSize = True
        Me.lblHinBnrNm2.Location = New System.Drawing.Point(379, 157)
        Me.lblHinBnrNm2.Name = "lblHinBnrNm2"
        Me.lblHinBnrNm2.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm2.TabIndex = 67
        Me.lblHinBnrNm2.Text = "商品分類名１２"
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd2.Format = "Aa9#"
        Me.txtHinBnrCd2.HighlightText = True
        Me.txtHinBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(325, 154)
        Me.txtHinBnrCd2.MaxLength = 4
        Me.txtHinBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd2.Name = "txtHinBnrCd2"
        Me.txtHinBnrCd2.orgInvalidCdClear = True
        Me.txtHinBnrCd2.orgLabelNm1 = Nothing
        Me.txtHinBnrCd2.orgLabelNm2 = Nothing
        Me.txtHinBnrCd2.orgLabelRm = Me.lblHinBnrNm2
        Me.txtHinBnrCd2.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd2.orgNeedValidCheck = True
        Me.txtHinBnrCd2.orgNeedZaikoYou = False
        Me.txtHinBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtHinBnrCd2.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd2.TabIndex = 65
        Me.txtHinBnrCd2.Text = "1234"
        '
        'lblHinBnrNm1
        '
        Me.lblHinBnrNm1.AutoSize = True
        Me.lblHinBnrNm1.Location = New System.Drawing.Point(148, 157)
        Me.lblHinBnrNm1.Name = "lblHinBnrNm1"
        Me.lblHinBnrNm1.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm1.TabIndex = 63
        Me.lblHinBnrNm1.Text = "商品分類名１２"
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd1.Format = "Aa9#"
        Me.txtHinBnrCd1.HighlightText = True
        Me.txtHinBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(93, 154)
        Me.txtHinBnrCd1.MaxLength = 4
        Me.txtHinBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd1.Name = "txtHinBnrCd1"
        Me.txtHinBnrCd1.orgInvalidCdClear = True
        Me.txtHinBnrCd1.orgLabelNm1 = Nothing
        Me.txtHinBnrCd1.orgLabelNm2 = Nothing
        Me.txtHinBnrCd1.orgLabelRm = Me.lblHinBnrNm1
        Me.txtHinBnrCd1.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd1.orgNeedValidCheck = True
        Me.txtHinBnrCd1.orgNeedZaikoYou = False
        Me.txtHinBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd1.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd1.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd1.TabIndex = 64
        Me.txtHinBnrCd1.Text = "1234"
    End Sub

End Class
