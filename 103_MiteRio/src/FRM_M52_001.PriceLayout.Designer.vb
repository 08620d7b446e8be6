Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    '''<summary>
    '''designer で必要です。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        '
        'lblHinBnrNm4
        '
        Me.lblHinBnrNm4.TabIndex = 164
        Me.lblHinBnrNm4.Text = "商品分類名"
        '
        'txtHinBnrCd3
        '
        Me.txtHinBnrCd3.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinBnrCd3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd3.Format = "Aa9#"
        Me.txtHinBnrCd3.HighlightText = True
        Me.txtHinBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(562, 179)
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
        Me.txtHinBnrCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd3.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtHinBnrCd3.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd3.TabIndex = 23
        Me.txtHinBnrCd3.Text = "1234"
        '
        'lblHinBnrNm3
        '
        Me.lblHinBnrNm3.AutoSize = True
        Me.lblHinBnrNm3.Location = New System.Drawing.Point(617, 183)
        Me.lblHinBnrNm3.Name = "lblHinBnrNm3"
        Me.lblHinBnrNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm3.TabIndex = 156
        Me.lblHinBnrNm3.Text = "商品分類名"
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinBnrCd2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd2.Format = "Aa9#"
        Me.txtHinBnrCd2.HighlightText = True
        Me.txtHinBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(318, 178)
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
        Me.txtHinBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtHinBnrCd2.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd2.TabIndex = 22
        Me.txtHinBnrCd2.Text = "1234"
        '
        'lblHinBnrNm2
        '
        Me.lblHinBnrNm2.AutoSize = True
        Me.lblHinBnrNm2.Location = New System.Drawing.Point(373, 182)
        Me.lblHinBnrNm2.Name = "lblHinBnrNm2"
        Me.lblHinBnrNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm2.TabIndex = 153
        Me.lblHinBnrNm2.Text = "商品分類名"
        '
        'cboSurTaniNm
        '
        Me.cboSurTaniNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboSurTaniNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSurTaniNm.DropDown.AllowResize = False
        Me.cboSurTaniNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboSurTaniNm.HighlightText = True
        Me.cboSurTaniNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboSurTaniNm.ListHeaderPane.Visible = False
        Me.cboSurTaniNm.Location = New System.Drawing.Point(749, 29)
        Me.cboSurTaniNm.Name = "cboSurTaniNm"
        Me.cboSurTaniNm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSurTaniNm.Size = New System.Drawing.Size(55, 19)
        Me.cboSurTaniNm.TabIndex = 5
        Me.cboSurTaniNm.Text = "ＫＫ"
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinBnrCd1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinBnrCd1.Format = "Aa9#"
        Me.txtHinBnrCd1.HighlightText = True
        Me.txtHinBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(86, 177)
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
        Me.txtHinBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd1.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd1.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd1.TabIndex = 21
        Me.txtHinBnrCd1.Text = "1234"
        '
        'lblHinBnrNm1
        '
        Me.lblHinBnrNm1.AutoSize = True
        Me.lblHinBnrNm1.Location = New System.Drawing.Point(139, 181)
        Me.lblHinBnrNm1.Name = "lblHinBnrNm1"
        Me.lblHinBnrNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm1.TabIndex = 66
        Me.lblHinBnrNm1.Text = "商品分類名"
        '
        'txtNm2
        '
        Me.txtNm2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtNm2.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNm2.DropDown.AllowDrop = False
        Me.txtNm2.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtNm2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtNm2.HighlightText = True
        Me.txtNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNm2.Location = New System.Drawing.Point(510, 9)
        Me.txtNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNm2.Name = "txtNm2"
        Me.txtNm2.Size = New System.Drawing.Size(153, 19)
        Me.txtNm2.TabIndex = 1
        Me.txtNm2.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRm
        '
        Me.txtRm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtRm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRm.DropDown.AllowDrop = False
        Me.txtRm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtRm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtRm.HighlightText = True
        Me.txtRm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRm.Location = New System.Drawing.Point(510, 30)
        Me.txtRm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRm.Name = "txtRm"
        Me.txtRm.Size = New System.Drawing.Size(154, 19)
        Me.txtRm.TabIndex = 4
        Me.txtRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtKeijouCd
        '
        Me.txtKeijouCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKeijouCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKeijouCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeijouCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKeijouCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKeijouCd.Format = "Aa9#"
        Me.txtKeijouCd.HighlightText = True
        Me.txtKeijouCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKeijouCd.Location = New System.Drawing.Point(510, 93)
        Me.txtKeijouCd.MaxLength = 4
        Me.txtKeijouCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKeijouCd.Name = "txtKeijouCd"
        Me.txtKeijouCd.orgInvalidCdClear = True
        Me.txtKeijouCd.orgLabelNm1 = Nothing
        Me.txtKeijouCd.orgLabelNm2 = Nothing
        Me.txtKeijouCd.orgLabelRm = Me.lblKeijouNm
        Me.txtKeijouCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKeijouCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKeijouCd.orgNeedKeyDownSansyo = True
        Me.txtKeijouCd.orgNeedValidCheck = True
        Me.txtKeijouCd.orgNeedZaikoYou = False
        Me.txtKeijouCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKeijouCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Keijou
        Me.txtKeijouCd.Size = New System.Drawing.Size(55, 19)
        Me.txtKeijouCd.TabIndex = 15
        Me.txtKeijouCd.Text = "1234"
        '
        'lblKeijouNm
        '
        Me.lblKeijouNm.AutoSize = True
        Me.lblKeijouNm.Location = New System.Drawing.Point(567, 96)
        Me.lblKeijouNm.Name = "lblKeijouNm"
        Me.lblKeijouNm.Size = New System.Drawing.Size(49, 13)
        Me.lblKeijouNm.TabIndex = 235
        Me.lblKeijouNm.Text = "形状名"
        '
        'txtKousyuCd
        '
        Me.txtKousyuCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKousyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKousyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousyuCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKousyuCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKousyuCd.Format = "Aa9#"
        Me.txtKousyuCd.HighlightText = True
        Me.txtKousyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousyuCd.Location = New System.Drawing.Point(88, 93)
        Me.txtKousyuCd.MaxLength = 15
        Me.txtKousyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKousyuCd.Name = "txtKousyuCd"
        Me.txtKousyuCd.orgInvalidCdClear = True
        Me.txtKousyuCd.orgLabelNm1 = Nothing
        Me.txtKousyuCd.orgLabelNm2 = Nothing
        Me.txtKousyuCd.orgLabelRm = Me.lblKousyuNm
        Me.txtKousyuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKousyuCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKousyuCd.orgNeedKeyDownSansyo = True
        Me.txtKousyuCd.orgNeedValidCheck = True
        Me.txtKousyuCd.orgNeedZaikoYou = False
        Me.txtKousyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKousyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousyuCd.Size = New System.Drawing.Size(129, 19)
        Me.txtKousyuCd.TabIndex = 14
        Me.txtKousyuCd.Text = "123456789012345"
        '
        'lblKousyuNm
        '
        Me.lblKousyuNm.AutoSize = True
        Me.lblKousyuNm.Location = New System.Drawing.Point(220, 96)
        Me.lblKousyuNm.Name = "lblKousyuNm"
        Me.lblKousyuNm.Size = New System.Drawing.Size(49, 13)
        Me.lblKousyuNm.TabIndex = 232
        Me.lblKousyuNm.Text = "鋼種名"
        '
        'txtSunpou1
        '
        Me.txtSunpou1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSunpou1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou1.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou1.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou1.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou1.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSunpou1.HighlightText = True
        Me.txtSunpou1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1.Location = New System.Drawing.Point(88, 51)
        Me.txtSunpou1.Name = "txtSunpou1"
        Me.txtSunpou1.orgDisableArrowKeys = False
        Me.txtSunpou1.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSunpou1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton31})
        Me.txtSunpou1.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou1.Spin.AllowSpin = False
        Me.txtSunpou1.TabIndex = 6
        '
        'DropDownButton31
        '
        Me.DropDownButton31.Name = "DropDownButton31"
        '
        'txtTaniJur
        '
        Me.txtTaniJur.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTaniJur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtTaniJur.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTaniJur.HighlightText = True
        Me.txtTaniJur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTaniJur.Location = New System.Drawing.Point(87, 156)
        Me.txtTaniJur.Name = "txtTaniJur"
        Me.txtTaniJur.orgDisableArrowKeys = False
        Me.txtTaniJur.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtTaniJur.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtTaniJur.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTaniJur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton21})
        Me.txtTaniJur.Size = New System.Drawing.Size(133, 19)
        Me.txtTaniJur.TabIndex = 19
        '
        'DropDownButton21
        '
        Me.DropDownButton21.Name = "DropDownButton21"
        '
        'txtNm1
        '
        Me.txtNm1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtNm1.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNm1.DropDown.AllowDrop = False
        Me.txtNm1.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtNm1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtNm1.HighlightText = True
        Me.txtNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNm1.Location = New System.Drawing.Point(88, 9)
        Me.txtNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNm1.Name = "txtNm1"
        Me.txtNm1.Size = New System.Drawing.Size(290, 19)
        Me.txtNm1.TabIndex = 0
        Me.txtNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtKm
        '
        Me.txtKm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtKm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKm.DropDown.AllowDrop = False
        Me.txtKm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKm.HighlightText = True
        Me.txtKm.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtKm.Location = New System.Drawing.Point(88, 30)
        Me.txtKm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKm.Name = "txtKm"
        Me.txtKm.Size = New System.Drawing.Size(290, 19)
        Me.txtKm.TabIndex = 3
        Me.txtKm.Text = "KKKK1KKKK2KKKK3KKKK4KKKK5KKKK6KKKK7KKKK8"
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(431, 93)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(80, 19)
        Me.Label64.TabIndex = 236
        Me.Label64.Text = "形状"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(9, 93)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(80, 19)
        Me.Label47.TabIndex = 233
        Me.Label47.Text = "鋼種"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkSunpouInjiFL
        '
        Me.chkSunpouInjiFL.AutoSize = True
        Me.chkSunpouInjiFL.Location = New System.Drawing.Point(672, 10)
        Me.chkSunpouInjiFL.Name = "chkSunpouInjiFL"
        Me.chkSunpouInjiFL.Size = New System.Drawing.Size(222, 17)
        Me.chkSunpouInjiFL.TabIndex = 2
        Me.chkSunpouInjiFL.Text = "品名２を帳票寸法欄へ印字する"
        Me.chkSunpouInjiFL.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.txtJurZaiTnk)
        Me.Panel3.Controls.Add(Me.txtSurZaiTnk)
        Me.Panel3.Controls.Add(Me.txtSurHgenTnkNuki)
        Me.Panel3.Controls.Add(Me.txtJurHgenTnkNuki)
        Me.Panel3.Controls.Add(Me.txtSurHuriTnkNuki)
        Me.Panel3.Controls.Add(Me.txtJurHuriTnkNuki)
        Me.Panel3.Controls.Add(Me.txtSurUriTnk1_Nuki)
        Me.Panel3.Controls.Add(Me.txtChgTnkYmd)
        Me.Panel3.Controls.Add(Me.txtSurUriTnk2_Nuki)
        Me.Panel3.Controls.Add(Me.txtJurUriTnk4_Nuki_Bf)
        Me.Panel3.Controls.Add(Me.txtSurUriTnk3_Nuki)
        Me.Panel3.Controls.Add(Me.txtJurUriTnk3_Nuki_Bf)
        Me.Panel3.Controls.Add(Me.txtSurUriTnk4_Nuki)
        Me.Panel3.Controls.Add(Me.txtJurUriTnk2_Nuki_Bf)
        Me.Panel3.Controls.Add(Me.txtJurUriTnk1_Nuki_Bf)
        Me.Panel3.Controls.Add(Me.txtSurHsirTnkNuki)
        Me.Panel3.Controls.Add(Me.txtJurHsirTnkNuki)
        Me.Panel3.Controls.Add(Me.txtSurUriTnk4_Nuki_Bf)
        Me.Panel3.Controls.Add(Me.txtSurUriTnk3_Nuki_Bf)
        Me.Panel3.Controls.Add(Me.txtSurUriTnk2_Nuki_Bf)
        Me.Panel3.Controls.Add(Me.txtJurUriTnk1_Nuki)
        Me.Panel3.Controls.Add(Me.txtSurUriTnk1_Nuki_Bf)
        Me.Panel3.Controls.Add(Me.txtJurUriTnk2_Nuki)
        Me.Panel3.Controls.Add(Me.txtJurHuriTnkNuki_Bf)
        Me.Panel3.Controls.Add(Me.txtJurUriTnk3_Nuki)
        Me.Panel3.Controls.Add(Me.txtSurHuriTnkNuki_Bf)
        Me.Panel3.Controls.Add(Me.txtJurUriTnk4_Nuki)
        Me.Panel3.Controls.Add(Me.Label56)
        Me.Panel3.Controls.Add(Me.Label50)
        Me.Panel3.Controls.Add(Me.lblJurTanka)
        Me.Panel3.Controls.Add(Me.Label61)
        Me.Panel3.Controls.Add(Me.Label45)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label57)
        Me.Panel3.Controls.Add(Me.Label67)
        Me.Panel3.Controls.Add(Me.Label58)
        Me.Panel3.Controls.Add(Me.Label69)
        Me.Panel3.Controls.Add(Me.Label59)
        Me.Panel3.Controls.Add(Me.Label70)
        Me.Panel3.Controls.Add(Me.Label60)
        Me.Panel3.Controls.Add(Me.Label71)
        Me.Panel3.Controls.Add(Me.Label72)
        Me.Panel3.Controls.Add(Me.Label73)
        Me.Panel3.Location = New System.Drawing.Point(0, 620)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(725, 376)
        Me.Panel3.TabIndex = 61
        '
        'txtJurZaiTnk
        '
        Me.txtJurZaiTnk.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJurZaiTnk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurZaiTnk.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJurZaiTnk.HighlightText = True
        Me.txtJurZaiTnk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurZaiTnk.Location = New System.Drawing.Point(298, 352)
        Me.txtJurZaiTnk.Name = "txtJurZaiTnk"
        Me.txtJurZaiTnk.orgDisableArrowKeys = False
        Me.txtJurZaiTnk.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtJurZaiTnk.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurZaiTnk.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurZaiTnk.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton22})
        Me.txtJurZaiTnk.Size = New System.Drawing.Size(128, 19)
        Me.txtJurZaiTnk.Spin.AllowSpin = False
        Me.txtJurZaiTnk.TabIndex = 26
        '
        'DropDownButton22
        '
        Me.DropDownButton22.Name = "DropDownButton22"
        '
        'txtSurZaiTnk
        '
        Me.txtSurZaiTnk.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurZaiTnk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurZaiTnk.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurZaiTnk.HighlightText = True
        Me.txtSurZaiTnk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurZaiTnk.Location = New System.Drawing.Point(139, 352)
        Me.txtSurZaiTnk.Name = "txtSurZaiTnk"
        Me.txtSurZaiTnk.orgDisableArrowKeys = False
        Me.txtSurZaiTnk.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurZaiTnk.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurZaiTnk.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurZaiTnk.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton23})
        Me.txtSurZaiTnk.Size = New System.Drawing.Size(128, 19)
        Me.txtSurZaiTnk.Spin.AllowSpin = False
        Me.txtSurZaiTnk.TabIndex = 25
        '
        'DropDownButton23
        '
        Me.DropDownButton23.Name = "DropDownButton23"
        '
        'txtSurHgenTnkNuki
        '
        Me.txtSurHgenTnkNuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurHgenTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurHgenTnkNuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurHgenTnkNuki.HighlightText = True
        Me.txtSurHgenTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurHgenTnkNuki.Location = New System.Drawing.Point(139, 38)
        Me.txtSurHgenTnkNuki.Name = "txtSurHgenTnkNuki"
        Me.txtSurHgenTnkNuki.orgDisableArrowKeys = False
        Me.txtSurHgenTnkNuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurHgenTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurHgenTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurHgenTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtSurHgenTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtSurHgenTnkNuki.Spin.AllowSpin = False
        Me.txtSurHgenTnkNuki.TabIndex = 0
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'txtJurHgenTnkNuki
        '
        Me.txtJurHgenTnkNuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJurHgenTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurHgenTnkNuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJurHgenTnkNuki.HighlightText = True
        Me.txtJurHgenTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurHgenTnkNuki.Location = New System.Drawing.Point(298, 38)
        Me.txtJurHgenTnkNuki.Name = "txtJurHgenTnkNuki"
        Me.txtJurHgenTnkNuki.orgDisableArrowKeys = False
        Me.txtJurHgenTnkNuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtJurHgenTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurHgenTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurHgenTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton15})
        Me.txtJurHgenTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtJurHgenTnkNuki.Spin.AllowSpin = False
        Me.txtJurHgenTnkNuki.TabIndex = 1
        '
        'DropDownButton15
        '
        Me.DropDownButton15.Name = "DropDownButton15"
        '
        'txtSurHuriTnkNuki
        '
        Me.txtSurHuriTnkNuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurHuriTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurHuriTnkNuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurHuriTnkNuki.HighlightText = True
        Me.txtSurHuriTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurHuriTnkNuki.Location = New System.Drawing.Point(139, 98)
        Me.txtSurHuriTnkNuki.Name = "txtSurHuriTnkNuki"
        Me.txtSurHuriTnkNuki.orgDisableArrowKeys = False
        Me.txtSurHuriTnkNuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurHuriTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurHuriTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurHuriTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtSurHuriTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtSurHuriTnkNuki.Spin.AllowSpin = False
        Me.txtSurHuriTnkNuki.TabIndex = 4
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'txtJurHuriTnkNuki
        '
        Me.txtJurHuriTnkNuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJurHuriTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurHuriTnkNuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJurHuriTnkNuki.HighlightText = True
        Me.txtJurHuriTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurHuriTnkNuki.Location = New System.Drawing.Point(298, 98)
        Me.txtJurHuriTnkNuki.Name = "txtJurHuriTnkNuki"
        Me.txtJurHuriTnkNuki.orgDisableArrowKeys = False
        Me.txtJurHuriTnkNuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtJurHuriTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurHuriTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurHuriTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton17})
        Me.txtJurHuriTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtJurHuriTnkNuki.Spin.AllowSpin = False
        Me.txtJurHuriTnkNuki.TabIndex = 5
        '
        'DropDownButton17
        '
        Me.DropDownButton17.Name = "DropDownButton17"
        '
        'txtSurUriTnk1_Nuki
        '
        Me.txtSurUriTnk1_Nuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurUriTnk1_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurUriTnk1_Nuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurUriTnk1_Nuki.HighlightText = True
        Me.txtSurUriTnk1_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurUriTnk1_Nuki.Location = New System.Drawing.Point(139, 119)
        Me.txtSurUriTnk1_Nuki.Name = "txtSurUriTnk1_Nuki"
        Me.txtSurUriTnk1_Nuki.orgDisableArrowKeys = False
        Me.txtSurUriTnk1_Nuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurUriTnk1_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurUriTnk1_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurUriTnk1_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtSurUriTnk1_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtSurUriTnk1_Nuki.Spin.AllowSpin = False
        Me.txtSurUriTnk1_Nuki.TabIndex = 6
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'txtChgTnkYmd
        '
        Me.txtChgTnkYmd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtChgTnkYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChgTnkYmd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtChgTnkYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtChgTnkYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChgTnkYmd.Location = New System.Drawing.Point(139, 211)
        Me.txtChgTnkYmd.Name = "txtChgTnkYmd"
        Me.txtChgTnkYmd.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtChgTnkYmd.orgMaxValue = "9999/12/31"
        Me.txtChgTnkYmd.orgMinValue = "0001/01/01"
        Me.txtChgTnkYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChgTnkYmd.Size = New System.Drawing.Size(99, 19)
        Me.txtChgTnkYmd.Spin.AllowSpin = False
        Me.txtChgTnkYmd.TabIndex = 14
        Me.txtChgTnkYmd.Value = Nothing
        '
        'txtSurUriTnk2_Nuki
        '
        Me.txtSurUriTnk2_Nuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurUriTnk2_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurUriTnk2_Nuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurUriTnk2_Nuki.HighlightText = True
        Me.txtSurUriTnk2_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurUriTnk2_Nuki.Location = New System.Drawing.Point(139, 140)
        Me.txtSurUriTnk2_Nuki.Name = "txtSurUriTnk2_Nuki"
        Me.txtSurUriTnk2_Nuki.orgDisableArrowKeys = False
        Me.txtSurUriTnk2_Nuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurUriTnk2_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurUriTnk2_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurUriTnk2_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtSurUriTnk2_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtSurUriTnk2_Nuki.Spin.AllowSpin = False
        Me.txtSurUriTnk2_Nuki.TabIndex = 8
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'txtJurUriTnk4_Nuki_Bf
        '
        Me.txtJurUriTnk4_Nuki_Bf.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJurUriTnk4_Nuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurUriTnk4_Nuki_Bf.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJurUriTnk4_Nuki_Bf.HighlightText = True
        Me.txtJurUriTnk4_Nuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurUriTnk4_Nuki_Bf.Location = New System.Drawing.Point(298, 316)
        Me.txtJurUriTnk4_Nuki_Bf.Name = "txtJurUriTnk4_Nuki_Bf"
        Me.txtJurUriTnk4_Nuki_Bf.orgDisableArrowKeys = False
        Me.txtJurUriTnk4_Nuki_Bf.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtJurUriTnk4_Nuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurUriTnk4_Nuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurUriTnk4_Nuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtJurUriTnk4_Nuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtJurUriTnk4_Nuki_Bf.Spin.AllowSpin = False
        Me.txtJurUriTnk4_Nuki_Bf.TabIndex = 24
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'txtSurUriTnk3_Nuki
        '
        Me.txtSurUriTnk3_Nuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurUriTnk3_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurUriTnk3_Nuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurUriTnk3_Nuki.HighlightText = True
        Me.txtSurUriTnk3_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurUriTnk3_Nuki.Location = New System.Drawing.Point(139, 161)
        Me.txtSurUriTnk3_Nuki.Name = "txtSurUriTnk3_Nuki"
        Me.txtSurUriTnk3_Nuki.orgDisableArrowKeys = False
        Me.txtSurUriTnk3_Nuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurUriTnk3_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurUriTnk3_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurUriTnk3_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtSurUriTnk3_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtSurUriTnk3_Nuki.Spin.AllowSpin = False
        Me.txtSurUriTnk3_Nuki.TabIndex = 10
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'txtJurUriTnk3_Nuki_Bf
        '
        Me.txtJurUriTnk3_Nuki_Bf.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJurUriTnk3_Nuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurUriTnk3_Nuki_Bf.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJurUriTnk3_Nuki_Bf.HighlightText = True
        Me.txtJurUriTnk3_Nuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurUriTnk3_Nuki_Bf.Location = New System.Drawing.Point(298, 295)
        Me.txtJurUriTnk3_Nuki_Bf.Name = "txtJurUriTnk3_Nuki_Bf"
        Me.txtJurUriTnk3_Nuki_Bf.orgDisableArrowKeys = False
        Me.txtJurUriTnk3_Nuki_Bf.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtJurUriTnk3_Nuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurUriTnk3_Nuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurUriTnk3_Nuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtJurUriTnk3_Nuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtJurUriTnk3_Nuki_Bf.Spin.AllowSpin = False
        Me.txtJurUriTnk3_Nuki_Bf.TabIndex = 22
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
        '
        'txtSurUriTnk4_Nuki
        '
        Me.txtSurUriTnk4_Nuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurUriTnk4_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurUriTnk4_Nuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurUriTnk4_Nuki.HighlightText = True
        Me.txtSurUriTnk4_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurUriTnk4_Nuki.Location = New System.Drawing.Point(139, 182)
        Me.txtSurUriTnk4_Nuki.Name = "txtSurUriTnk4_Nuki"
        Me.txtSurUriTnk4_Nuki.orgDisableArrowKeys = False
        Me.txtSurUriTnk4_Nuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurUriTnk4_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurUriTnk4_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurUriTnk4_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtSurUriTnk4_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtSurUriTnk4_Nuki.Spin.AllowSpin = False
        Me.txtSurUriTnk4_Nuki.TabIndex = 12
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'txtJurUriTnk2_Nuki_Bf
        '
        Me.txtJurUriTnk2_Nuki_Bf.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJurUriTnk2_Nuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurUriTnk2_Nuki_Bf.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJurUriTnk2_Nuki_Bf.HighlightText = True
        Me.txtJurUriTnk2_Nuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurUriTnk2_Nuki_Bf.Location = New System.Drawing.Point(298, 274)
        Me.txtJurUriTnk2_Nuki_Bf.Name = "txtJurUriTnk2_Nuki_Bf"
        Me.txtJurUriTnk2_Nuki_Bf.orgDisableArrowKeys = False
        Me.txtJurUriTnk2_Nuki_Bf.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtJurUriTnk2_Nuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurUriTnk2_Nuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurUriTnk2_Nuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtJurUriTnk2_Nuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtJurUriTnk2_Nuki_Bf.Spin.AllowSpin = False
        Me.txtJurUriTnk2_Nuki_Bf.TabIndex = 20
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'txtJurUriTnk1_Nuki_Bf
        '
        Me.txtJurUriTnk1_Nuki_Bf.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJurUriTnk1_Nuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurUriTnk1_Nuki_Bf.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJurUriTnk1_Nuki_Bf.HighlightText = True
        Me.txtJurUriTnk1_Nuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurUriTnk1_Nuki_Bf.Location = New System.Drawing.Point(298, 253)
        Me.txtJurUriTnk1_Nuki_Bf.Name = "txtJurUriTnk1_Nuki_Bf"
        Me.txtJurUriTnk1_Nuki_Bf.orgDisableArrowKeys = False
        Me.txtJurUriTnk1_Nuki_Bf.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtJurUriTnk1_Nuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurUriTnk1_Nuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurUriTnk1_Nuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtJurUriTnk1_Nuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtJurUriTnk1_Nuki_Bf.Spin.AllowSpin = False
        Me.txtJurUriTnk1_Nuki_Bf.TabIndex = 18
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'txtSurHsirTnkNuki
        '
        Me.txtSurHsirTnkNuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurHsirTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurHsirTnkNuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurHsirTnkNuki.HighlightText = True
        Me.txtSurHsirTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurHsirTnkNuki.Location = New System.Drawing.Point(139, 60)
        Me.txtSurHsirTnkNuki.Name = "txtSurHsirTnkNuki"
        Me.txtSurHsirTnkNuki.orgDisableArrowKeys = False
        Me.txtSurHsirTnkNuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurHsirTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurHsirTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurHsirTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtSurHsirTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtSurHsirTnkNuki.Spin.AllowSpin = False
        Me.txtSurHsirTnkNuki.TabIndex = 2
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'txtJurHsirTnkNuki
        '
        Me.txtJurHsirTnkNuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJurHsirTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurHsirTnkNuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJurHsirTnkNuki.HighlightText = True
        Me.txtJurHsirTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurHsirTnkNuki.Location = New System.Drawing.Point(298, 60)
        Me.txtJurHsirTnkNuki.Name = "txtJurHsirTnkNuki"
        Me.txtJurHsirTnkNuki.orgDisableArrowKeys = False
        Me.txtJurHsirTnkNuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtJurHsirTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurHsirTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurHsirTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton19})
        Me.txtJurHsirTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtJurHsirTnkNuki.Spin.AllowSpin = False
        Me.txtJurHsirTnkNuki.TabIndex = 3
        '
        'DropDownButton19
        '
        Me.DropDownButton19.Name = "DropDownButton19"
        '
        'txtSurUriTnk4_Nuki_Bf
        '
        Me.txtSurUriTnk4_Nuki_Bf.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurUriTnk4_Nuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurUriTnk4_Nuki_Bf.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurUriTnk4_Nuki_Bf.HighlightText = True
        Me.txtSurUriTnk4_Nuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurUriTnk4_Nuki_Bf.Location = New System.Drawing.Point(139, 316)
        Me.txtSurUriTnk4_Nuki_Bf.Name = "txtSurUriTnk4_Nuki_Bf"
        Me.txtSurUriTnk4_Nuki_Bf.orgDisableArrowKeys = False
        Me.txtSurUriTnk4_Nuki_Bf.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurUriTnk4_Nuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurUriTnk4_Nuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurUriTnk4_Nuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtSurUriTnk4_Nuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtSurUriTnk4_Nuki_Bf.Spin.AllowSpin = False
        Me.txtSurUriTnk4_Nuki_Bf.TabIndex = 23
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'txtSurUriTnk3_Nuki_Bf
        '
        Me.txtSurUriTnk3_Nuki_Bf.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurUriTnk3_Nuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurUriTnk3_Nuki_Bf.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurUriTnk3_Nuki_Bf.HighlightText = True
        Me.txtSurUriTnk3_Nuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurUriTnk3_Nuki_Bf.Location = New System.Drawing.Point(139, 295)
        Me.txtSurUriTnk3_Nuki_Bf.Name = "txtSurUriTnk3_Nuki_Bf"
        Me.txtSurUriTnk3_Nuki_Bf.orgDisableArrowKeys = False
        Me.txtSurUriTnk3_Nuki_Bf.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurUriTnk3_Nuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurUriTnk3_Nuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurUriTnk3_Nuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton13})
        Me.txtSurUriTnk3_Nuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtSurUriTnk3_Nuki_Bf.Spin.AllowSpin = False
        Me.txtSurUriTnk3_Nuki_Bf.TabIndex = 21
        '
        'DropDownButton13
        '
        Me.DropDownButton13.Name = "DropDownButton13"
        '
        'txtSurUriTnk2_Nuki_Bf
        '
        Me.txtSurUriTnk2_Nuki_Bf.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurUriTnk2_Nuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurUriTnk2_Nuki_Bf.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurUriTnk2_Nuki_Bf.HighlightText = True
        Me.txtSurUriTnk2_Nuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurUriTnk2_Nuki_Bf.Location = New System.Drawing.Point(139, 274)
        Me.txtSurUriTnk2_Nuki_Bf.Name = "txtSurUriTnk2_Nuki_Bf"
        Me.txtSurUriTnk2_Nuki_Bf.orgDisableArrowKeys = False
        Me.txtSurUriTnk2_Nuki_Bf.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurUriTnk2_Nuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurUriTnk2_Nuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurUriTnk2_Nuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton14})
        Me.txtSurUriTnk2_Nuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtSurUriTnk2_Nuki_Bf.Spin.AllowSpin = False
        Me.txtSurUriTnk2_Nuki_Bf.TabIndex = 19
        '
        'DropDownButton14
        '
        Me.DropDownButton14.Name = "DropDownButton14"
        '
        'txtJurUriTnk1_Nuki
        '
        Me.txtJurUriTnk1_Nuki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJurUriTnk1_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurUriTnk1_Nuki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJurUriTnk1_Nuki.HighlightText = True
        Me.txtJurUriTnk1_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurUriTnk1_Nuki.Location = New System.Drawing.Point(298, 119)
        Me.txtJurUriTnk1_Nuki.Name = "txtJurUriTnk1_Nuki"
        Me.txtJurUriTnk1_Nuki.orgDisableArrowKeys = False
        Me.txtJurUriTnk1_Nuki.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtJurUriTnk1_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurUriTnk1_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurUriTnk1_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton30})
        Me.txtJurUriTnk1_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtJurUriTnk1_Nuki.Spin.AllowSpin = False
        Me.txtJurUriTnk1_Nuki.TabIndex = 7
        '
        'DropDownButton30
        '
        Me.DropDownButton30.Name = "DropDownButton30"
        '
        'txtSurUriTnk1_Nuki_Bf
        '
        Me.txtSurUriTnk1_Nuki_Bf.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurUriTnk1_Nuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurUriTnk1_Nuki_Bf.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurUriTnk1_Nuki_Bf.HighlightText = True
        Me.txtSurUriTnk1_Nuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurUriTnk1_Nuki_Bf.Location = New System.Drawing.Point(139, 253)
        Me.txtSurUriTnk1_Nuki_Bf.Name = "txtSurUriTnk1_Nuki_Bf"
        Me.txtSurUriTnk1_Nuki_Bf.orgDisableArrowKeys = False
        Me.txtSurUriTnk1_Nuki_Bf.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSurUriTnk1_Nuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurUriTnk1_Nuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})

    End Sub


End Class
