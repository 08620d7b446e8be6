Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Me.lblGotantou_Sama.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou_Sama.Location = New System.Drawing.Point(746, 1)
        Me.lblGotantou_Sama.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou_Sama.Name = "lblGotantou_Sama"
        Me.lblGotantou_Sama.Size = New System.Drawing.Size(20, 19)
        Me.lblGotantou_Sama.TabIndex = 10
        Me.lblGotantou_Sama.Text = "様"
        Me.lblGotantou_Sama.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblJigyouRm
        '
        Me.lblJigyouRm.AutoSize = True
        Me.lblJigyouRm.ForeColor = System.Drawing.Color.Black
        Me.lblJigyouRm.Location = New System.Drawing.Point(358, 5)
        Me.lblJigyouRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyouRm.Name = "lblJigyouRm"
        Me.lblJigyouRm.Size = New System.Drawing.Size(77, 13)
        Me.lblJigyouRm.TabIndex = 4
        Me.lblJigyouRm.Text = "ＫＫＫＫＱ"
        Me.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGotantou
        '
        Me.txtGotantou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGotantou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGotantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGotantou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGotantou.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGotantou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGotantou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtGotantou.HighlightText = True
        Me.txtGotantou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGotantou.Location = New System.Drawing.Point(593, 1)
        Me.txtGotantou.MaxLength = 20
        Me.txtGotantou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGotantou.Name = "txtGotantou"
        Me.txtGotantou.Size = New System.Drawing.Size(150, 19)
        Me.txtGotantou.TabIndex = 9
        Me.txtGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblTanto_Title
        '
        Me.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanto_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblTanto_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanto_Title.Name = "lblTanto_Title"
        Me.lblTanto_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTanto_Title.TabIndex = 0
        Me.lblTanto_Title.Text = "担当者"
        Me.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGotantou_Title
        '
        Me.lblGotantou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGotantou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGotantou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou_Title.Location = New System.Drawing.Point(503, 1)
        Me.lblGotantou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou_Title.Name = "lblGotantou_Title"
        Me.lblGotantou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGotantou_Title.TabIndex = 8
        Me.lblGotantou_Title.Text = "ご担当者名"
        Me.lblGotantou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTanCd.Format = "Aa9"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(91, 1)
        Me.txtTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtTanCd.Size = New System.Drawing.Size(64, 19)
        Me.txtTanCd.TabIndex = 1
        Me.txtTanCd.Text = "XXXX"
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'lblJigyou_Title
        '
        Me.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJigyou_Title.Location = New System.Drawing.Point(267, 1)
        Me.lblJigyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyou_Title.Name = "lblJigyou_Title"
        Me.lblJigyou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJigyou_Title.TabIndex = 3
        Me.lblJigyou_Title.Text = "事業所"
        Me.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(155, 4)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblTanRm.TabIndex = 2
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkScrapKinGenkaMinus
        '
        Me.chkScrapKinGenkaMinus.AutoSize = True
        Me.chkScrapKinGenkaMinus.Location = New System.Drawing.Point(315, 90)
        Me.chkScrapKinGenkaMinus.Name = "chkScrapKinGenkaMinus"
        Me.chkScrapKinGenkaMinus.Size = New System.Drawing.Size(278, 16)
        Me.chkScrapKinGenkaMinus.TabIndex = 2
        Me.chkScrapKinGenkaMinus.Text = "スクラップ金額を製品原価から差し引く"
        Me.chkScrapKinGenkaMinus.UseVisualStyleBackColor = True
        '
        'pnlHdLine_2
        '
        Me.pnlHdLine_2.Controls.Add(Me.txtFinYmd)
        Me.pnlHdLine_2.Controls.Add(Me.DeliveryDateBox)
        Me.pnlHdLine_2.Controls.Add(Me.Label6)
        Me.pnlHdLine_2.Controls.Add(Me.Label5)
        Me.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlHdLine_2.Name = "pnlHdLine_2"
        Me.pnlHdLine_2.Size = New System.Drawing.Size(1622, 21)
        Me.pnlHdLine_2.TabIndex = 1
        '
        'txtFinYmd
        '
        Me.txtFinYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFinYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFinYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtFinYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtFinYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFinYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtFinYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFinYmd.Location = New System.Drawing.Point(357, 2)
        Me.txtFinYmd.Name = "txtFinYmd"
        Me.txtFinYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtFinYmd.orgMaxValue = "9999/12/31"
        Me.txtFinYmd.orgMinValue = "0001/01/01"
        Me.txtFinYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtFinYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtFinYmd.TabIndex = 1
        Me.txtFinYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'DeliveryDateBox
        '
        Me.DeliveryDateBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.DeliveryDateBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.DeliveryDateBox.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.DeliveryDateBox.DisabledForeColor = System.Drawing.Color.Black
        Me.DeliveryDateBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.DeliveryDateBox.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.DeliveryDateBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DeliveryDateBox.Location = New System.Drawing.Point(90, 2)
        Me.DeliveryDateBox.Name = "DeliveryDateBox"
        Me.DeliveryDateBox.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.DeliveryDateBox.orgMaxValue = "9999/12/31"
        Me.DeliveryDateBox.orgMinValue = "0001/01/01"
        Me.DeliveryDateBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DeliveryDateBox.Size = New System.Drawing.Size(120, 19)
        Me.DeliveryDateBox.TabIndex = 0
        Me.DeliveryDateBox.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(267, 1)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 19)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "加工完成日"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(0, 1)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 19)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "加工納期"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_1
        '
        Me.pnlHdLine_1.Controls.Add(Me.txtDenYmd)
        Me.pnlHdLine_1.Controls.Add(Me.Label4)
        Me.pnlHdLine_1.Controls.Add(Me.InventoryTypePanel)
        Me.pnlHdLine_1.Controls.Add(Me.Label8)
        Me.pnlHdLine_1.Controls.Add(Me.ProcessTypeNameLabel)
        Me.pnlHdLine_1.Controls.Add(Me.Label7)
        Me.pnlHdLine_1.Controls.Add(Me.txtKakouSyuCd)
        Me.pnlHdLine_1.Controls.Add(Me.KakouFlPanel)
        Me.pnlHdLine_1.Controls.Add(Me.lblDenYmd_Title)
        Me.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlHdLine_1.Name = "pnlHdLine_1"
        Me.pnlHdLine_1.Size = New System.Drawing.Size(1622, 21)
        Me.pnlHdLine_1.TabIndex = 0
        '
        'txtDenYmd
        '
        Me.txtDenYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmd.Location = New System.Drawing.Point(357, 1)
        Me.txtDenYmd.Name = "txtDenYmd"
        Me.txtDenYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtDenYmd.orgMaxValue = "9999/12/31"
        Me.txtDenYmd.orgMinValue = "0001/01/01"
        Me.txtDenYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtDenYmd.TabIndex = 1
        Me.txtDenYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(818, 1)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 19)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "材料種別"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'InventoryTypePanel
        '
        Me.InventoryTypePanel.BackColor = System.Drawing.Color.Transparent
        Me.InventoryTypePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InventoryTypePanel.Controls.Add(Me.radZaiSyuFl_Chin)
        Me.InventoryTypePanel.Controls.Add(Me.InventoryTypeOwnRadio)
        Me.InventoryTypePanel.Location = New System.Drawing.Point(908, 1)
        Me.InventoryTypePanel.Name = "InventoryTypePanel"
        Me.InventoryTypePanel.Size = New System.Drawing.Size(131, 19)
        Me.InventoryTypePanel.TabIndex = 14
        '
        'radZaiSyuFl_Chin
        '
        Me.radZaiSyuFl_Chin.AutoSize = True
        Me.radZaiSyuFl_Chin.Location = New System.Drawing.Point(62, 0)
        Me.radZaiSyuFl_Chin.Name = "radZaiSyuFl_Chin"
        Me.radZaiSyuFl_Chin.Size = New System.Drawing.Size(67, 16)
        Me.radZaiSyuFl_Chin.TabIndex = 2
        Me.radZaiSyuFl_Chin.Text = "賃加工"
        Me.radZaiSyuFl_Chin.UseVisualStyleBackColor = True
        '
        'InventoryTypeOwnRadio
        '
        Me.InventoryTypeOwnRadio.AutoSize = True
        Me.InventoryTypeOwnRadio.Checked = True
        Me.InventoryTypeOwnRadio.Location = New System.Drawing.Point(4, 0)
        Me.InventoryTypeOwnRadio.Name = "InventoryTypeOwnRadio"
        Me.InventoryTypeOwnRadio.Size = New System.Drawing.Size(53, 16)
        Me.InventoryTypeOwnRadio.TabIndex = 0
        Me.InventoryTypeOwnRadio.TabStop = True
        Me.InventoryTypeOwnRadio.Text = "自社"
        Me.InventoryTypeOwnRadio.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(503, 2)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 19)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "加工種別"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProcessTypeNameLabel
        '
        Me.ProcessTypeNameLabel.AutoSize = True
        Me.ProcessTypeNameLabel.ForeColor = System.Drawing.Color.Black
        Me.ProcessTypeNameLabel.Location = New System.Drawing.Point(658, 5)
        Me.ProcessTypeNameLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.ProcessTypeNameLabel.Name = "ProcessTypeNameLabel"
        Me.ProcessTypeNameLabel.Size = New System.Drawing.Size(77, 13)
        Me.ProcessTypeNameLabel.TabIndex = 13
        Me.ProcessTypeNameLabel.Text = "ＫＫＫＫＱ"
        Me.ProcessTypeNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(0, 1)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 19)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "加工区分"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKakouSyuCd
        '
        Me.txtKakouSyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKakouSyuCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKakouSyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKakouSyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKakouSyuCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKakouSyuCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKakouSyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKakouSyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKakouSyuCd.Format = "Aa9"
        Me.txtKakouSyuCd.HighlightText = True
        Me.txtKakouSyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKakouSyuCd.Location = New System.Drawing.Point(594, 2)
        Me.txtKakouSyuCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtKakouSyuCd.MaxLength = 4
        Me.txtKakouSyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKakouSyuCd.Name = "txtKakouSyuCd"
        Me.txtKakouSyuCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtKakouSyuCd.Size = New System.Drawing.Size(64, 19)
        Me.txtKakouSyuCd.TabIndex = 2
        Me.txtKakouSyuCd.Text = "XXXX"
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'KakouFlPanel
        '
        Me.KakouFlPanel.BackColor = System.Drawing.Color.Transparent
        Me.KakouFlPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.KakouFlPanel.Controls.Add(Me.radKakouFl_Jisseki)
        Me.KakouFlPanel.Controls.Add(Me.radKakouFl_Irai)
        Me.KakouFlPanel.Location = New System.Drawing.Point(90, 1)
        Me.KakouFlPanel.Name = "KakouFlPanel"
        Me.KakouFlPanel.Size = New System.Drawing.Size(131, 19)
        Me.KakouFlPanel.TabIndex = 0
        '
        'radKakouFl_Jisseki
        '
        Me.radKakouFl_Jisseki.AutoSize = True
        Me.radKakouFl_Jisseki.Location = New System.Drawing.Point(62, 0)
        Me.radKakouFl_Jisseki.Name = "radKakouFl_Jisseki"
        Me.radKakouFl_Jisseki.Size = New System.Drawing.Size(53, 16)
        Me.radKakouFl_Jisseki.TabIndex = 2
        Me.radKakouFl_Jisseki.Text = "実績"
        Me.radKakouFl_Jisseki.UseVisualStyleBackColor = True
        '
        'radKakouFl_Irai
        '
        Me.radKakouFl_Irai.AutoSize = True
        Me.radKakouFl_Irai.Checked = True
        Me.radKakouFl_Irai.Location = New System.Drawing.Point(4, 0)
        Me.radKakouFl_Irai.Name = "radKakouFl_Irai"
        Me.radKakouFl_Irai.Size = New System.Drawing.Size(53, 16)
        Me.radKakouFl_Irai.TabIndex = 0
        Me.radKakouFl_Irai.TabStop = True
        Me.radKakouFl_Irai.Text = "依頼"
        Me.radKakouFl_Irai.UseVisualStyleBackColor = True
        '
        'lblDenYmd_Title
        '
        Me.lblDenYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(267, 1)
        Me.lblDenYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenYmd_Title.TabIndex = 5
        Me.lblDenYmd_Title.Text = "伝票日付"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMode.ForeColor = System.Drawing.Color.White
        Me.lblMode.Location = New System.Drawing.Point(442, 15)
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
        Me.mnuSpd.ImageScalingSize = New System.Drawing.Size(22, 22)
        Me.mnuSpd.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZaiko, Me.ToolStripSeparator2, Me.mnuRowCopy, Me.mnuRowIns, Me.mnuRowUp, Me.mnuRowDown, Me.ToolStripSeparator1, Me.mnuHint})
        Me.mnuSpd.Name = "ContextMenuStrip1"
        Me.mnuSpd.Size = New System.Drawing.Size(161, 148)
        '
        'mnuZaiko
        '
        Me.mnuZaiko.Name = "mnuZaiko"
        Me.mnuZaiko.Size = New System.Drawing.Size(160, 22)
        Me.mnuZaiko.Text = "倉庫別在庫一覧"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(157, 6)
        '
        'mnuRowCopy
        '
        Me.mnuRowCopy.Name = "mnuRowCopy"
        Me.mnuRowCopy.Size = New System.Drawing.Size(160, 22)
        Me.mnuRowCopy.Text = "前行複写"
        '
        'mnuRowIns
        '
        Me.mnuRowIns.Name = "mnuRowIns"
        Me.mnuRowIns.Size = New System.Drawing.Size(160, 22)
        Me.mnuRowIns.Text = "行の挿入"
        Me.mnuRowIns.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuRowUp
        '
        Me.mnuRowUp.Name = "mnuRowUp"
        Me.mnuRowUp.Size = New System.Drawing.Size(160, 22)
        Me.mnuRowUp.Text = "行を上に移動"
        Me.mnuRowUp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuRowDown
        '
        Me.mnuRowDown.Name = "mnuRowDown"
        Me.mnuRowDown.Size = New System.Drawing.Size(160, 22)
        Me.mnuRowDown.Text = "行を下に移動"
        Me.mnuRowDown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(157, 6)
        '
        'mnuHint
        '
        Me.mnuHint.Name = "mnuHint"
        Me.mnuHint.Size = New System.Drawing.Size(160, 22)
        Me.mnuHint.Text = "入力ヒント"
        Me.mnuHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtZai_Genka_5
        '
        Me.txtZai_Genka_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Genka_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Genka_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Genka_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Genka_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Genka_5.HighlightText = True
        Me.txtZai_Genka_5.Location = New System.Drawing.Point(1113, 95)
        Me.txtZai_Genka_5.Name = "txtZai_Genka_5"
        Me.txtZai_Genka_5.orgDisableArrowKeys = False
        Me.txtZai_Genka_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Genka_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Genka_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Genka_5, Me.txtZai_Genka_5, Me.txtZai_Genka_5, Me.txtZai_Genka_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Genka_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_5.Size = New System.Drawing.Size(84, 20)
        Me.txtZai_Genka_5.Spin.AllowSpin = False
        Me.txtZai_Genka_5.Spin.SpinOnKeys = False
        Me.txtZai_Genka_5.Spin.SpinOnWheel = False
        Me.txtZai_Genka_5.Spin.Wrap = False
        Me.txtZai_Genka_5.TabIndex = 80
        Me.txtZai_Genka_5.Tag = "4"
        Me.txtZai_Genka_5.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_5
        '
        Me.txtZai_Gentanka_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gentanka_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Gentanka_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Gentanka_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gentanka_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Gentanka_5.HighlightText = True
        Me.txtZai_Gentanka_5.Location = New System.Drawing.Point(1026, 95)
        Me.txtZai_Gentanka_5.Name = "txtZai_Gentanka_5"
        Me.txtZai_Gentanka_5.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Gentanka_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Gentanka_5, Me.txtZai_Gentanka_5, Me.txtZai_Gentanka_5, Me.txtZai_Gentanka_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gentanka_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_5.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Gentanka_5.Spin.AllowSpin = False
        Me.txtZai_Gentanka_5.Spin.SpinOnKeys = False
        Me.txtZai_Gentanka_5.Spin.SpinOnWheel = False
        Me.txtZai_Gentanka_5.Spin.Wrap = False
        Me.txtZai_Gentanka_5.TabIndex = 79
        Me.txtZai_Gentanka_5.Tag = "4"
        Me.txtZai_Gentanka_5.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_5
        '
        Me.txtZai_Jur_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Jur_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Jur_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Jur_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Jur_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Jur_5.HighlightText = True
        Me.txtZai_Jur_5.Location = New System.Drawing.Point(919, 95)
        Me.txtZai_Jur_5.Name = "txtZai_Jur_5"
        Me.txtZai_Jur_5.orgDisableArrowKeys = False
        Me.txtZai_Jur_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Jur_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Jur_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Jur_5, Me.txtZai_Jur_5, Me.txtZai_Jur_5, Me.txtZai_Jur_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Jur_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_5.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Jur_5.Spin.AllowSpin = False
        Me.txtZai_Jur_5.Spin.SpinOnKeys = False
        Me.txtZai_Jur_5.Spin.SpinOnWheel = False
        Me.txtZai_Jur_5.Spin.Wrap = False
        Me.txtZai_Jur_5.TabIndex = 77
        Me.txtZai_Jur_5.Tag = "4"
        Me.txtZai_Jur_5.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Insu_5
        '
        Me.txtZai_Insu_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Insu_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Insu_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Insu_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Insu_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Insu_5.HighlightText = True
        Me.txtZai_Insu_5.Location = New System.Drawing.Point(858, 95)
        Me.txtZai_Insu_5.Name = "txtZai_Insu_5"
        Me.txtZai_Insu_5.orgDisableArrowKeys = False
        Me.txtZai_Insu_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Insu_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Insu_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Insu_5, Me.txtZai_Insu_5, Me.txtZai_Insu_5, Me.txtZai_Insu_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Insu_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Insu_5.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Insu_5.Spin.AllowSpin = False
        Me.txtZai_Insu_5.Spin.SpinOnKeys = False
        Me.txtZai_Insu_5.Spin.SpinOnWheel = False
        Me.txtZai_Insu_5.Spin.Wrap = False
        Me.txtZai_Insu_5.TabIndex = 76
        Me.txtZai_Insu_5.Tag = "4"
        Me.txtZai_Insu_5.Value = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'txtZai_Sunpou4_5
        '
        Me.txtZai_Sunpou4_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou4_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou4_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou4_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Sunpou4_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou4_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Sunpou4_5.HighlightText = True
        Me.txtZai_Sunpou4_5.Location = New System.Drawing.Point(796, 95)
        Me.txtZai_Sunpou4_5.Name = "txtZai_Sunpou4_5"
        Me.txtZai_Sunpou4_5.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Sunpou4_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou4_5, Me.txtZai_Sunpou4_5, Me.txtZai_Sunpou4_5, Me.txtZai_Sunpou4_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou4_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou4_5.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou4_5.Spin.AllowSpin = False
        Me.txtZai_Sunpou4_5.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou4_5.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou4_5.Spin.Wrap = False
        Me.txtZai_Sunpou4_5.TabIndex = 75
        Me.txtZai_Sunpou4_5.Tag = "4"
        Me.txtZai_Sunpou4_5.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou2_5
        '
        Me.txtZai_Sunpou2_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou2_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou2_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou2_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Sunpou2_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou2_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Sunpou2_5.HighlightText = True
        Me.txtZai_Sunpou2_5.Location = New System.Drawing.Point(734, 95)
        Me.txtZai_Sunpou2_5.Name = "txtZai_Sunpou2_5"
        Me.txtZai_Sunpou2_5.orgDisableArrowKeys = False
        Me.txtZai_Sunpou2_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Sunpou2_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou2_5, Me.txtZai_Sunpou2_5, Me.txtZai_Sunpou2_5, Me.txtZai_Sunpou2_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou2_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_5.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou2_5.Spin.AllowSpin = False
        Me.txtZai_Sunpou2_5.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou2_5.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou2_5.Spin.Wrap = False
        Me.txtZai_Sunpou2_5.TabIndex = 74
        Me.txtZai_Sunpou2_5.Tag = "4"
        Me.txtZai_Sunpou2_5.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_5
        '
        Me.txtZai_Sunpou1_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou1_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou1_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Sunpou1_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou1_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou1_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Sunpou1_5.HighlightText = True
        Me.txtZai_Sunpou1_5.Location = New System.Drawing.Point(672, 95)
        Me.txtZai_Sunpou1_5.Name = "txtZai_Sunpou1_5"
        Me.txtZai_Sunpou1_5.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Sunpou1_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou1_5, Me.txtZai_Sunpou1_5, Me.txtZai_Sunpou1_5, Me.txtZai_Sunpou1_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou1_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_5.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou1_5.Spin.AllowSpin = False
        Me.txtZai_Sunpou1_5.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou1_5.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou1_5.Spin.Wrap = False
        Me.txtZai_Sunpou1_5.TabIndex = 73
        Me.txtZai_Sunpou1_5.Tag = "4"
        Me.txtZai_Sunpou1_5.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Genka_4
        '
        Me.txtZai_Genka_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Genka_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Genka_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Genka_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Genka_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Genka_4.HighlightText = True
        Me.txtZai_Genka_4.Location = New System.Drawing.Point(1113, 76)
        Me.txtZai_Genka_4.Name = "txtZai_Genka_4"
        Me.txtZai_Genka_4.orgDisableArrowKeys = False
        Me.txtZai_Genka_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Genka_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Genka_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Genka_4, Me.txtZai_Genka_4, Me.txtZai_Genka_4, Me.txtZai_Genka_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Genka_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_4.Size = New System.Drawing.Size(84, 20)
        Me.txtZai_Genka_4.Spin.AllowSpin = False
        Me.txtZai_Genka_4.Spin.SpinOnKeys = False
        Me.txtZai_Genka_4.Spin.SpinOnWheel = False
        Me.txtZai_Genka_4.Spin.Wrap = False
        Me.txtZai_Genka_4.TabIndex = 63
        Me.txtZai_Genka_4.Tag = "3"
        Me.txtZai_Genka_4.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_4
        '
        Me.txtZai_Gentanka_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gentanka_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Gentanka_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Gentanka_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gentanka_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Gentanka_4.HighlightText = True
        Me.txtZai_Gentanka_4.Location = New System.Drawing.Point(1026, 76)
        Me.txtZai_Gentanka_4.Name = "txtZai_Gentanka_4"
        Me.txtZai_Gentanka_4.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Gentanka_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Gentanka_4, Me.txtZai_Gentanka_4, Me.txtZai_Gentanka_4, Me.txtZai_Gentanka_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gentanka_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_4.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Gentanka_4.Spin.AllowSpin = False
        Me.txtZai_Gentanka_4.Spin.SpinOnKeys = False
        Me.txtZai_Gentanka_4.Spin.SpinOnWheel = False
        Me.txtZai_Gentanka_4.Spin.Wrap = False
        Me.txtZai_Gentanka_4.TabIndex = 62
        Me.txtZai_Gentanka_4.Tag = "3"
        Me.txtZai_Gentanka_4.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_4
        '
        Me.txtZai_Jur_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Jur_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Jur_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Jur_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Jur_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Jur_4.HighlightText = True
        Me.txtZai_Jur_4.Location = New System.Drawing.Point(919, 76)
        Me.txtZai_Jur_4.Name = "txtZai_Jur_4"
        Me.txtZai_Jur_4.orgDisableArrowKeys = False
        Me.txtZai_Jur_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Jur_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Jur_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Jur_4, Me.txtZai_Jur_4, Me.txtZai_Jur_4, Me.txtZai_Jur_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Jur_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_4.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Jur_4.Spin.AllowSpin = False
        Me.txtZai_Jur_4.Spin.SpinOnKeys = False
        Me.txtZai_Jur_4.Spin.SpinOnWheel = False
        Me.txtZai_Jur_4.Spin.Wrap = False
        Me.txtZai_Jur_4.TabIndex = 60
        Me.txtZai_Jur_4.Tag = "3"
        Me.txtZai_Jur_4.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Insu_4
        '
        Me.txtZai_Insu_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Insu_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Insu_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Insu_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Insu_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_Insu_4.HighlightText = True
        Me.txtZai_Insu_4.Location = New System.Drawing.Point(858, 76)
        Me.txtZai_Insu_4.Name = "txtZai_Insu_4"
        Me.txtZai_Insu_4.orgDisableArrowKeys = False
        Me.txtZai_Insu_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtZai_Insu_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Insu_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Insu_4, Me.txtZai_Insu_4, Me.txtZai_Insu_4, Me.txtZai_Insu_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Insu_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Insu_4.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Insu_4.Spin.AllowSpin = False
        Me.txtZai_Insu_4.Spin.SpinOnKeys = False
        Me.txtZai_Insu_4.Spin.SpinOnWheel = False
        Me.txtZai_Insu_4.Spin.Wrap = False
        Me.txtZai_Insu_4.TabIndex = 59
        Me.txtZai_Insu_4.Tag = "3"
        Me.txtZai_Insu_4.Value = New Decimal(New Integer() {99999, 0, 0, 0})
    End Sub

End Class
