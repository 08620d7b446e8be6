Imports GrapeCity.Win

Partial Class OrderSearchForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()

        chkTekiyou.Text = "摘要行を出力する"
        chkTekiyou.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Label13.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label13.Location = New Drawing.Point(362, 211)
        Label13.Name = "Label13"
        Label13.Size = New Drawing.Size(78, 19)
        Label13.TabIndex = 28
        Label13.Text = "摘要行"
        Label13.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyuNoKara
        '
        lblJyuNoKara.AutoSize = True
        lblJyuNoKara.Location = New Drawing.Point(187, 39)
        lblJyuNoKara.Name = "lblJyuNoKara"
        lblJyuNoKara.Size = New Drawing.Size(21, 13)
        lblJyuNoKara.TabIndex = 26
        lblJyuNoKara.Text = "～"
        '
        'lblJyuNoTitle
        '
        lblJyuNoTitle.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblJyuNoTitle.Location = New Drawing.Point(7, 36)
        lblJyuNoTitle.Name = "lblJyuNoTitle"
        lblJyuNoTitle.Size = New Drawing.Size(77, 19)
        lblJyuNoTitle.TabIndex = 23
        lblJyuNoTitle.Text = "受注No"
        lblJyuNoTitle.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'txtJyuNoFr
        '
        txtJyuNoFr.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtJyuNoFr.AcceptsTabChar = Editors.TabCharMode.NoControl
        txtJyuNoFr.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtJyuNoFr, Editors.EditBase).BackColor = Drawing.Color.White
        DirectCast(txtJyuNoFr, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.TopRight
        txtJyuNoFr.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtJyuNoFr.FlatStyle = Editors.FlatStyleEx.Popup
        DirectCast(txtJyuNoFr, Editors.EditBase).ForeColor = Drawing.Color.Black
        txtJyuNoFr.Format = "Aa9"
        txtJyuNoFr.HighlightText = True
        DirectCast(txtJyuNoFr, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtJyuNoFr, Control).Location = New Drawing.Point(84, 36)
        txtJyuNoFr.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtJyuNoFr, Control).Name = "txtJyuNoFr"
        txtJyuNoFr.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton13})
        DirectCast(txtJyuNoFr, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtJyuNoFr, Control).TabIndex = 2
        txtJyuNoFr.Text = "123456789"
        DirectCast(DropDownButton13, Editors.SideButtonBase).Name = "DropDownButton13"
        '
        'txtJyuNoTo
        '
        txtJyuNoTo.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtJyuNoTo.AcceptsTabChar = Editors.TabCharMode.NoControl
        txtJyuNoTo.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtJyuNoTo, Editors.EditBase).BackColor = Drawing.Color.White
        DirectCast(txtJyuNoTo, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.TopRight
        txtJyuNoTo.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtJyuNoTo.FlatStyle = Editors.FlatStyleEx.Popup
        DirectCast(txtJyuNoTo, Editors.EditBase).ForeColor = Drawing.Color.Black
        txtJyuNoTo.Format = "Aa9"
        txtJyuNoTo.HighlightText = True
        DirectCast(txtJyuNoTo, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtJyuNoTo, Control).Location = New Drawing.Point(211, 36)
        txtJyuNoTo.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtJyuNoTo, Control).Name = "txtJyuNoTo"
        txtJyuNoTo.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton14})
        DirectCast(txtJyuNoTo, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtJyuNoTo, Control).TabIndex = 3
        txtJyuNoTo.Text = "123456789"
        DirectCast(DropDownButton14, Editors.SideButtonBase).Name = "DropDownButton14"
        '
        'Label23
        '
        Label23.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label23.Location = New Drawing.Point(7, 14)
        Label23.Name = "Label23"
        Label23.Size = New Drawing.Size(77, 19)
        Label23.TabIndex = 1
        Label23.Text = "伝区"
        Label23.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'txtKinTo
        '
        txtKinTo.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtKinTo.ContentAlignment = Drawing.ContentAlignment.MiddleRight
        DirectCast(txtKinTo, Editors.FieldsEditorControl).FlatStyle = Editors.FlatStyleEx.Popup
        txtKinTo.HighlightText = True
        DirectCast(txtKinTo, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtKinTo, Control).Location = New Drawing.Point(566, 145)
        DirectCast(txtKinTo, Control).Name = "txtKinTo"
        txtKinTo.orgDisableArrowKeys = False
        txtKinTo.orgInvalidValueAction = Editors.ValueProcessOption.Revert
        txtKinTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        txtKinTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        txtKinTo.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton10})
        DirectCast(txtKinTo, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtKinTo, Control).TabIndex = 15
        DirectCast(DropDownButton10, Editors.SideButtonBase).Name = "DropDownButton10"
        '
        'cboDenkuRm
        '
        cboDenkuRm.AcceptsCrLf = Editors.CrLfMode.NoControl
        cboDenkuRm.BackColor = Drawing.Color.White
        DirectCast(cboDenkuRm, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        DirectCast(cboDenkuRm.DropDown, Editors.DropDown).AllowResize = False
        cboDenkuRm.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        cboDenkuRm.FlatStyle = Editors.FlatStyleEx.Popup
        cboDenkuRm.ForeColor = Drawing.Color.Black
        DirectCast(cboDenkuRm, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Off
        cboDenkuRm.ListHeaderPane.Visible = False
        DirectCast(cboDenkuRm, Control).Location = New Drawing.Point(84, 14)
        DirectCast(cboDenkuRm, Control).Name = "cboDenkuRm"
        DirectCast(cboDenkuRm, Editors.EditBase).Padding = New Windows.Forms.Padding(1, 0, 1, 1)
        DirectCast(cboDenkuRm, Control).Size = New Drawing.Size(126, 19)
        DirectCast(cboDenkuRm, Control).TabIndex = 0
        '
        'txtTankaTo
        '
        txtTankaTo.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtTankaTo.ContentAlignment = Drawing.ContentAlignment.MiddleRight
        DirectCast(txtTankaTo, Editors.FieldsEditorControl).FlatStyle = Editors.FlatStyleEx.Popup
        txtTankaTo.HighlightText = True
        DirectCast(txtTankaTo, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtTankaTo, Control).Location = New Drawing.Point(210, 167)
        DirectCast(txtTankaTo, Control).Name = "txtTankaTo"
        txtTankaTo.orgDisableArrowKeys = False
        txtTankaTo.orgInvalidValueAction = Editors.ValueProcessOption.Revert
        txtTankaTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        txtTankaTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        txtTankaTo.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton9})
        DirectCast(txtTankaTo, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtTankaTo, Control).TabIndex = 17
        DirectCast(DropDownButton9, Editors.SideButtonBase).Name = "DropDownButton9"
        '
        'txtHinCdFr
        '
        txtHinCdFr.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtHinCdFr.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtHinCdFr, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtHinCdFr.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtHinCdFr.FlatStyle = Editors.FlatStyleEx.Popup
        txtHinCdFr.Format = "Aa9#"
        txtHinCdFr.HighlightText = True
        DirectCast(txtHinCdFr, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtHinCdFr, Control).Location = New Drawing.Point(84, 57)
        txtHinCdFr.MaxLength = 20
        txtHinCdFr.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtHinCdFr, Control).Name = "txtHinCdFr"
        txtHinCdFr.orgInvalidCdClear = True
        txtHinCdFr.orgLabelNm1 = Nothing
        txtHinCdFr.orgLabelNm2 = Nothing
        txtHinCdFr.orgLabelRm = lblHinRmFr
        txtHinCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        txtHinCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        txtHinCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        txtHinCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        txtHinCdFr.orgNeedKeyDownSansyo = True
        txtHinCdFr.orgNeedValidCheck = True
        txtHinCdFr.orgNeedZaikoYou = False
        txtHinCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        txtHinCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        DirectCast(txtHinCdFr, Control).Size = New Drawing.Size(175, 19)
        DirectCast(txtHinCdFr, Control).TabIndex = 4
        txtHinCdFr.Text = "12345678901234567890"
        '
        'lblHinRmFr
        '
        lblHinRmFr.AutoSize = True
        lblHinRmFr.Location = New Drawing.Point(263, 60)
        lblHinRmFr.Name = "lblHinRmFr"
        lblHinRmFr.Size = New Drawing.Size(147, 13)
        lblHinRmFr.TabIndex = 10
        lblHinRmFr.Text = "商品略名ＱＫＫＫＫＱ"
        '
        'txtInsuTo
        '
        txtInsuTo.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtInsuTo.ContentAlignment = Drawing.ContentAlignment.MiddleRight
        DirectCast(txtInsuTo, Editors.FieldsEditorControl).FlatStyle = Editors.FlatStyleEx.Popup
        txtInsuTo.HighlightText = True
        DirectCast(txtInsuTo, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtInsuTo, Control).Location = New Drawing.Point(210, 123)
        DirectCast(txtInsuTo, Control).Name = "txtInsuTo"
        txtInsuTo.orgDisableArrowKeys = False
        txtInsuTo.orgInvalidValueAction = Editors.ValueProcessOption.Revert
        txtInsuTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        txtInsuTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        txtInsuTo.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton8})
        DirectCast(txtInsuTo, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtInsuTo, Control).TabIndex = 10
        DirectCast(DropDownButton8, Editors.SideButtonBase).Name = "DropDownButton8"
        '
        'txtJurTo
        '
        txtJurTo.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtJurTo.ContentAlignment = Drawing.ContentAlignment.MiddleRight
        DirectCast(txtJurTo, Editors.FieldsEditorControl).FlatStyle = Editors.FlatStyleEx.Popup
        txtJurTo.HighlightText = True
        DirectCast(txtJurTo, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtJurTo, Control).Location = New Drawing.Point(210, 145)
        DirectCast(txtJurTo, Control).Name = "txtJurTo"
        txtJurTo.orgDisableArrowKeys = False
        txtJurTo.orgInvalidValueAction = Editors.ValueProcessOption.Revert
        txtJurTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        txtJurTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        txtJurTo.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton6})
        DirectCast(txtJurTo, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtJurTo, Control).TabIndex = 13
        DirectCast(DropDownButton6, Editors.SideButtonBase).Name = "DropDownButton6"
        '
        'txtSirskCd
        '
        txtSirskCd.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtSirskCd.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtSirskCd, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtSirskCd.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtSirskCd.FlatStyle = Editors.FlatStyleEx.Popup
        txtSirskCd.Format = "Aa9#"
        txtSirskCd.HighlightText = True
        DirectCast(txtSirskCd, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtSirskCd, Control).Location = New Drawing.Point(439, 167)
        txtSirskCd.MaxLength = 14
        txtSirskCd.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtSirskCd, Control).Name = "txtSirskCd"
        txtSirskCd.orgInvalidCdClear = True
        txtSirskCd.orgLabelNm1 = Nothing
        txtSirskCd.orgLabelNm2 = Nothing
        txtSirskCd.orgLabelRm = lblSirskRm
        txtSirskCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        txtSirskCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        txtSirskCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        txtSirskCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        txtSirskCd.orgNeedKeyDownSansyo = True
        txtSirskCd.orgNeedValidCheck = True
        txtSirskCd.orgNeedZaikoYou = False
        txtSirskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        txtSirskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
        DirectCast(txtSirskCd, Control).Size = New Drawing.Size(126, 19)
        DirectCast(txtSirskCd, Control).TabIndex = 18
        txtSirskCd.Text = "12345678901234"
        '
        'lblSirskRm
        '
        lblSirskRm.AutoSize = True
        lblSirskRm.Location = New Drawing.Point(566, 170)
        lblSirskRm.Name = "lblSirskRm"
        lblSirskRm.Size = New Drawing.Size(147, 13)
        lblSirskRm.TabIndex = 10
        lblSirskRm.Text = "仕入先略名ＫＫＫＫＱ"
        '
        'txtSoukoCd
        '
        txtSoukoCd.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtSoukoCd.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtSoukoCd, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtSoukoCd.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtSoukoCd.FlatStyle = Editors.FlatStyleEx.Popup
        txtSoukoCd.Format = "Aa9#"
        txtSoukoCd.HighlightText = True
        DirectCast(txtSoukoCd, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtSoukoCd, Control).Location = New Drawing.Point(439, 14)
        txtSoukoCd.MaxLength = 4
        txtSoukoCd.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtSoukoCd, Control).Name = "txtSoukoCd"
        txtSoukoCd.orgInvalidCdClear = True
        txtSoukoCd.orgLabelNm1 = Nothing
        txtSoukoCd.orgLabelNm2 = Nothing
        txtSoukoCd.orgLabelRm = lblSoukoNm
        txtSoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        txtSoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        txtSoukoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        txtSoukoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        txtSoukoCd.orgNeedKeyDownSansyo = True
        txtSoukoCd.orgNeedValidCheck = True
        txtSoukoCd.orgNeedZaikoYou = False
        txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        DirectCast(txtSoukoCd, Control).Size = New Drawing.Size(55, 19)
        DirectCast(txtSoukoCd, Control).TabIndex = 1
        txtSoukoCd.Text = "1234"
        '
        'lblSoukoNm
        '
        lblSoukoNm.AutoSize = True
        lblSoukoNm.Location = New Drawing.Point(498, 17)
        lblSoukoNm.Name = "lblSoukoNm"
        lblSoukoNm.Size = New Drawing.Size(49, 13)
        lblSoukoNm.TabIndex = 12
        lblSoukoNm.Text = "倉庫名"
        '
        'pnlMark
        '
        pnlMark.Controls.Add(radMarkAll)
        pnlMark.Controls.Add(radMarkNasi)
        pnlMark.Controls.Add(radMarkAri)
        pnlMark.Location = New Drawing.Point(439, 189)
        pnlMark.Name = "pnlMark"
        pnlMark.Size = New Drawing.Size(229, 19)
        pnlMark.TabIndex = 20
        '
        'radMarkAll
        '
        radMarkAll.AutoSize = True
        radMarkAll.Location = New Drawing.Point(16, 1)
        radMarkAll.Name = "radMarkAll"
        radMarkAll.Size = New Drawing.Size(53, 17)
        radMarkAll.TabIndex = 21
        radMarkAll.TabStop = True
        radMarkAll.Text = "全て"
        radMarkAll.UseVisualStyleBackColor = True
        '
        'radMarkNasi
        '
        radMarkNasi.AutoSize = True
        radMarkNasi.Location = New Drawing.Point(154, 1)
        radMarkNasi.Name = "radMarkNasi"
        radMarkNasi.Size = New Drawing.Size(53, 17)
        radMarkNasi.TabIndex = 23
        radMarkNasi.TabStop = True
        radMarkNasi.Text = "なし"
        radMarkNasi.UseVisualStyleBackColor = True
        '
        'radMarkAri
        '
        radMarkAri.AutoSize = True
        radMarkAri.Location = New Drawing.Point(85, 1)
        radMarkAri.Name = "radMarkAri"
        radMarkAri.Size = New Drawing.Size(53, 17)
        radMarkAri.TabIndex = 22
        radMarkAri.TabStop = True
        radMarkAri.Text = "あり"
        radMarkAri.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Label55.AutoSize = True
        Label55.Location = New Drawing.Point(237, 192)
        Label55.Name = "Label55"
        Label55.Size = New Drawing.Size(49, 13)
        Label55.TabIndex = 22
        Label55.Text = "を含む"
        '
        'txtKikaku
        '
        txtKikaku.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtKikaku.AcceptsTabChar = Editors.TabCharMode.NoControl
        DirectCast(txtKikaku, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtKikaku.DropDown.AllowDrop = False
        txtKikaku.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtKikaku.FlatStyle = Editors.FlatStyleEx.Popup
        txtKikaku.HighlightText = True
        DirectCast(txtKikaku, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Hiragana
        DirectCast(txtKikaku, Control).Location = New Drawing.Point(439, 79)
        txtKikaku.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtKikaku, Control).Name = "txtKikaku"
        DirectCast(txtKikaku, Control).Size = New Drawing.Size(150, 19)
        DirectCast(txtKikaku, Control).TabIndex = 6
        '
        'Label57
        '
        Label57.AutoSize = True
        Label57.Location = New Drawing.Point(595, 82)
        Label57.Name = "Label57"
        Label57.Size = New Drawing.Size(49, 13)
        Label57.TabIndex = 16
        Label57.Text = "を含む"
        '
        'txtJurFr
        '
        txtJurFr.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtJurFr.ContentAlignment = Drawing.ContentAlignment.MiddleRight
        DirectCast(txtJurFr, Editors.FieldsEditorControl).FlatStyle = Editors.FlatStyleEx.Popup
        txtJurFr.HighlightText = True
        DirectCast(txtJurFr, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtJurFr, Control).Location = New Drawing.Point(83, 145)
        DirectCast(txtJurFr, Control).Name = "txtJurFr"
        txtJurFr.orgDisableArrowKeys = False
        txtJurFr.orgInvalidValueAction = Editors.ValueProcessOption.Revert
        txtJurFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        txtJurFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        txtJurFr.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton3})
        DirectCast(txtJurFr, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtJurFr, Control).TabIndex = 12
        DirectCast(DropDownButton3, Editors.SideButtonBase).Name = "DropDownButton3"
        '
        'Label33
        '
        Label33.AutoSize = True
        Label33.Location = New Drawing.Point(542, 148)
        Label33.Name = "Label33"
        Label33.Size = New Drawing.Size(21, 13)
        Label33.TabIndex = 14
        Label33.Text = "～"
        '
        'cboHinSyuRm
        '
        cboHinSyuRm.AcceptsCrLf = Editors.CrLfMode.NoControl
        DirectCast(cboHinSyuRm, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        DirectCast(cboHinSyuRm.DropDown, Editors.DropDown).AllowResize = False
        cboHinSyuRm.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        cboHinSyuRm.FlatStyle = Editors.FlatStyleEx.Popup
        cboHinSyuRm.ForeColor = Drawing.Color.Black
        DirectCast(cboHinSyuRm, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Off
        cboHinSyuRm.ListHeaderPane.Visible = False
        DirectCast(cboHinSyuRm, Control).Location = New Drawing.Point(439, 123)
        DirectCast(cboHinSyuRm, Control).Name = "cboHinSyuRm"
        DirectCast(cboHinSyuRm, Editors.EditBase).Padding = New Windows.Forms.Padding(1, 0, 1, 1)
        DirectCast(cboHinSyuRm, Control).Size = New Drawing.Size(71, 19)
        DirectCast(cboHinSyuRm, Control).TabIndex = 11
        '
        'Label79
        '
        Label79.AutoSize = True
        Label79.Location = New Drawing.Point(188, 170)
        Label79.Name = "Label79"
        Label79.Size = New Drawing.Size(21, 13)
        Label79.TabIndex = 14
        Label79.Text = "～"
        '
        'txtInsuFr
        '
        txtInsuFr.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtInsuFr.ContentAlignment = Drawing.ContentAlignment.MiddleRight
        DirectCast(txtInsuFr, Editors.FieldsEditorControl).FlatStyle = Editors.FlatStyleEx.Popup
        txtInsuFr.HighlightText = True
        DirectCast(txtInsuFr, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtInsuFr, Control).Location = New Drawing.Point(83, 123)
        DirectCast(txtInsuFr, Control).Name = "txtInsuFr"
        txtInsuFr.orgDisableArrowKeys = False
        txtInsuFr.orgInvalidValueAction = Editors.ValueProcessOption.Revert
        txtInsuFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        txtInsuFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        txtInsuFr.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton4})
        DirectCast(txtInsuFr, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtInsuFr, Control).TabIndex = 9
        DirectCast(DropDownButton4, Editors.SideButtonBase).Name = "DropDownButton4"
        '
        'Label78
        '
        Label78.AutoSize = True
        Label78.Location = New Drawing.Point(188, 126)
        Label78.Name = "Label78"
        Label78.Size = New Drawing.Size(21, 13)
        Label78.TabIndex = 14
        Label78.Text = "～"
        '
        'txtTankaFr
        '
        txtTankaFr.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtTankaFr.ContentAlignment = Drawing.ContentAlignment.MiddleRight
        DirectCast(txtTankaFr, Editors.FieldsEditorControl).FlatStyle = Editors.FlatStyleEx.Popup
        txtTankaFr.HighlightText = True
        DirectCast(txtTankaFr, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtTankaFr, Control).Location = New Drawing.Point(83, 167)
        DirectCast(txtTankaFr, Control).Name = "txtTankaFr"
        txtTankaFr.orgDisableArrowKeys = False
        txtTankaFr.orgInvalidValueAction = Editors.ValueProcessOption.Revert
        txtTankaFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        txtTankaFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        txtTankaFr.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton5})
        DirectCast(txtTankaFr, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtTankaFr, Control).TabIndex = 16
        DirectCast(DropDownButton5, Editors.SideButtonBase).Name = "DropDownButton5"
        '
        'lblCaseSurKara
        '
        lblCaseSurKara.AutoSize = True
        lblCaseSurKara.Location = New Drawing.Point(188, 148)
        lblCaseSurKara.Name = "lblCaseSurKara"
        lblCaseSurKara.Size = New Drawing.Size(21, 13)
        lblCaseSurKara.TabIndex = 14
        lblCaseSurKara.Text = "～"
        '
        'txtKinFr
        '
        txtKinFr.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtKinFr.ContentAlignment = Drawing.ContentAlignment.MiddleRight
        DirectCast(txtKinFr, Editors.FieldsEditorControl).FlatStyle = Editors.FlatStyleEx.Popup
        txtKinFr.HighlightText = True
        DirectCast(txtKinFr, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtKinFr, Control).Location = New Drawing.Point(439, 145)
        DirectCast(txtKinFr, Control).Name = "txtKinFr"
        txtKinFr.orgDisableArrowKeys = False
        txtKinFr.orgInvalidValueAction = Editors.ValueProcessOption.Revert
        txtKinFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        txtKinFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        txtKinFr.SideButtons.AddRange(New Editors.SideButtonBase() {DropDownButton7})
        DirectCast(txtKinFr, Control).Size = New Drawing.Size(99, 19)
        DirectCast(txtKinFr, Control).TabIndex = 14
        DirectCast(DropDownButton7, Editors.SideButtonBase).Name = "DropDownButton7"
        '
        'txtBikou
        '
        txtBikou.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtBikou.AcceptsTabChar = Editors.TabCharMode.NoControl
        DirectCast(txtBikou, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtBikou.DropDown.AllowDrop = False
        txtBikou.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtBikou.FlatStyle = Editors.FlatStyleEx.Popup
        txtBikou.HighlightText = True
        DirectCast(txtBikou, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Hiragana
        DirectCast(txtBikou, Control).Location = New Drawing.Point(83, 189)
        txtBikou.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtBikou, Control).Name = "txtBikou"
        DirectCast(txtBikou, Control).Size = New Drawing.Size(150, 19)
        DirectCast(txtBikou, Control).TabIndex = 19
        '
        'Label56
        '
        Label56.AutoSize = True
        Label56.Location = New Drawing.Point(238, 82)
        Label56.Name = "Label56"
        Label56.Size = New Drawing.Size(49, 13)
        Label56.TabIndex = 14
        Label56.Text = "を含む"
        '
        'Label24
        '
        Label24.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label24.Location = New Drawing.Point(7, 57)
        Label24.Name = "Label24"
        Label24.Size = New Drawing.Size(77, 19)
        Label24.TabIndex = 1
        Label24.Text = "商品"
        Label24.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Label25.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label25.Location = New Drawing.Point(7, 79)
        Label25.Name = "Label25"
        Label25.Size = New Drawing.Size(77, 19)
        Label25.TabIndex = 1
        Label25.Text = "品名"
        Label25.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblCaseSurTitle
        '
        lblCaseSurTitle.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblCaseSurTitle.Location = New Drawing.Point(6, 145)
        lblCaseSurTitle.Name = "lblCaseSurTitle"
        lblCaseSurTitle.Size = New Drawing.Size(77, 19)
        lblCaseSurTitle.TabIndex = 1
        lblCaseSurTitle.Text = "重量"
        lblCaseSurTitle.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Label28.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label28.Location = New Drawing.Point(6, 123)
        Label28.Name = "Label28"
        Label28.Size = New Drawing.Size(77, 19)
        Label28.TabIndex = 1
        Label28.Text = "員数"
        Label28.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'Label36
        '
        Label36.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label36.Location = New Drawing.Point(362, 189)
        Label36.Name = "Label36"
        Label36.Size = New Drawing.Size(77, 19)
        Label36.TabIndex = 1
        Label36.Text = "マーク"
        Label36.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Label29.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label29.Location = New Drawing.Point(6, 167)
        Label29.Name = "Label29"
        Label29.Size = New Drawing.Size(77, 19)
        Label29.TabIndex = 1
        Label29.Text = "単価"
        Label29.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirskTitle
        '
        lblSirskTitle.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblSirskTitle.Location = New Drawing.Point(362, 167)
        lblSirskTitle.Name = "lblSirskTitle"
        lblSirskTitle.Size = New Drawing.Size(77, 19)
        lblSirskTitle.TabIndex = 1
        lblSirskTitle.Text = "仕入先"
        lblSirskTitle.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Label34.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label34.Location = New Drawing.Point(362, 145)
        Label34.Name = "Label34"
        Label34.Size = New Drawing.Size(77, 19)
        Label34.TabIndex = 1
        Label34.Text = "金額"
        Label34.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'Label82
        '
        Label82.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label82.Location = New Drawing.Point(6, 189)
        Label82.Name = "Label82"
        Label82.Size = New Drawing.Size(77, 19)
        Label82.TabIndex = 1
        Label82.Text = "備考"
        Label82.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Label37.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label37.Location = New Drawing.Point(362, 123)
        Label37.Name = "Label37"
        Label37.Size = New Drawing.Size(77, 19)
        Label37.TabIndex = 1
        Label37.Text = "商品種別"
        Label37.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoTitle
        '
        lblSoukoTitle.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblSoukoTitle.Location = New Drawing.Point(362, 14)
        lblSoukoTitle.Name = "lblSoukoTitle"
        lblSoukoTitle.Size = New Drawing.Size(77, 19)
        lblSoukoTitle.TabIndex = 1
        lblSoukoTitle.Text = "倉庫"
        lblSoukoTitle.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinNm2Title
        '
        lblHinNm2Title.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblHinNm2Title.Location = New Drawing.Point(362, 79)
        lblHinNm2Title.Name = "lblHinNm2Title"
        lblHinNm2Title.Size = New Drawing.Size(77, 19)
        lblHinNm2Title.TabIndex = 1
        lblHinNm2Title.Text = "規格・型番"
        lblHinNm2Title.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinmei
        '
        txtHinmei.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtHinmei.AcceptsTabChar = Editors.TabCharMode.NoControl
        DirectCast(txtHinmei, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtHinmei.DropDown.AllowDrop = False
        txtHinmei.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtHinmei.FlatStyle = Editors.FlatStyleEx.Popup
        txtHinmei.HighlightText = True
        DirectCast(txtHinmei, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Hiragana
        DirectCast(txtHinmei, Control).Location = New Drawing.Point(84, 79)
        txtHinmei.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtHinmei, Control).Name = "txtHinmei"
        DirectCast(txtHinmei, Control).Size = New Drawing.Size(150, 19)
        DirectCast(txtHinmei, Control).TabIndex = 5
        '
        'TabPage3
        '
        TabPage3.BackColor = Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        TabPage3.Controls.Add(pnlTab4)
        TabPage3.Location = New Drawing.Point(4, 23)
        TabPage3.Name = "TabPage3"
        TabPage3.Size = New Drawing.Size(767, 254)
        TabPage3.TabIndex = 2
        TabPage3.Text = "抜粋条件(その他)"
        TabPage3.UseVisualStyleBackColor = True
        '
        'pnlTab4
        '
        pnlTab4.Controls.Add(lblKeijouRm)
        pnlTab4.Controls.Add(txtKeijouCd)
        pnlTab4.Controls.Add(txtKousyuCd)
        pnlTab4.Controls.Add(Label4)
        pnlTab4.Controls.Add(Label1)
        pnlTab4.Controls.Add(lblKousyuRm)
        pnlTab4.Controls.Add(cboNyukinGrpKbn)
        pnlTab4.Controls.Add(Label65)
        pnlTab4.Controls.Add(lblHinBnr5)
        pnlTab4.Controls.Add(lblHinBnr6)
        pnlTab4.Controls.Add(lblHinBnrNm6)
        pnlTab4.Controls.Add(txtHinBnrCd6)
        pnlTab4.Controls.Add(lblHinBnrNm5)
        pnlTab4.Controls.Add(txtHinBnrCd5)
        pnlTab4.Controls.Add(lblHinBnrNm4)
        pnlTab4.Controls.Add(txtHinBnrCd4)
        pnlTab4.Controls.Add(lblHinBnr4)
        pnlTab4.Controls.Add(lblHinBnr2)
        pnlTab4.Controls.Add(lblHinBnr3)
        pnlTab4.Controls.Add(lblHinBnrNm3)
        pnlTab4.Controls.Add(txtHinBnrCd3)
        pnlTab4.Controls.Add(lblHinBnrNm2)
        pnlTab4.Controls.Add(txtHinBnrCd2)
        pnlTab4.Controls.Add(Label75)
        pnlTab4.Controls.Add(Label74)
        pnlTab4.Controls.Add(lblTokTanRm)
        pnlTab4.Controls.Add(txtTokskKbn1)
        pnlTab4.Controls.Add(lblTokBukaRm)
        pnlTab4.Controls.Add(txtTokSime)
        pnlTab4.Controls.Add(Label63)
        pnlTab4.Controls.Add(txtHinKbn1)
        pnlTab4.Controls.Add(txtTokskKbn2)
        pnlTab4.Controls.Add(lblHinBnrNm1)
        pnlTab4.Controls.Add(txtHinKbn2)
        pnlTab4.Controls.Add(lblTokBnrNm)
        pnlTab4.Controls.Add(txtTokskKbn3)
        pnlTab4.Controls.Add(lblHinKbnNm5)
        pnlTab4.Controls.Add(txtHinKbn3)
        pnlTab4.Controls.Add(lblTokskKbnNm5)
        pnlTab4.Controls.Add(txtTokskKbn4)
        pnlTab4.Controls.Add(lblHinKbnNm4)
        pnlTab4.Controls.Add(txtHinKbn4)
        pnlTab4.Controls.Add(lblTokskKbnNm4)
        pnlTab4.Controls.Add(txtTokskKbn5)
        pnlTab4.Controls.Add(lblHinKbnNm3)
        pnlTab4.Controls.Add(txtHinKbn5)
        pnlTab4.Controls.Add(lblTokskKbnNm3)
        pnlTab4.Controls.Add(txtTokBnrCd)
        pnlTab4.Controls.Add(lblHinKbnNm2)
        pnlTab4.Controls.Add(txtHinBnrCd1)
        pnlTab4.Controls.Add(lblTokskKbnNm2)
        pnlTab4.Controls.Add(cboTokJigyou)
        pnlTab4.Controls.Add(lblHinKbnNm1)
        pnlTab4.Controls.Add(txtTokBukaCd)
        pnlTab4.Controls.Add(lblTokskKbnNm1)
        pnlTab4.Controls.Add(txtTokTanCd)
        pnlTab4.Controls.Add(Label43)
        pnlTab4.Controls.Add(Label38)
        pnlTab4.Controls.Add(Label44)
        pnlTab4.Controls.Add(Label39)
        pnlTab4.Controls.Add(Label45)
        pnlTab4.Controls.Add(Label40)
        pnlTab4.Controls.Add(lblHinBnr1)
        pnlTab4.Controls.Add(Label41)
        pnlTab4.Dock = Windows.Forms.DockStyle.Fill
        pnlTab4.Location = New Drawing.Point(0, 0)
        pnlTab4.Name = "pnlTab4"
        pnlTab4.Size = New Drawing.Size(767, 254)
        pnlTab4.TabIndex = 19
        '
        'lblKeijouRm
        '
        lblKeijouRm.AutoSize = True
        lblKeijouRm.Location = New Drawing.Point(473, 219)
        lblKeijouRm.Name = "lblKeijouRm"
        lblKeijouRm.Size = New Drawing.Size(147, 13)
        lblKeijouRm.TabIndex = 49
        lblKeijouRm.Text = "形状名４５６７８９０"
        '
        'txtKeijouCd
        '
        txtKeijouCd.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtKeijouCd.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtKeijouCd, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtKeijouCd.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtKeijouCd.FlatStyle = Editors.FlatStyleEx.Popup
        txtKeijouCd.Format = "Aa9#"
        txtKeijouCd.HighlightText = True
        DirectCast(txtKeijouCd, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtKeijouCd, Control).Location = New Drawing.Point(415, 216)
        txtKeijouCd.MaxLength = 4
        txtKeijouCd.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtKeijouCd, Control).Name = "txtKeijouCd"
        txtKeijouCd.orgInvalidCdClear = True
        txtKeijouCd.orgLabelNm1 = Nothing
        txtKeijouCd.orgLabelNm2 = Nothing
        txtKeijouCd.orgLabelRm = lblKeijouRm
        txtKeijouCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        txtKeijouCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        txtKeijouCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        txtKeijouCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        txtKeijouCd.orgNeedKeyDownSansyo = True
        txtKeijouCd.orgNeedValidCheck = True
        txtKeijouCd.orgNeedZaikoYou = False
        txtKeijouCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        txtKeijouCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Keijou
        DirectCast(txtKeijouCd, Control).Size = New Drawing.Size(55, 19)
        DirectCast(txtKeijouCd, Control).TabIndex = 46
        txtKeijouCd.Text = "1234"
        '
        'txtKousyuCd
        '
        txtKousyuCd.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtKousyuCd.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtKousyuCd, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtKousyuCd.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtKousyuCd.FlatStyle = Editors.FlatStyleEx.Popup
        txtKousyuCd.Format = "Aa9#"
        txtKousyuCd.HighlightText = True
        DirectCast(txtKousyuCd, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtKousyuCd, Control).Location = New Drawing.Point(93, 216)
        txtKousyuCd.MaxLength = 15
        txtKousyuCd.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtKousyuCd, Control).Name = "txtKousyuCd"
        txtKousyuCd.orgInvalidCdClear = True
        txtKousyuCd.orgLabelNm1 = Nothing
        txtKousyuCd.orgLabelNm2 = Nothing
        txtKousyuCd.orgLabelRm = lblKousyuRm
        txtKousyuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        txtKousyuCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        txtKousyuCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        txtKousyuCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        txtKousyuCd.orgNeedKeyDownSansyo = True
        txtKousyuCd.orgNeedValidCheck = True
        txtKousyuCd.orgNeedZaikoYou = False
        txtKousyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        txtKousyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kousyu
        DirectCast(txtKousyuCd, Control).Size = New Drawing.Size(55, 19)
        DirectCast(txtKousyuCd, Control).TabIndex = 22
        txtKousyuCd.Text = "1234"
        '
        'lblKousyuRm
        '
        lblKousyuRm.AutoSize = True
        lblKousyuRm.Location = New Drawing.Point(151, 219)
        lblKousyuRm.Name = "lblKousyuRm"
        lblKousyuRm.Size = New Drawing.Size(147, 13)
        lblKousyuRm.TabIndex = 50
        lblKousyuRm.Text = "鋼種名４５６７８９０"
        '
        'Label4
        '
        Label4.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label4.Location = New Drawing.Point(338, 216)
        Label4.Name = "Label4"
        Label4.Size = New Drawing.Size(78, 19)
        Label4.TabIndex = 47
        Label4.Text = "形状"
        Label4.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Label1.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label1.Location = New Drawing.Point(16, 216)
        Label1.Name = "Label1"
        Label1.Size = New Drawing.Size(78, 19)
        Label1.TabIndex = 48
        Label1.Text = "鋼種"
        Label1.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'cboNyukinGrpKbn
        '
        cboNyukinGrpKbn.AcceptsCrLf = Editors.CrLfMode.NoControl
        DirectCast(cboNyukinGrpKbn, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        DirectCast(cboNyukinGrpKbn.DropDown, Editors.DropDown).AllowResize = False
        cboNyukinGrpKbn.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        cboNyukinGrpKbn.FlatStyle = Editors.FlatStyleEx.Popup
        DirectCast(cboNyukinGrpKbn, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Off
        cboNyukinGrpKbn.ListHeaderPane.Visible = False
        DirectCast(cboNyukinGrpKbn, Control).Location = New Drawing.Point(93, 99)
        DirectCast(cboNyukinGrpKbn, Control).Name = "cboNyukinGrpKbn"
        DirectCast(cboNyukinGrpKbn, Editors.EditBase).Padding = New Windows.Forms.Padding(1, 0, 1, 1)
        DirectCast(cboNyukinGrpKbn, Control).Size = New Drawing.Size(126, 19)
        DirectCast(cboNyukinGrpKbn, Control).TabIndex = 10
        '
        'Label65
        '
        Label65.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label65.Location = New Drawing.Point(16, 99)
        Label65.Name = "Label65"
        Label65.Size = New Drawing.Size(77, 19)
        Label65.TabIndex = 44
        Label65.Text = "入金ｸﾞﾙｰﾌﾟ"
        Label65.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr5
        '
        lblHinBnr5.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblHinBnr5.Location = New Drawing.Point(263, 194)
        lblHinBnr5.Name = "lblHinBnr5"
        lblHinBnr5.Size = New Drawing.Size(77, 19)
        lblHinBnr5.TabIndex = 43
        lblHinBnr5.Text = "商品分類"
        lblHinBnr5.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr6
        '
        lblHinBnr6.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblHinBnr6.Location = New Drawing.Point(515, 194)
        lblHinBnr6.Name = "lblHinBnr6"
        lblHinBnr6.Size = New Drawing.Size(77, 19)
        lblHinBnr6.TabIndex = 42
        lblHinBnr6.Text = "商品分類"
        lblHinBnr6.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm6
        '
        lblHinBnrNm6.AutoSize = True
        lblHinBnrNm6.Location = New Drawing.Point(652, 197)
        lblHinBnrNm6.Name = "lblHinBnrNm6"
        lblHinBnrNm6.Size = New Drawing.Size(105, 13)
        lblHinBnrNm6.TabIndex = 41
        lblHinBnrNm6.Text = "商品分類名１２"
        '
        'txtHinBnrCd6
        '
        txtHinBnrCd6.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtHinBnrCd6.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtHinBnrCd6, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtHinBnrCd6.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtHinBnrCd6.FlatStyle = Editors.FlatStyleEx.Popup
        txtHinBnrCd6.Format = "Aa9#"
        txtHinBnrCd6.HighlightText = True
        DirectCast(txtHinBnrCd6, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtHinBnrCd6, Control).Location = New Drawing.Point(593, 194)
        txtHinBnrCd6.MaxLength = 4
        txtHinBnrCd6.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtHinBnrCd6, Control).Name = "txtHinBnrCd6"
        txtHinBnrCd6.orgInvalidCdClear = True
        txtHinBnrCd6.orgLabelNm1 = Nothing
        txtHinBnrCd6.orgLabelNm2 = Nothing
        txtHinBnrCd6.orgLabelRm = lblHinBnrNm6
        txtHinBnrCd6.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        txtHinBnrCd6.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        txtHinBnrCd6.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        txtHinBnrCd6.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        txtHinBnrCd6.orgNeedKeyDownSansyo = True
        txtHinBnrCd6.orgNeedValidCheck = True
        txtHinBnrCd6.orgNeedZaikoYou = False
        txtHinBnrCd6.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        txtHinBnrCd6.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
        DirectCast(txtHinBnrCd6, Control).Size = New Drawing.Size(55, 19)
        DirectCast(txtHinBnrCd6, Control).TabIndex = 21
        txtHinBnrCd6.Text = "1234"
        '
        'lblHinBnrNm5
        '
        lblHinBnrNm5.AutoSize = True
        lblHinBnrNm5.Location = New Drawing.Point(401, 197)
        lblHinBnrNm5.Name = "lblHinBnrNm5"
        lblHinBnrNm5.Size = New Drawing.Size(105, 13)
        lblHinBnrNm5.TabIndex = 40
        lblHinBnrNm5.Text = "商品分類名１２"
        '
        'txtHinBnrCd5
        '
        txtHinBnrCd5.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtHinBnrCd5.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtHinBnrCd5, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtHinBnrCd5.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtHinBnrCd5.FlatStyle = Editors.FlatStyleEx.Popup
        txtHinBnrCd5.Format = "Aa9#"
        txtHinBnrCd5.HighlightText = True
        DirectCast(txtHinBnrCd5, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtHinBnrCd5, Control).Location = New Drawing.Point(341, 194)
        txtHinBnrCd5.MaxLength = 4
        txtHinBnrCd5.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtHinBnrCd5, Control).Name = "txtHinBnrCd5"
        txtHinBnrCd5.orgInvalidCdClear = True
        txtHinBnrCd5.orgLabelNm1 = Nothing
        txtHinBnrCd5.orgLabelNm2 = Nothing
        txtHinBnrCd5.orgLabelRm = lblHinBnrNm5
        txtHinBnrCd5.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        txtHinBnrCd5.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        txtHinBnrCd5.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        txtHinBnrCd5.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        txtHinBnrCd5.orgNeedKeyDownSansyo = True
        txtHinBnrCd5.orgNeedValidCheck = True
        txtHinBnrCd5.orgNeedZaikoYou = False
        txtHinBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        txtHinBnrCd5.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
        DirectCast(txtHinBnrCd5, Control).Size = New Drawing.Size(55, 19)
        DirectCast(txtHinBnrCd5, Control).TabIndex = 20
        txtHinBnrCd5.Text = "1234"
        '
        'lblHinBnrNm4
        '
        lblHinBnrNm4.AutoSize = True
        lblHinBnrNm4.Location = New Drawing.Point(151, 197)
        lblHinBnrNm4.Name = "lblHinBnrNm4"
        lblHinBnrNm4.Size = New Drawing.Size(105, 13)
        lblHinBnrNm4.TabIndex = 36
        lblHinBnrNm4.Text = "商品分類名１２"
        '
        'txtHinBnrCd4
        '
        txtHinBnrCd4.AcceptsCrLf = Editors.CrLfMode.NoControl
        txtHinBnrCd4.AllowSpace = Editors.AllowSpace.None
        DirectCast(txtHinBnrCd4, Editors.EditBase).ContentAlignment = Drawing.ContentAlignment.MiddleLeft
        txtHinBnrCd4.Ellipsis = Editors.EllipsisMode.EllipsisEnd
        txtHinBnrCd4.FlatStyle = Editors.FlatStyleEx.Popup
        txtHinBnrCd4.Format = "Aa9#"
        txtHinBnrCd4.HighlightText = True
        DirectCast(txtHinBnrCd4, Editors.EditBase).ImeMode = Windows.Forms.ImeMode.Disable
        DirectCast(txtHinBnrCd4, Control).Location = New Drawing.Point(93, 194)
        txtHinBnrCd4.MaxLength = 4
        txtHinBnrCd4.MaxLengthUnit = Editors.LengthUnit.[Byte]
        DirectCast(txtHinBnrCd4, Control).Name = "txtHinBnrCd4"
        txtHinBnrCd4.orgInvalidCdClear = True
        txtHinBnrCd4.orgLabelNm1 = Nothing
        txtHinBnrCd4.orgLabelNm2 = Nothing
        txtHinBnrCd4.orgLabelRm = lblHinBnrNm4
        txtHinBnrCd4.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        txtHinBnrCd4.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        txtHinBnrCd4.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        txtHinBnrCd4.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        txtHinBnrCd4.orgNeedKeyDownSansyo = True
        txtHinBnrCd4.orgNeedValidCheck = True
        txtHinBnrCd4.orgNeedZaikoYou = False
        txtHinBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        txtHinBnrCd4.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
        DirectCast(txtHinBnrCd4, Control).Size = New Drawing.Size(55, 19)
        DirectCast(txtHinBnrCd4, Control).TabIndex = 19
        txtHinBnrCd4.Text = "1234"
        '
        'lblHinBnr4
        '
        lblHinBnr4.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblHinBnr4.Location = New Drawing.Point(16, 194)
        lblHinBnr4.Name = "lblHinBnr4"
        lblHinBnr4.Size = New Drawing.Size(78, 19)
        lblHinBnr4.TabIndex = 35
        lblHinBnr4.Text = "商品分類"
        lblHinBnr4.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr2
        '
        lblHinBnr2.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblHinBnr2.Location = New Drawing.Point(263, 173)
        lblHinBnr2.Name = "lblHinBnr2"
        lblHinBnr2.Size = New Drawing.Size(77, 19)
        lblHinBnr2.TabIndex = 34
        lblHinBnr2.Text = "商品分類"
        lblHinBnr2.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr3
        '
        lblHinBnr3.BackColor = Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblHinBnr3.Location = New Drawing.Point(515, 173)
        lblHinBnr3.Name = "lblHinBnr3"
        lblHinBnr3.Size = New Drawing.Size(77, 19)
        lblHinBnr3.TabIndex = 33
        lblHinBnr3.Text = "商品分類"
        lblHinBnr3.TextAlign = Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm3
        '
        lblHinBnrNm3.AutoSize = True
        lblHinBnrNm3.Location = New Drawing.Point(652, 176)
        lblHinBnrNm3.Name = "lblHinBnrNm3"
        lblHinBnrNm3.Size = New Drawing.Size(105, 13)
        lblHinBnrNm3.TabIndex = 25
        lblHinBnrNm3.Text = "商品分類名１２"
    End Sub

End Class
