Partial Class OutputItemForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    '変更するには、Windows フォーム デザイナーを使用してください。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'txtHd_Sunpou_1
        '
        Me.txtHd_Sunpou_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHd_Sunpou_1.HighlightText = True
        Me.txtHd_Sunpou_1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_Sunpou_1.Location = New System.Drawing.Point(117, 98)
        Me.txtHd_Sunpou_1.Name = "txtHd_Sunpou_1"
        Me.txtHd_Sunpou_1.orgDisableArrowKeys = False
        Me.txtHd_Sunpou_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SelectAll
        Me.txtHd_Sunpou_1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHd_Sunpou_1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHd_Sunpou_1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtHd_Sunpou_1.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_Sunpou_1.Spin.AllowSpin = False
        Me.txtHd_Sunpou_1.TabIndex = 10
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'txtKanseihinCd
        '
        Me.txtKanseihinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtKanseihinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtKanseihinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKanseihinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtKanseihinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKanseihinCd.Format = "Aa9#"
        Me.txtKanseihinCd.HighlightText = True
        Me.txtKanseihinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKanseihinCd.Location = New System.Drawing.Point(117, 54)
        Me.txtKanseihinCd.MaxLength = 20
        Me.txtKanseihinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtKanseihinCd.Size = New System.Drawing.Size(175, 19)
        Me.txtKanseihinCd.TabIndex = 7
        Me.txtKanseihinCd.Text = "12345678901234567890"
        '
        'lblKanseihinRm
        '
        Me.lblKanseihinRm.AutoSize = True
        Me.lblKanseihinRm.Location = New System.Drawing.Point(297, 57)
        Me.lblKanseihinRm.Name = "lblKanseihinRm"
        Me.lblKanseihinRm.Size = New System.Drawing.Size(147, 13)
        Me.lblKanseihinRm.TabIndex = 45
        Me.lblKanseihinRm.Text = "商品略名ＱＫＫＫＫＱ"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(272, 79)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 13)
        Me.Label17.TabIndex = 46
        Me.Label17.Text = "を含む"
        '
        'txtKanseihinNm
        '
        Me.txtKanseihinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtKanseihinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtKanseihinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKanseihinNm.DropDown.AllowDrop = False
        Me.txtKanseihinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtKanseihinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKanseihinNm.HighlightText = True
        Me.txtKanseihinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKanseihinNm.Location = New System.Drawing.Point(117, 76)
        Me.txtKanseihinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKanseihinNm.Name = "txtKanseihinNm"
        Me.txtKanseihinNm.Size = New System.Drawing.Size(150, 19)
        Me.txtKanseihinNm.TabIndex = 8
        '
        'chkPrdState_Finish
        '
        Me.chkPrdState_Finish.AutoSize = True
        Me.chkPrdState_Finish.Location = New System.Drawing.Point(270, 12)
        Me.chkPrdState_Finish.Name = "chkPrdState_Finish"
        Me.chkPrdState_Finish.Size = New System.Drawing.Size(54, 17)
        Me.chkPrdState_Finish.TabIndex = 2
        Me.chkPrdState_Finish.Text = "完了"
        Me.chkPrdState_Finish.UseVisualStyleBackColor = True
        '
        'chkPrdState_Start
        '
        Me.chkPrdState_Start.AutoSize = True
        Me.chkPrdState_Start.Location = New System.Drawing.Point(196, 12)
        Me.chkPrdState_Start.Name = "chkPrdState_Start"
        Me.chkPrdState_Start.Size = New System.Drawing.Size(68, 17)
        Me.chkPrdState_Start.TabIndex = 1
        Me.chkPrdState_Start.Text = "生産中"
        Me.chkPrdState_Start.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(221, 35)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "～"
        '
        'chkPrdState_Mi
        '
        Me.chkPrdState_Mi.AutoSize = True
        Me.chkPrdState_Mi.Checked = True
        Me.chkPrdState_Mi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrdState_Mi.Location = New System.Drawing.Point(122, 12)
        Me.chkPrdState_Mi.Name = "chkPrdState_Mi"
        Me.chkPrdState_Mi.Size = New System.Drawing.Size(68, 17)
        Me.chkPrdState_Mi.TabIndex = 0
        Me.chkPrdState_Mi.Text = "未着手"
        Me.chkPrdState_Mi.UseVisualStyleBackColor = True
        '
        'txtDenNoFr
        '
        Me.txtDenNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtDenNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtDenNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtDenNoFr.BackColor = System.Drawing.Color.White
        Me.txtDenNoFr.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtDenNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtDenNoFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenNoFr.ForeColor = System.Drawing.Color.Black
        Me.txtDenNoFr.Format = "9"
        Me.txtDenNoFr.HighlightText = True
        Me.txtDenNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoFr.Location = New System.Drawing.Point(117, 32)
        Me.txtDenNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNoFr.Name = "txtDenNoFr"
        Me.txtDenNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtDenNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoFr.TabIndex = 5
        Me.txtDenNoFr.Text = "123456789"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'txtDenNoTo
        '
        Me.txtDenNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtDenNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtDenNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtDenNoTo.BackColor = System.Drawing.Color.White
        Me.txtDenNoTo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtDenNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtDenNoTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenNoTo.ForeColor = System.Drawing.Color.Black
        Me.txtDenNoTo.Format = "9"
        Me.txtDenNoTo.HighlightText = True
        Me.txtDenNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoTo.Location = New System.Drawing.Point(245, 32)
        Me.txtDenNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNoTo.Name = "txtDenNoTo"
        Me.txtDenNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtDenNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoTo.TabIndex = 6
        Me.txtDenNoTo.Text = "123456789"
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'lblInpmanRm
        '
        Me.lblInpmanRm.AutoSize = True
        Me.lblInpmanRm.Location = New System.Drawing.Point(177, 277)
        Me.lblInpmanRm.Name = "lblInpmanRm"
        Me.lblInpmanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblInpmanRm.TabIndex = 17
        Me.lblInpmanRm.Text = "入力者略名"
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(117, 274)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtInpman.Name = "txtInpman"
        Me.txtInpman.orgInvalidCdClear = True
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
        Me.txtInpman.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtInpman.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.Size = New System.Drawing.Size(55, 19)
        Me.txtInpman.TabIndex = 29
        Me.txtInpman.Text = "1234"
        '
        'BusinessComboBox
        '
        Me.BusinessComboBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.BusinessComboBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.BusinessComboBox.DropDown.AllowResize = False
        Me.BusinessComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BusinessComboBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.BusinessComboBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.BusinessComboBox.ListHeaderPane.Visible = False
        Me.BusinessComboBox.Location = New System.Drawing.Point(117, 142)
        Me.BusinessComboBox.Name = "BusinessComboBox"
        Me.BusinessComboBox.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.BusinessComboBox.Size = New System.Drawing.Size(126, 19)
        Me.BusinessComboBox.TabIndex = 14
        '
        'txtHd_JurTankaTo
        '
        Me.txtHd_JurTankaTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHd_JurTankaTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_JurTankaTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHd_JurTankaTo.HighlightText = True
        Me.txtHd_JurTankaTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_JurTankaTo.Location = New System.Drawing.Point(596, 230)
        Me.txtHd_JurTankaTo.Name = "txtHd_JurTankaTo"
        Me.txtHd_JurTankaTo.orgDisableArrowKeys = False
        Me.txtHd_JurTankaTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SelectAll
        Me.txtHd_JurTankaTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_JurTankaTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_JurTankaTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton53})
        Me.txtHd_JurTankaTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_JurTankaTo.TabIndex = 26
        '
        'DropDownButton53
        '
        Me.DropDownButton53.Name = "DropDownButton53"
        '
        'txtHd_JurTankaFr
        '
        Me.txtHd_JurTankaFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHd_JurTankaFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_JurTankaFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHd_JurTankaFr.HighlightText = True
        Me.txtHd_JurTankaFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_JurTankaFr.Location = New System.Drawing.Point(469, 230)
        Me.txtHd_JurTankaFr.Name = "txtHd_JurTankaFr"
        Me.txtHd_JurTankaFr.orgDisableArrowKeys = False
        Me.txtHd_JurTankaFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SelectAll
        Me.txtHd_JurTankaFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_JurTankaFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_JurTankaFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton54})
        Me.txtHd_JurTankaFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_JurTankaFr.TabIndex = 25
        '
        'DropDownButton54
        '
        Me.DropDownButton54.Name = "DropDownButton54"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(574, 233)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(21, 13)
        Me.Label45.TabIndex = 189
        Me.Label45.Text = "～"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label47.Location = New System.Drawing.Point(362, 230)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(108, 19)
        Me.Label47.TabIndex = 188
        Me.Label47.Text = "完成品重量単価"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(574, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 185
        Me.Label3.Text = "を含む"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.Location = New System.Drawing.Point(362, 76)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(108, 19)
        Me.Label39.TabIndex = 184
        Me.Label39.Text = "LOTNo"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHd_LotNo
        '
        Me.txtHd_LotNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHd_LotNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtHd_LotNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHd_LotNo.DropDown.AllowDrop = False
        Me.txtHd_LotNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtHd_LotNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHd_LotNo.HighlightText = True
        Me.txtHd_LotNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHd_LotNo.Location = New System.Drawing.Point(469, 76)
        Me.txtHd_LotNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHd_LotNo.Name = "txtHd_LotNo"
        Me.txtHd_LotNo.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_LotNo.TabIndex = 9
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label64.Location = New System.Drawing.Point(7, 252)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(113, 19)
        Me.Label64.TabIndex = 179
        Me.Label64.Text = "完成品金額"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label61.Location = New System.Drawing.Point(7, 230)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(113, 19)
        Me.Label61.TabIndex = 175
        Me.Label61.Text = "完成品員数単価"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHd_JurTo
        '
        Me.txtHd_JurTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHd_JurTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_JurTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHd_JurTo.HighlightText = True
        Me.txtHd_JurTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_JurTo.Location = New System.Drawing.Point(596, 209)
        Me.txtHd_JurTo.Name = "txtHd_JurTo"
        Me.txtHd_JurTo.orgDisableArrowKeys = False
        Me.txtHd_JurTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SelectAll
        Me.txtHd_JurTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_JurTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_JurTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton19})
        Me.txtHd_JurTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_JurTo.TabIndex = 22
        '
        'DropDownButton19
        '
        Me.DropDownButton19.Name = "DropDownButton19"
        '
        'txtHd_JurFr
        '
        Me.txtHd_JurFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHd_JurFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_JurFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHd_JurFr.HighlightText = True
        Me.txtHd_JurFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_JurFr.Location = New System.Drawing.Point(469, 209)
        Me.txtHd_JurFr.Name = "txtHd_JurFr"
        Me.txtHd_JurFr.orgDisableArrowKeys = False
        Me.txtHd_JurFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SelectAll
        Me.txtHd_JurFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_JurFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_JurFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton20})
        Me.txtHd_JurFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_JurFr.TabIndex = 21
        '
        'DropDownButton20
        '
        Me.DropDownButton20.Name = "DropDownButton20"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(574, 212)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(21, 13)
        Me.Label58.TabIndex = 174
        Me.Label58.Text = "～"
        '
        'Label59
        '
        Me.Label59.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label59.Location = New System.Drawing.Point(362, 209)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(108, 19)
        Me.Label59.TabIndex = 171
        Me.Label59.Text = "完成品重量"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label54.Location = New System.Drawing.Point(7, 208)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(113, 19)
        Me.Label54.TabIndex = 167
        Me.Label54.Text = "完成品員数"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label48.Location = New System.Drawing.Point(7, 186)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(113, 19)
        Me.Label48.TabIndex = 165
        Me.Label48.Text = "完成品倉庫"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHd_Sunpou_4
        '
        Me.txtHd_Sunpou_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHd_Sunpou_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_Sunpou_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHd_Sunpou_4.HighlightText = True
        Me.txtHd_Sunpou_4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_Sunpou_4.Location = New System.Drawing.Point(469, 120)
        Me.txtHd_Sunpou_4.Name = "txtHd_Sunpou_4"
        Me.txtHd_Sunpou_4.orgDisableArrowKeys = False
        Me.txtHd_Sunpou_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SelectAll
        Me.txtHd_Sunpou_4.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHd_Sunpou_4.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHd_Sunpou_4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton16})
        Me.txtHd_Sunpou_4.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_Sunpou_4.Spin.AllowSpin = False
        Me.txtHd_Sunpou_4.TabIndex = 13
        '
        'DropDownButton16
        '
        Me.DropDownButton16.Name = "DropDownButton16"
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Location = New System.Drawing.Point(362, 120)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(108, 19)
        Me.Label46.TabIndex = 163
        Me.Label46.Text = "完成品長さ"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle_Sunpou_3_Hd
        '
        Me.lblTitle_Sunpou_3_Hd.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Sunpou_3_Hd.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Sunpou_3_Hd.Location = New System.Drawing.Point(7, 120)
        Me.lblTitle_Sunpou_3_Hd.Name = "lblTitle_Sunpou_3_Hd"
        Me.lblTitle_Sunpou_3_Hd.Size = New System.Drawing.Size(113, 19)
        Me.lblTitle_Sunpou_3_Hd.TabIndex = 161
        Me.lblTitle_Sunpou_3_Hd.Text = "完成品寸法３"
        Me.lblTitle_Sunpou_3_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyuNoKara
        '
        Me.lblJyuNoKara.AutoSize = True
        Me.lblJyuNoKara.Location = New System.Drawing.Point(562, 15)
        Me.lblJyuNoKara.Name = "lblJyuNoKara"
        Me.lblJyuNoKara.Size = New System.Drawing.Size(21, 13)
        Me.lblJyuNoKara.TabIndex = 40
        Me.lblJyuNoKara.Text = "～"
        '
        'OrderNoFromBox
        '
        Me.OrderNoFromBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.OrderNoFromBox.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.OrderNoFromBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.OrderNoFromBox.BackColor = System.Drawing.Color.White
        Me.OrderNoFromBox.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.OrderNoFromBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.OrderNoFromBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.OrderNoFromBox.ForeColor = System.Drawing.Color.Black
        Me.OrderNoFromBox.Format = "Aa9"
        Me.OrderNoFromBox.HighlightText = True
        Me.OrderNoFromBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.OrderNoFromBox.Location = New System.Drawing.Point(459, 12)
        Me.OrderNoFromBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.OrderNoFromBox.Name = "OrderNoFromBox"
        Me.OrderNoFromBox.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton13})
        Me.OrderNoFromBox.Size = New System.Drawing.Size(99, 19)
        Me.OrderNoFromBox.TabIndex = 3
        Me.OrderNoFromBox.Text = "123456789"
        '
        'DropDownButton13
        '
        Me.DropDownButton13.Name = "DropDownButton13"
        '
        'OrderNoToBox
        '
        Me.OrderNoToBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.OrderNoToBox.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.OrderNoToBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.OrderNoToBox.BackColor = System.Drawing.Color.White
        Me.OrderNoToBox.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.OrderNoToBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.OrderNoToBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.OrderNoToBox.ForeColor = System.Drawing.Color.Black
        Me.OrderNoToBox.Format = "Aa9"
        Me.OrderNoToBox.HighlightText = True
        Me.OrderNoToBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.OrderNoToBox.Location = New System.Drawing.Point(586, 12)
        Me.OrderNoToBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.OrderNoToBox.Name = "OrderNoToBox"
        Me.OrderNoToBox.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton14})
        Me.OrderNoToBox.Size = New System.Drawing.Size(99, 19)
        Me.OrderNoToBox.TabIndex = 4
        Me.OrderNoToBox.Text = "123456789"
        '
        'DropDownButton14
        '
        Me.DropDownButton14.Name = "DropDownButton14"
        '
        'txtHd_Sunpou_2
        '
        Me.txtHd_Sunpou_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHd_Sunpou_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_Sunpou_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHd_Sunpou_2.HighlightText = True
        Me.txtHd_Sunpou_2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_Sunpou_2.Location = New System.Drawing.Point(469, 98)
        Me.txtHd_Sunpou_2.Name = "txtHd_Sunpou_2"
        Me.txtHd_Sunpou_2.orgDisableArrowKeys = False
        Me.txtHd_Sunpou_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SelectAll
        Me.txtHd_Sunpou_2.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHd_Sunpou_2.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHd_Sunpou_2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtHd_Sunpou_2.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_Sunpou_2.Spin.AllowSpin = False
        Me.txtHd_Sunpou_2.TabIndex = 11
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(362, 98)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(108, 19)
        Me.Label30.TabIndex = 159
        Me.Label30.Text = "完成品寸法２"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(7, 98)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(113, 19)
        Me.Label35.TabIndex = 158
        Me.Label35.Text = "完成品寸法１"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(7, 54)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(113, 19)
        Me.Label22.TabIndex = 41
        Me.Label22.Text = "完成品"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(7, 76)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(113, 19)
        Me.Label27.TabIndex = 42
        Me.Label27.Text = "完成品名"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyuNoTitle
        '
        Me.lblJyuNoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNoTitle.Location = New System.Drawing.Point(362, 12)
        Me.lblJyuNoTitle.Name = "lblJyuNoTitle"
        Me.lblJyuNoTitle.Size = New System.Drawing.Size(97, 19)
        Me.lblJyuNoTitle.TabIndex = 39
        Me.lblJyuNoTitle.Text = "受注No"
        Me.lblJyuNoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(7, 10)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(113, 19)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "状況"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(7, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(113, 19)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "伝票No"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(7, 142)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "事業所"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(362, 165)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(108, 19)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(7, 164)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(113, 19)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "部課"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMemoHukumu
        '
        Me.lblMemoHukumu.AutoSize = True
        Me.lblMemoHukumu.Location = New System.Drawing.Point(632, 190)
        Me.lblMemoHukumu.Name = "lblMemoHukumu"
        Me.lblMemoHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblMemoHukumu.TabIndex = 13
        Me.lblMemoHukumu.Text = "を含む"
        '
        'lblMemoTitle
        '
        Me.lblMemoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMemoTitle.Location = New System.Drawing.Point(362, 187)
        Me.lblMemoTitle.Name = "lblMemoTitle"
        Me.lblMemoTitle.Size = New System.Drawing.Size(108, 19)
        Me.lblMemoTitle.TabIndex = 0
        Me.lblMemoTitle.Text = "メモ"
        Me.lblMemoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtMemo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtMemo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMemo.DropDown.AllowDrop = False
        Me.txtMemo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtMemo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtMemo.HighlightText = True
        Me.txtMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMemo.Location = New System.Drawing.Point(469, 187)
        Me.txtMemo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(150, 19)
        Me.txtMemo.TabIndex = 18
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(7, 274)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(113, 19)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "入力者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Location = New System.Drawing.Point(530, 168)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRm.TabIndex = 8
        Me.lblTanRm.Text = "担当略名"
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(469, 165)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtTanCd.TabIndex = 16
        Me.txtTanCd.Text = "1234"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.pnlTab3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(755, 522)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "抜粋条件(明細情報)"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlTab3
        '
        Me.pnlTab3.Controls.Add(Me.pnlMeisaiOff)
        Me.pnlTab3.Controls.Add(Me.Label43)
        Me.pnlTab3.Controls.Add(Me.Label44)
        Me.pnlTab3.Controls.Add(Me.txtLotNo)
        Me.pnlTab3.Controls.Add(Me.txtN_SoukoCd)
        Me.pnlTab3.Controls.Add(Me.lblN_SoukoRm)
        Me.pnlTab3.Controls.Add(Me.Label40)
        Me.pnlTab3.Controls.Add(Me.txtZ_SoukoCd)
        Me.pnlTab3.Controls.Add(Me.lblZ_SoukoRm)
        Me.pnlTab3.Controls.Add(Me.Label38)
        Me.pnlTab3.Controls.Add(Me.Label94)
        Me.pnlTab3.Controls.Add(Me.Label93)
        Me.pnlTab3.Controls.Add(Me.Label13)
        Me.pnlTab3.Controls.Add(Me.txtN_KinTo)
        Me.pnlTab3.Controls.Add(Me.txtN_TankaTo)
        Me.pnlTab3.Controls.Add(Me.txtN_InsuTo)
        Me.pnlTab3.Controls.Add(Me.txtN_JurTo)
        Me.pnlTab3.Controls.Add(Me.txtN_JurFr)
        Me.pnlTab3.Controls.Add(Me.Label85)
        Me.pnlTab3.Controls.Add(Me.Label86)
        Me.pnlTab3.Controls.Add(Me.txtN_InsuFr)
        Me.pnlTab3.Controls.Add(Me.Label87)
        Me.pnlTab3.Controls.Add(Me.txtN_TankaFr)
        Me.pnlTab3.Controls.Add(Me.Label88)
        Me.pnlTab3.Controls.Add(Me.txtN_KinFr)
        Me.pnlTab3.Controls.Add(Me.Label89)
        Me.pnlTab3.Controls.Add(Me.Label90)
        Me.pnlTab3.Controls.Add(Me.Label91)
        Me.pnlTab3.Controls.Add(Me.Label92)
        Me.pnlTab3.Controls.Add(Me.txtZ_KinTo)
        Me.pnlTab3.Controls.Add(Me.txtZ_TankaTo)
        Me.pnlTab3.Controls.Add(Me.txtZ_InsuTo)
        Me.pnlTab3.Controls.Add(Me.txtZ_JurTo)
        Me.pnlTab3.Controls.Add(Me.txtZ_JurFr)
        Me.pnlTab3.Controls.Add(Me.Label72)
        Me.pnlTab3.Controls.Add(Me.Label73)
        Me.pnlTab3.Controls.Add(Me.txtZ_InsuFr)
        Me.pnlTab3.Controls.Add(Me.Label76)
        Me.pnlTab3.Controls.Add(Me.txtZ_TankaFr)
        Me.pnlTab3.Controls.Add(Me.Label77)
        Me.pnlTab3.Controls.Add(Me.txtZ_KinFr)
        Me.pnlTab3.Controls.Add(Me.Label80)
        Me.pnlTab3.Controls.Add(Me.Label81)
        Me.pnlTab3.Controls.Add(Me.Label83)
        Me.pnlTab3.Controls.Add(Me.Label84)
        Me.pnlTab3.Controls.Add(Me.txtN_Sunpou_4)
        Me.pnlTab3.Controls.Add(Me.Label68)
        Me.pnlTab3.Controls.Add(Me.txtN_Sunpou_3)
        Me.pnlTab3.Controls.Add(Me.lblTitle_Sunpou_3_N)
        Me.pnlTab3.Controls.Add(Me.txtN_Sunpou_2)
        Me.pnlTab3.Controls.Add(Me.Label70)
        Me.pnlTab3.Controls.Add(Me.txtN_Sunpou_1)
        Me.pnlTab3.Controls.Add(Me.Label71)
        Me.pnlTab3.Controls.Add(Me.txtZ_Sunpou_4)
        Me.pnlTab3.Controls.Add(Me.Label9)
        Me.pnlTab3.Controls.Add(Me.txtZ_Sunpou_3)
        Me.pnlTab3.Controls.Add(Me.lblTitle_Sunpou_3_Z)
        Me.pnlTab3.Controls.Add(Me.txtZ_Sunpou_2)
        Me.pnlTab3.Controls.Add(Me.Label66)
        Me.pnlTab3.Controls.Add(Me.txtZ_Sunpou_1)
        Me.pnlTab3.Controls.Add(Me.Label67)
        Me.pnlTab3.Controls.Add(Me.txtK_Sunpou_4)
        Me.pnlTab3.Controls.Add(Me.Label7)
        Me.pnlTab3.Controls.Add(Me.txtK_Sunpou_3)
        Me.pnlTab3.Controls.Add(Me.lblTitle_Sunpou_3_K)
        Me.pnlTab3.Controls.Add(Me.txtK_Sunpou_2)
        Me.pnlTab3.Controls.Add(Me.Label31)
        Me.pnlTab3.Controls.Add(Me.txtK_Sunpou_1)
        Me.pnlTab3.Controls.Add(Me.Label32)
        Me.pnlTab3.Controls.Add(Me.txtK_KinTo)
        Me.pnlTab3.Controls.Add(Me.txtK_TankaTo)
        Me.pnlTab3.Controls.Add(Me.txtHinCd)
        Me.pnlTab3.Controls.Add(Me.txtK_InsuTo)
        Me.pnlTab3.Controls.Add(Me.txtK_JurTo)
        Me.pnlTab3.Controls.Add(Me.txtSirskCd)
        Me.pnlTab3.Controls.Add(Me.txtK_SoukoCd)
        Me.pnlTab3.Controls.Add(Me.pnlMark)
        Me.pnlTab3.Controls.Add(Me.Label55)
        Me.pnlTab3.Controls.Add(Me.SpecTextBox)
        Me.pnlTab3.Controls.Add(Me.Label57)
        Me.pnlTab3.Controls.Add(Me.txtK_JurFr)
        Me.pnlTab3.Controls.Add(Me.Label33)
        Me.pnlTab3.Controls.Add(Me.ProductTypeComboBox)
        Me.pnlTab3.Controls.Add(Me.Label79)
        Me.pnlTab3.Controls.Add(Me.txtK_InsuFr)
        Me.pnlTab3.Controls.Add(Me.Label78)
        Me.pnlTab3.Controls.Add(Me.txtK_TankaFr)
        Me.pnlTab3.Controls.Add(Me.lblCaseSurKara)
        Me.pnlTab3.Controls.Add(Me.txtK_KinFr)
        Me.pnlTab3.Controls.Add(Me.txtBikou)
        Me.pnlTab3.Controls.Add(Me.Label56)
        Me.pnlTab3.Controls.Add(Me.Label24)
        Me.pnlTab3.Controls.Add(Me.lblK_SoukoRm)
        Me.pnlTab3.Controls.Add(Me.Label25)
        Me.pnlTab3.Controls.Add(Me.lblSirskRm)
        Me.pnlTab3.Controls.Add(Me.lblCaseSurTitle)
        Me.pnlTab3.Controls.Add(Me.lblHinRmFr)
        Me.pnlTab3.Controls.Add(Me.Label28)
        Me.pnlTab3.Controls.Add(Me.Label36)
        Me.pnlTab3.Controls.Add(Me.Label29)
        Me.pnlTab3.Controls.Add(Me.lblSirskTitle)
        Me.pnlTab3.Controls.Add(Me.Label34)
        Me.pnlTab3.Controls.Add(Me.Label82)
        Me.pnlTab3.Controls.Add(Me.Label37)
        Me.pnlTab3.Controls.Add(Me.lblSoukoTitle)
        Me.pnlTab3.Controls.Add(Me.lblHinNm2Title)
        Me.pnlTab3.Controls.Add(Me.txtHinmei)
        Me.pnlTab3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab3.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab3.Name = "pnlTab3"
        Me.pnlTab3.Size = New System.Drawing.Size(749, 516)
        Me.pnlTab3.TabIndex = 0
        '
        'pnlMeisaiOff
        '
        Me.pnlMeisaiOff.BackColor = System.Drawing.Color.Gray
        Me.pnlMeisaiOff.Controls.Add(Me.lblMeisaiOff)
        Me.pnlMeisaiOff.Location = New System.Drawing.Point(414, 333)
        Me.pnlMeisaiOff.Name = "pnlMeisaiOff"
        Me.pnlMeisaiOff.Size = New System.Drawing.Size(205, 33)
        Me.pnlMeisaiOff.TabIndex = 220
        Me.pnlMeisaiOff.Visible = False
        '
        'lblMeisaiOff
        '
        Me.lblMeisaiOff.ForeColor = System.Drawing.Color.White
        Me.lblMeisaiOff.Location = New System.Drawing.Point(3, 24)
        Me.lblMeisaiOff.Name = "lblMeisaiOff"
        Me.lblMeisaiOff.Size = New System.Drawing.Size(245, 13)
        Me.lblMeisaiOff.TabIndex = 0
        Me.lblMeisaiOff.Text = "合計表（完成品）では明細情報の指定ができません"
        Me.lblMeisaiOff.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(208, 57)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(49, 13)
        Me.Label43.TabIndex = 219
        Me.Label43.Text = "を含む"
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label44.Location = New System.Drawing.Point(6, 54)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(97, 19)
        Me.Label44.TabIndex = 218
        Me.Label44.Text = "LOTNo"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLotNo
        '
        Me.txtLotNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtLotNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtLotNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLotNo.DropDown.AllowDrop = False
        Me.txtLotNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtLotNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtLotNo.HighlightText = True
        Me.txtLotNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtLotNo.Location = New System.Drawing.Point(103, 54)
        Me.txtLotNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtLotNo.Name = "txtLotNo"
        Me.txtLotNo.Size = New System.Drawing.Size(99, 19)
        Me.txtLotNo.TabIndex = 3
        '
        'txtN_SoukoCd
        '
        Me.txtN_SoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtN_SoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtN_SoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtN_SoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtN_SoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_SoukoCd.Format = "Aa9#"
        Me.txtN_SoukoCd.HighlightText = True
        Me.txtN_SoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_SoukoCd.Location = New System.Drawing.Point(101, 347)
        Me.txtN_SoukoCd.MaxLength = 4
        Me.txtN_SoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtN_SoukoCd.Name = "txtN_SoukoCd"
        Me.txtN_SoukoCd.orgInvalidCdClear = True
        Me.txtN_SoukoCd.orgLabelNm1 = Nothing
        Me.txtN_SoukoCd.orgLabelNm2 = Nothing
        Me.txtN_SoukoCd.orgLabelRm = Me.lblN_SoukoRm
        Me.txtN_SoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtN_SoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtN_SoukoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtN_SoukoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtN_SoukoCd.orgNeedKeyDownSansyo = True
        Me.txtN_SoukoCd.orgNeedValidCheck = True
        Me.txtN_SoukoCd.orgNeedZaikoYou = False
        Me.txtN_SoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtN_SoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtN_SoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtN_SoukoCd.TabIndex = 30
        Me.txtN_SoukoCd.Text = "1234"
        '
        'lblN_SoukoRm
        '
        Me.lblN_SoukoRm.AutoSize = True
        Me.lblN_SoukoRm.Location = New System.Drawing.Point(162, 350)
        Me.lblN_SoukoRm.Name = "lblN_SoukoRm"
        Me.lblN_SoukoRm.Size = New System.Drawing.Size(77, 13)
        Me.lblN_SoukoRm.TabIndex = 216
        Me.lblN_SoukoRm.Text = "入庫倉庫名"
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label40.Location = New System.Drawing.Point(5, 347)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(97, 19)
        Me.Label40.TabIndex = 215
        Me.Label40.Text = "入庫倉庫"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZ_SoukoCd
        '
        Me.txtZ_SoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZ_SoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtZ_SoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZ_SoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Standard
        Me.txtZ_SoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_SoukoCd.Format = "Aa9#"
        Me.txtZ_SoukoCd.HighlightText = True
        Me.txtZ_SoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_SoukoCd.Location = New System.Drawing.Point(103, 220)
        Me.txtZ_SoukoCd.MaxLength = 4
        Me.txtZ_SoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZ_SoukoCd.Name = "txtZ_SoukoCd"
        Me.txtZ_SoukoCd.orgInvalidCdClear = True
        Me.txtZ_SoukoCd.orgLabelNm1 = Nothing
        Me.txtZ_SoukoCd.orgLabelNm2 = Nothing
        Me.txtZ_SoukoCd.orgLabelRm = Me.lblZ_SoukoRm
        Me.txtZ_SoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtZ_SoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtZ_SoukoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtZ_SoukoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtZ_SoukoCd.orgNeedKeyDownSansyo = True
        Me.txtZ_SoukoCd.orgNeedValidCheck = True
        Me.txtZ_SoukoCd.orgNeedZaikoYou = False
        Me.txtZ_SoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtZ_SoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtZ_SoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtZ_SoukoCd.TabIndex = 17
        Me.txtZ_SoukoCd.Text = "1234"
        '
        'lblZ_SoukoRm
        '
        Me.lblZ_SoukoRm.AutoSize = True
        Me.lblZ_SoukoRm.Location = New System.Drawing.Point(164, 223)
        Me.lblZ_SoukoRm.Name = "lblZ_SoukoRm"
        Me.lblZ_SoukoRm.Size = New System.Drawing.Size(77, 13)
        Me.lblZ_SoukoRm.TabIndex = 213
        Me.lblZ_SoukoRm.Text = "材料倉庫名"
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label38.Location = New System.Drawing.Point(7, 220)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(97, 19)
        Me.Label38.TabIndex = 212
        Me.Label38.Text = "材料倉庫"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(23, 331)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(63, 13)
        Me.Label94.TabIndex = 210
        Me.Label94.Text = "（入庫）"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(23, 204)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(63, 13)
        Me.Label93.TabIndex = 209
        Me.Label93.Text = "（材料）"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(17, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 13)
        Me.Label13.TabIndex = 208
        Me.Label13.Text = "（構成品）"
        '
        'txtN_KinTo
        '
        Me.txtN_KinTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtN_KinTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_KinTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_KinTo.HighlightText = True
    End Sub

End Class
