Partial Class OutputItemForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()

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
        Me.txtSirskCd.TabIndex = 46
        Me.txtSirskCd.Text = "12345678901234"
        '
        'lblSirskRm
        '
        Me.lblSirskRm.AutoSize = True
        Me.lblSirskRm.Location = New System.Drawing.Point(585, 494)
        Me.lblSirskRm.Name = "lblSirskRm"
        Me.lblSirskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblSirskRm.TabIndex = 10
        Me.lblSirskRm.Text = "仕入先略名ＫＫＫＫＱ"
        '
        'txtK_SoukoCd
        '
        Me.txtK_SoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_SoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtK_SoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtK_SoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtK_SoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtK_SoukoCd.Format = "Aa9#"
        Me.txtK_SoukoCd.HighlightText = True
        Me.txtK_SoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_SoukoCd.Location = New System.Drawing.Point(103, 93)
        Me.txtK_SoukoCd.MaxLength = 4
        Me.txtK_SoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtK_SoukoCd.Name = "txtK_SoukoCd"
        Me.txtK_SoukoCd.orgInvalidCdClear = True
        Me.txtK_SoukoCd.orgLabelNm1 = Nothing
        Me.txtK_SoukoCd.orgLabelNm2 = Nothing
        Me.txtK_SoukoCd.orgLabelRm = Me.lblK_SoukoRm
        Me.txtK_SoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtK_SoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtK_SoukoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtK_SoukoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtK_SoukoCd.orgNeedKeyDownSansyo = True
        Me.txtK_SoukoCd.orgNeedValidCheck = True
        Me.txtK_SoukoCd.orgNeedZaikoYou = False
        Me.txtK_SoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtK_SoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtK_SoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtK_SoukoCd.TabIndex = 4
        Me.txtK_SoukoCd.Text = "1234"
        '
        'lblK_SoukoRm
        '
        Me.lblK_SoukoRm.AutoSize = True
        Me.lblK_SoukoRm.Location = New System.Drawing.Point(164, 96)
        Me.lblK_SoukoRm.Name = "lblK_SoukoRm"
        Me.lblK_SoukoRm.Size = New System.Drawing.Size(91, 13)
        Me.lblK_SoukoRm.TabIndex = 12
        Me.lblK_SoukoRm.Text = "構成品倉庫名"
        '
        'pnlMark
        '
        Me.pnlMark.Controls.Add(Me.radMarkAll)
        Me.pnlMark.Controls.Add(Me.radMarkNasi)
        Me.pnlMark.Controls.Add(Me.radMarkAri)
        Me.pnlMark.Location = New System.Drawing.Point(103, 491)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(229, 19)
        Me.pnlMark.TabIndex = 45
        '
        'radMarkAll
        '
        Me.radMarkAll.AutoSize = True
        Me.radMarkAll.Location = New System.Drawing.Point(16, 1)
        Me.radMarkAll.Name = "radMarkAll"
        Me.radMarkAll.Size = New System.Drawing.Size(53, 17)
        Me.radMarkAll.TabIndex = 21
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
        Me.radMarkNasi.TabIndex = 23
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
        Me.radMarkAri.TabIndex = 22
        Me.radMarkAri.TabStop = True
        Me.radMarkAri.Text = "あり"
        Me.radMarkAri.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(255, 472)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(49, 13)
        Me.Label55.TabIndex = 22
        Me.Label55.Text = "を含む"
        '
        'SpecTextBox
        '
        Me.SpecTextBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.SpecTextBox.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.SpecTextBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.SpecTextBox.DropDown.AllowDrop = False
        Me.SpecTextBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.SpecTextBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.SpecTextBox.HighlightText = True
        Me.SpecTextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.SpecTextBox.Location = New System.Drawing.Point(458, 32)
        Me.SpecTextBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.SpecTextBox.Name = "SpecTextBox"
        Me.SpecTextBox.Size = New System.Drawing.Size(150, 19)
        Me.SpecTextBox.TabIndex = 2
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(615, 35)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(49, 13)
        Me.Label57.TabIndex = 16
        Me.Label57.Text = "を含む"
        '
        'txtK_JurFr
        '
        Me.txtK_JurFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_JurFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_JurFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtK_JurFr.HighlightText = True
        Me.txtK_JurFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_JurFr.Location = New System.Drawing.Point(458, 159)
        Me.txtK_JurFr.Name = "txtK_JurFr"
        Me.txtK_JurFr.orgDisableArrowKeys = False
        Me.txtK_JurFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_JurFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtK_JurFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtK_JurFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtK_JurFr.Size = New System.Drawing.Size(99, 19)
        Me.txtK_JurFr.TabIndex = 11
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(562, 184)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(21, 13)
        Me.Label33.TabIndex = 14
        Me.Label33.Text = "～"
        '
        'ProductTypeComboBox
        '
        Me.ProductTypeComboBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.ProductTypeComboBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ProductTypeComboBox.DropDown.AllowResize = False
        Me.ProductTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProductTypeComboBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.ProductTypeComboBox.ForeColor = System.Drawing.Color.Black
        Me.ProductTypeComboBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ProductTypeComboBox.ListHeaderPane.Visible = False
        Me.ProductTypeComboBox.Location = New System.Drawing.Point(457, 469)
        Me.ProductTypeComboBox.Name = "ProductTypeComboBox"
        Me.ProductTypeComboBox.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.ProductTypeComboBox.Size = New System.Drawing.Size(71, 19)
        Me.ProductTypeComboBox.TabIndex = 44
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(208, 184)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(21, 13)
        Me.Label79.TabIndex = 14
        Me.Label79.Text = "～"
        '
        'txtK_InsuFr
        '
        Me.txtK_InsuFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_InsuFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_InsuFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtK_InsuFr.HighlightText = True
        Me.txtK_InsuFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_InsuFr.Location = New System.Drawing.Point(103, 159)
        Me.txtK_InsuFr.Name = "txtK_InsuFr"
        Me.txtK_InsuFr.orgDisableArrowKeys = False
        Me.txtK_InsuFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_InsuFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtK_InsuFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtK_InsuFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtK_InsuFr.Size = New System.Drawing.Size(99, 19)
        Me.txtK_InsuFr.TabIndex = 9
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(208, 162)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(21, 13)
        Me.Label78.TabIndex = 14
        Me.Label78.Text = "～"
        '
        'txtK_TankaFr
        '
        Me.txtK_TankaFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_TankaFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_TankaFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtK_TankaFr.HighlightText = True
        Me.txtK_TankaFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_TankaFr.Location = New System.Drawing.Point(103, 181)
        Me.txtK_TankaFr.Name = "txtK_TankaFr"
        Me.txtK_TankaFr.orgDisableArrowKeys = False
        Me.txtK_TankaFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_TankaFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtK_TankaFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtK_TankaFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtK_TankaFr.Size = New System.Drawing.Size(99, 19)
        Me.txtK_TankaFr.TabIndex = 13
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'lblCaseSurKara
        '
        Me.lblCaseSurKara.AutoSize = True
        Me.lblCaseSurKara.Location = New System.Drawing.Point(562, 162)
        Me.lblCaseSurKara.Name = "lblCaseSurKara"
        Me.lblCaseSurKara.Size = New System.Drawing.Size(21, 13)
        Me.lblCaseSurKara.TabIndex = 14
        Me.lblCaseSurKara.Text = "～"
        '
        'txtK_KinFr
        '
        Me.txtK_KinFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_KinFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_KinFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtK_KinFr.HighlightText = True
        Me.txtK_KinFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_KinFr.Location = New System.Drawing.Point(458, 181)
        Me.txtK_KinFr.Name = "txtK_KinFr"
        Me.txtK_KinFr.orgDisableArrowKeys = False
        Me.txtK_KinFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_KinFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtK_KinFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtK_KinFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtK_KinFr.Size = New System.Drawing.Size(99, 19)
        Me.txtK_KinFr.TabIndex = 15
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.DropDown.AllowDrop = False
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(101, 469)
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(150, 19)
        Me.txtBikou.TabIndex = 43
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(258, 35)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(49, 13)
        Me.Label56.TabIndex = 14
        Me.Label56.Text = "を含む"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(7, 10)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(97, 19)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "商品"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(7, 32)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(97, 19)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "品名"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCaseSurTitle
        '
        Me.lblCaseSurTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblCaseSurTitle.Location = New System.Drawing.Point(362, 159)
        Me.lblCaseSurTitle.Name = "lblCaseSurTitle"
        Me.lblCaseSurTitle.Size = New System.Drawing.Size(97, 19)
        Me.lblCaseSurTitle.TabIndex = 1
        Me.lblCaseSurTitle.Text = "構成品重量"
        Me.lblCaseSurTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(7, 159)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(97, 19)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "構成品員数"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label36.Location = New System.Drawing.Point(5, 491)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(97, 19)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "マーク"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label29.Location = New System.Drawing.Point(7, 181)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(97, 19)
        Me.Label29.TabIndex = 1
        Me.Label29.Text = "構成品単価"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirskTitle
        '
        Me.lblSirskTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSirskTitle.Location = New System.Drawing.Point(360, 491)
        Me.lblSirskTitle.Name = "lblSirskTitle"
        Me.lblSirskTitle.Size = New System.Drawing.Size(97, 19)
        Me.lblSirskTitle.TabIndex = 1
        Me.lblSirskTitle.Text = "仕入先"
        Me.lblSirskTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(362, 181)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(97, 19)
        Me.Label34.TabIndex = 1
        Me.Label34.Text = "構成品金額"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label82
        '
        Me.Label82.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label82.Location = New System.Drawing.Point(5, 469)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(97, 19)
        Me.Label82.TabIndex = 1
        Me.Label82.Text = "備考"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label37.Location = New System.Drawing.Point(360, 469)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(97, 19)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "商品種別"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoTitle
        '
        Me.lblSoukoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSoukoTitle.Location = New System.Drawing.Point(7, 93)
        Me.lblSoukoTitle.Name = "lblSoukoTitle"
        Me.lblSoukoTitle.Size = New System.Drawing.Size(97, 19)
        Me.lblSoukoTitle.TabIndex = 1
        Me.lblSoukoTitle.Text = "構成品倉庫"
        Me.lblSoukoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinNm2Title
        '
        Me.lblHinNm2Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm2Title.Location = New System.Drawing.Point(362, 32)
        Me.lblHinNm2Title.Name = "lblHinNm2Title"
        Me.lblHinNm2Title.Size = New System.Drawing.Size(97, 19)
        Me.lblHinNm2Title.TabIndex = 1
        Me.lblHinNm2Title.Text = "規格・型番"
        Me.lblHinNm2Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinmei
        '
        Me.txtHinmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinmei.DropDown.AllowDrop = False
        Me.txtHinmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinmei.HighlightText = True
        Me.txtHinmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinmei.Location = New System.Drawing.Point(103, 32)
        Me.txtHinmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinmei.Name = "txtHinmei"
        Me.txtHinmei.Size = New System.Drawing.Size(150, 19)
        Me.txtHinmei.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.pnlTab4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(755, 522)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "抜粋条件(その他)"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'pnlTab4
        '
        Me.pnlTab4.Controls.Add(Me.lblKeijouRm)
        Me.pnlTab4.Controls.Add(Me.txtKeijouCd)
        Me.pnlTab4.Controls.Add(Me.txtKousyuCd)
        Me.pnlTab4.Controls.Add(Me.Label4)
        Me.pnlTab4.Controls.Add(Me.Label1)
        Me.pnlTab4.Controls.Add(Me.lblKousyuRm)
        Me.pnlTab4.Controls.Add(Me.lblHinBnr5)
        Me.pnlTab4.Controls.Add(Me.lblHinBnr6)
        Me.pnlTab4.Controls.Add(Me.lblHinBnrNm6)
        Me.pnlTab4.Controls.Add(Me.txtHinBnrCd6)
        Me.pnlTab4.Controls.Add(Me.lblHinBnrNm5)
        Me.pnlTab4.Controls.Add(Me.txtHinBnrCd5)
        Me.pnlTab4.Controls.Add(Me.lblHinBnrNm4)
        Me.pnlTab4.Controls.Add(Me.txtHinBnrCd4)
        Me.pnlTab4.Controls.Add(Me.lblHinBnr4)
        Me.pnlTab4.Controls.Add(Me.lblHinBnr2)
        Me.pnlTab4.Controls.Add(Me.lblHinBnr3)
        Me.pnlTab4.Controls.Add(Me.lblHinBnrNm3)
        Me.pnlTab4.Controls.Add(Me.txtHinBnrCd3)
        Me.pnlTab4.Controls.Add(Me.lblHinBnrNm2)
        Me.pnlTab4.Controls.Add(Me.txtHinBnrCd2)
        Me.pnlTab4.Controls.Add(Me.Label75)
        Me.pnlTab4.Controls.Add(Me.txtHinKbn1)
        Me.pnlTab4.Controls.Add(Me.lblHinBnrNm1)
        Me.pnlTab4.Controls.Add(Me.txtHinKbn2)
        Me.pnlTab4.Controls.Add(Me.lblHinKbnNm5)
        Me.pnlTab4.Controls.Add(Me.txtHinKbn3)
        Me.pnlTab4.Controls.Add(Me.lblHinKbnNm4)
        Me.pnlTab4.Controls.Add(Me.txtHinKbn4)
        Me.pnlTab4.Controls.Add(Me.lblHinKbnNm3)
        Me.pnlTab4.Controls.Add(Me.txtHinKbn5)
        Me.pnlTab4.Controls.Add(Me.lblHinKbnNm2)
        Me.pnlTab4.Controls.Add(Me.txtHinBnrCd1)
        Me.pnlTab4.Controls.Add(Me.lblHinKbnNm1)
        Me.pnlTab4.Controls.Add(Me.lblHinBnr1)
        Me.pnlTab4.Controls.Add(Me.Label41)
        Me.pnlTab4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab4.Location = New System.Drawing.Point(0, 0)
        Me.pnlTab4.Name = "pnlTab4"
        Me.pnlTab4.Size = New System.Drawing.Size(755, 522)
        Me.pnlTab4.TabIndex = 19
        '
        'lblKeijouRm
        '
        Me.lblKeijouRm.AutoSize = True
        Me.lblKeijouRm.Location = New System.Drawing.Point(141, 119)
        Me.lblKeijouRm.Name = "lblKeijouRm"
        Me.lblKeijouRm.Size = New System.Drawing.Size(147, 13)
        Me.lblKeijouRm.TabIndex = 49
        Me.lblKeijouRm.Text = "形状名４５６７８９０"
        '
        'txtKeijouCd
        '
        Me.txtKeijouCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKeijouCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKeijouCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeijouCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKeijouCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKeijouCd.Format = "Aa9#"
        Me.txtKeijouCd.HighlightText = True
        Me.txtKeijouCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKeijouCd.Location = New System.Drawing.Point(83, 116)
        Me.txtKeijouCd.MaxLength = 4
        Me.txtKeijouCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKeijouCd.Name = "txtKeijouCd"
        Me.txtKeijouCd.orgInvalidCdClear = True
        Me.txtKeijouCd.orgLabelNm1 = Nothing
        Me.txtKeijouCd.orgLabelNm2 = Nothing
        Me.txtKeijouCd.orgLabelRm = Me.lblKeijouRm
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
        Me.txtKeijouCd.TabIndex = 46
        Me.txtKeijouCd.Text = "1234"
        '
        'txtKousyuCd
        '
        Me.txtKousyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKousyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKousyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKousyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKousyuCd.Format = "Aa9#"
        Me.txtKousyuCd.HighlightText = True
        Me.txtKousyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousyuCd.Location = New System.Drawing.Point(84, 94)
        Me.txtKousyuCd.MaxLength = 15
        Me.txtKousyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKousyuCd.Name = "txtKousyuCd"
        Me.txtKousyuCd.orgInvalidCdClear = True
        Me.txtKousyuCd.orgLabelNm1 = Nothing
        Me.txtKousyuCd.orgLabelNm2 = Nothing
        Me.txtKousyuCd.orgLabelRm = Me.lblKousyuRm
        Me.txtKousyuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKousyuCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKousyuCd.orgNeedKeyDownSansyo = True
        Me.txtKousyuCd.orgNeedValidCheck = True
        Me.txtKousyuCd.orgNeedZaikoYou = False
        Me.txtKousyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKousyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousyuCd.Size = New System.Drawing.Size(55, 19)
        Me.txtKousyuCd.TabIndex = 22
        Me.txtKousyuCd.Text = "1234"
        '
        'lblKousyuRm
        '
        Me.lblKousyuRm.AutoSize = True
        Me.lblKousyuRm.Location = New System.Drawing.Point(142, 97)
        Me.lblKousyuRm.Name = "lblKousyuRm"
        Me.lblKousyuRm.Size = New System.Drawing.Size(147, 13)
        Me.lblKousyuRm.TabIndex = 50
        Me.lblKousyuRm.Text = "鋼種名４５６７８９０"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(7, 116)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 19)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "形状"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(7, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 19)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "鋼種"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr5
        '
        Me.lblHinBnr5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr5.Location = New System.Drawing.Point(254, 72)
        Me.lblHinBnr5.Name = "lblHinBnr5"
        Me.lblHinBnr5.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr5.TabIndex = 43
        Me.lblHinBnr5.Text = "商品分類"
        Me.lblHinBnr5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr6
        '
        Me.lblHinBnr6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr6.Location = New System.Drawing.Point(506, 72)
        Me.lblHinBnr6.Name = "lblHinBnr6"
        Me.lblHinBnr6.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr6.TabIndex = 42
        Me.lblHinBnr6.Text = "商品分類"
        Me.lblHinBnr6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm6
        '
        Me.lblHinBnrNm6.AutoSize = True
        Me.lblHinBnrNm6.Location = New System.Drawing.Point(643, 75)
        Me.lblHinBnrNm6.Name = "lblHinBnrNm6"
        Me.lblHinBnrNm6.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm6.TabIndex = 41
        Me.lblHinBnrNm6.Text = "商品分類名１２"
        '
        'txtHinBnrCd6
        '
        Me.txtHinBnrCd6.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd6.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd6.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd6.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd6.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCd6.Format = "Aa9#"
        Me.txtHinBnrCd6.HighlightText = True
        Me.txtHinBnrCd6.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd6.Location = New System.Drawing.Point(584, 72)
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
        Me.txtHinBnrCd6.TabIndex = 21
        Me.txtHinBnrCd6.Text = "1234"
        '
        'lblHinBnrNm5
        '
        Me.lblHinBnrNm5.AutoSize = True
        Me.lblHinBnrNm5.Location = New System.Drawing.Point(392, 75)
        Me.lblHinBnrNm5.Name = "lblHinBnrNm5"
        Me.lblHinBnrNm5.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm5.TabIndex = 40
        Me.lblHinBnrNm5.Text = "商品分類名１２"
        '
        'txtHinBnrCd5
        '
        Me.txtHinBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCd5.Format = "Aa9#"
        Me.txtHinBnrCd5.HighlightText = True
        Me.txtHinBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd5.Location = New System.Drawing.Point(332, 72)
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
        Me.txtHinBnrCd5.TabIndex = 20
        Me.txtHinBnrCd5.Text = "1234"
        '
        'lblHinBnrNm4
        '
        Me.lblHinBnrNm4.AutoSize = True
        Me.lblHinBnrNm4.Location = New System.Drawing.Point(142, 75)
        Me.lblHinBnrNm4.Name = "lblHinBnrNm4"
        Me.lblHinBnrNm4.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm4.TabIndex = 36
        Me.lblHinBnrNm4.Text = "商品分類名１２"
        '
        'txtHinBnrCd4
        '
        Me.txtHinBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCd4.Format = "Aa9#"
        Me.txtHinBnrCd4.HighlightText = True
        Me.txtHinBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd4.Location = New System.Drawing.Point(84, 72)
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
        Me.txtHinBnrCd4.TabIndex = 19
        Me.txtHinBnrCd4.Text = "1234"
        '
        'lblHinBnr4
        '
        Me.lblHinBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr4.Location = New System.Drawing.Point(7, 72)
        Me.lblHinBnr4.Name = "lblHinBnr4"
        Me.lblHinBnr4.Size = New System.Drawing.Size(78, 19)
        Me.lblHinBnr4.TabIndex = 35
        Me.lblHinBnr4.Text = "商品分類"
        Me.lblHinBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr2
        '
        Me.lblHinBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr2.Location = New System.Drawing.Point(254, 50)
        Me.lblHinBnr2.Name = "lblHinBnr2"
        Me.lblHinBnr2.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr2.TabIndex = 34
        Me.lblHinBnr2.Text = "商品分類"
        Me.lblHinBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr3
        '
        Me.lblHinBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr3.Location = New System.Drawing.Point(506, 50)
        Me.lblHinBnr3.Name = "lblHinBnr3"
        Me.lblHinBnr3.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr3.TabIndex = 33
        Me.lblHinBnr3.Text = "商品分類"
        Me.lblHinBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm3
        '
        Me.lblHinBnrNm3.AutoSize = True
        Me.lblHinBnrNm3.Location = New System.Drawing.Point(643, 53)
        Me.lblHinBnrNm3.Name = "lblHinBnrNm3"
        Me.lblHinBnrNm3.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm3.TabIndex = 25
        Me.lblHinBnrNm3.Text = "商品分類名１２"
        '
        'txtHinBnrCd3
        '
        Me.txtHinBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCd3.Format = "Aa9#"
        Me.txtHinBnrCd3.HighlightText = True
        Me.txtHinBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(584, 50)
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
        Me.txtHinBnrCd3.TabIndex = 18
        Me.txtHinBnrCd3.Text = "1234"
        '
        'lblHinBnrNm2
        '
        Me.lblHinBnrNm2.AutoSize = True
        Me.lblHinBnrNm2.Location = New System.Drawing.Point(392, 53)
        Me.lblHinBnrNm2.Name = "lblHinBnrNm2"
        Me.lblHinBnrNm2.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm2.TabIndex = 24
        Me.lblHinBnrNm2.Text = "商品分類名１２"
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCd2.Format = "Aa9#"
        Me.txtHinBnrCd2.HighlightText = True
        Me.txtHinBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(332, 50)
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
        Me.txtHinBnrCd2.TabIndex = 17
        Me.txtHinBnrCd2.Text = "1234"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(5, 12)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(175, 13)
        Me.Label75.TabIndex = 18
        Me.Label75.Text = "商品マスタ条件（完成品）"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn1.BackColor = System.Drawing.Color.White
        Me.txtHinKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn1.DropDown.AllowDrop = False
        Me.txtHinKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtHinKbn1.Format = "H"
        Me.txtHinKbn1.HighlightText = True
        Me.txtHinKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn1.Location = New System.Drawing.Point(168, 28)
        Me.txtHinKbn1.MaxLength = 1
        Me.txtHinKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn1.TabIndex = 11
        '
        'lblHinBnrNm1
        '
        Me.lblHinBnrNm1.AutoSize = True
        Me.lblHinBnrNm1.Location = New System.Drawing.Point(142, 53)
        Me.lblHinBnrNm1.Name = "lblHinBnrNm1"
        Me.lblHinBnrNm1.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm1.TabIndex = 12
        Me.lblHinBnrNm1.Text = "商品分類名１２"
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn2.DropDown.AllowDrop = False
        Me.txtHinKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn2.Format = "H"
        Me.txtHinKbn2.HighlightText = True
        Me.txtHinKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn2.Location = New System.Drawing.Point(278, 28)
        Me.txtHinKbn2.MaxLength = 1
        Me.txtHinKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn2.TabIndex = 12
        '
        'lblHinKbnNm5
        '
        Me.lblHinKbnNm5.AutoSize = True
        Me.lblHinKbnNm5.Location = New System.Drawing.Point(550, 31)
        Me.lblHinKbnNm5.Name = "lblHinKbnNm5"
        Me.lblHinKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm5.TabIndex = 9
        Me.lblHinKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn3.DropDown.AllowDrop = False
        Me.txtHinKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn3.Format = "H"
        Me.txtHinKbn3.HighlightText = True
        Me.txtHinKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn3.Location = New System.Drawing.Point(392, 28)
        Me.txtHinKbn3.MaxLength = 1
        Me.txtHinKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn3.TabIndex = 13
        '
        'lblHinKbnNm4
        '
        Me.lblHinKbnNm4.AutoSize = True
        Me.lblHinKbnNm4.Location = New System.Drawing.Point(428, 31)
        Me.lblHinKbnNm4.Name = "lblHinKbnNm4"
        Me.lblHinKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm4.TabIndex = 9
        Me.lblHinKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn4.DropDown.AllowDrop = False
        Me.txtHinKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn4.Format = "H"
        Me.txtHinKbn4.HighlightText = True
        Me.txtHinKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn4.Location = New System.Drawing.Point(511, 28)
        Me.txtHinKbn4.MaxLength = 1
        Me.txtHinKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn4.TabIndex = 14
        '
        'lblHinKbnNm3
        '
        Me.lblHinKbnNm3.AutoSize = True
        Me.lblHinKbnNm3.Location = New System.Drawing.Point(313, 31)
        Me.lblHinKbnNm3.Name = "lblHinKbnNm3"
        Me.lblHinKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm3.TabIndex = 9
        Me.lblHinKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn5.DropDown.AllowDrop = False
        Me.txtHinKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn5.Format = "H"
        Me.txtHinKbn5.HighlightText = True
        Me.txtHinKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn5.Location = New System.Drawing.Point(633, 28)
        Me.txtHinKbn5.MaxLength = 1
        Me.txtHinKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn5.TabIndex = 15
        '
        'lblHinKbnNm2
        '
        Me.lblHinKbnNm2.AutoSize = True
        Me.lblHinKbnNm2.Location = New System.Drawing.Point(198, 31)
        Me.lblHinKbnNm2.Name = "lblHinKbnNm2"
        Me.lblHinKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm2.TabIndex = 9
        Me.lblHinKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCd1.Format = "Aa9#"
        Me.txtHinBnrCd1.HighlightText = True
        Me.txtHinBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(84, 50)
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
        Me.txtHinBnrCd1.TabIndex = 16
        Me.txtHinBnrCd1.Text = "1234"
        '
        'lblHinKbnNm1
        '
        Me.lblHinKbnNm1.AutoSize = True
        Me.lblHinKbnNm1.Location = New System.Drawing.Point(90, 31)
        Me.lblHinKbnNm1.Name = "lblHinKbnNm1"
        Me.lblHinKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm1.TabIndex = 7
        Me.lblHinKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'lblHinBnr1
        '
        Me.lblHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr1.Location = New System.Drawing.Point(7, 50)
        Me.lblHinBnr1.Name = "lblHinBnr1"
        Me.lblHinBnr1.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr1.TabIndex = 2
        Me.lblHinBnr1.Text = "商品分類"
        Me.lblHinBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label41.Location = New System.Drawing.Point(7, 28)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(77, 19)
        Me.Label41.TabIndex = 2
        Me.Label41.Text = "商品区分"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ItemsPanel)
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(755, 522)
        Me.TabPage5.TabIndex = 6
        Me.TabPage5.Text = "帳票設定"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ItemsPanel
        '
        Me.ItemsPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ItemsPanel.Controls.Add(Me.Label8)
        Me.ItemsPanel.Controls.Add(Me.Label23)
        Me.ItemsPanel.Controls.Add(Me.txtDataStartLine)
        Me.ItemsPanel.Controls.Add(Me.txtPageRowCount)
        Me.ItemsPanel.Controls.Add(Me.Label42)
        Me.ItemsPanel.Controls.Add(Me.Label63)
        Me.ItemsPanel.Controls.Add(Me.Label5)
        Me.ItemsPanel.Controls.Add(Me.txtDesignSheetNm)
        Me.ItemsPanel.Controls.Add(Me.chkKaiPage)
        Me.ItemsPanel.Controls.Add(Me.btnShowDesignXls)
        Me.ItemsPanel.Controls.Add(Me.Label51)
        Me.ItemsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemsPanel.Location = New System.Drawing.Point(3, 3)
        Me.ItemsPanel.Name = "ItemsPanel"
        Me.ItemsPanel.Size = New System.Drawing.Size(749, 516)
        Me.ItemsPanel.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(220, 97)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "行目から"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.AutoSize = True
    End Sub

End Class
