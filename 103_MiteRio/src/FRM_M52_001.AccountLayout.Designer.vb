Imports GrapeCity.Win.Editors

Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Me.txtSurUriTnk1_Nuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton16})
        '
        'txtSurUriTnk1_Nuki_Bf
        '
        Me.txtSurUriTnk1_Nuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtSurUriTnk1_Nuki_Bf.Spin.AllowSpin = False
        Me.txtSurUriTnk1_Nuki_Bf.TabIndex = 17
        '
        'DropDownButton16
        '
        Me.DropDownButton16.Name = "DropDownButton16"
        '
        'txtJurUriTnk2_Nuki
        '
        Me.txtJurUriTnk2_Nuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtJurUriTnk2_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurUriTnk2_Nuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtJurUriTnk2_Nuki.HighlightText = True
        Me.txtJurUriTnk2_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurUriTnk2_Nuki.Location = New System.Drawing.Point(298, 140)
        Me.txtJurUriTnk2_Nuki.Name = "txtJurUriTnk2_Nuki"
        Me.txtJurUriTnk2_Nuki.orgDisableArrowKeys = False
        Me.txtJurUriTnk2_Nuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.CancelEdit
        Me.txtJurUriTnk2_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurUriTnk2_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurUriTnk2_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton29})
        Me.txtJurUriTnk2_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtJurUriTnk2_Nuki.Spin.AllowSpin = False
        Me.txtJurUriTnk2_Nuki.TabIndex = 9
        '
        'DropDownButton29
        '
        Me.DropDownButton29.Name = "DropDownButton29"
        '
        'txtJurHuriTnkNuki_Bf
        '
        Me.txtJurHuriTnkNuki_Bf.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtJurHuriTnkNuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurHuriTnkNuki_Bf.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtJurHuriTnkNuki_Bf.HighlightText = True
        Me.txtJurHuriTnkNuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurHuriTnkNuki_Bf.Location = New System.Drawing.Point(298, 232)
        Me.txtJurHuriTnkNuki_Bf.Name = "txtJurHuriTnkNuki_Bf"
        Me.txtJurHuriTnkNuki_Bf.orgDisableArrowKeys = False
        Me.txtJurHuriTnkNuki_Bf.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.CancelEdit
        Me.txtJurHuriTnkNuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurHuriTnkNuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurHuriTnkNuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton18})
        Me.txtJurHuriTnkNuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtJurHuriTnkNuki_Bf.Spin.AllowSpin = False
        Me.txtJurHuriTnkNuki_Bf.TabIndex = 16
        '
        'DropDownButton18
        '
        Me.DropDownButton18.Name = "DropDownButton18"
        '
        'txtJurUriTnk3_Nuki
        '
        Me.txtJurUriTnk3_Nuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtJurUriTnk3_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurUriTnk3_Nuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtJurUriTnk3_Nuki.HighlightText = True
        Me.txtJurUriTnk3_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurUriTnk3_Nuki.Location = New System.Drawing.Point(298, 161)
        Me.txtJurUriTnk3_Nuki.Name = "txtJurUriTnk3_Nuki"
        Me.txtJurUriTnk3_Nuki.orgDisableArrowKeys = False
        Me.txtJurUriTnk3_Nuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.CancelEdit
        Me.txtJurUriTnk3_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurUriTnk3_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurUriTnk3_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton28})
        Me.txtJurUriTnk3_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtJurUriTnk3_Nuki.Spin.AllowSpin = False
        Me.txtJurUriTnk3_Nuki.TabIndex = 11
        '
        'DropDownButton28
        '
        Me.DropDownButton28.Name = "DropDownButton28"
        '
        'txtSurHuriTnkNuki_Bf
        '
        Me.txtSurHuriTnkNuki_Bf.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtSurHuriTnkNuki_Bf.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurHuriTnkNuki_Bf.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSurHuriTnkNuki_Bf.HighlightText = True
        Me.txtSurHuriTnkNuki_Bf.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurHuriTnkNuki_Bf.Location = New System.Drawing.Point(139, 232)
        Me.txtSurHuriTnkNuki_Bf.Name = "txtSurHuriTnkNuki_Bf"
        Me.txtSurHuriTnkNuki_Bf.orgDisableArrowKeys = False
        Me.txtSurHuriTnkNuki_Bf.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.CancelEdit
        Me.txtSurHuriTnkNuki_Bf.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurHuriTnkNuki_Bf.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurHuriTnkNuki_Bf.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton20})
        Me.txtSurHuriTnkNuki_Bf.Size = New System.Drawing.Size(128, 19)
        Me.txtSurHuriTnkNuki_Bf.Spin.AllowSpin = False
        Me.txtSurHuriTnkNuki_Bf.TabIndex = 15
        '
        'DropDownButton20
        '
        Me.DropDownButton20.Name = "DropDownButton20"
        '
        'txtJurUriTnk4_Nuki
        '
        Me.txtJurUriTnk4_Nuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtJurUriTnk4_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurUriTnk4_Nuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtJurUriTnk4_Nuki.HighlightText = True
        Me.txtJurUriTnk4_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurUriTnk4_Nuki.Location = New System.Drawing.Point(298, 182)
        Me.txtJurUriTnk4_Nuki.Name = "txtJurUriTnk4_Nuki"
        Me.txtJurUriTnk4_Nuki.orgDisableArrowKeys = False
        Me.txtJurUriTnk4_Nuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.CancelEdit
        Me.txtJurUriTnk4_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurUriTnk4_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurUriTnk4_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton27})
        Me.txtJurUriTnk4_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtJurUriTnk4_Nuki.Spin.AllowSpin = False
        Me.txtJurUriTnk4_Nuki.TabIndex = 13
        '
        'DropDownButton27
        '
        Me.DropDownButton27.Name = "DropDownButton27"
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label56.ForeColor = System.Drawing.Color.Black
        Me.Label56.Location = New System.Drawing.Point(8, 352)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(132, 19)
        Me.Label56.TabIndex = 228
        Me.Label56.Text = "在庫単価"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.OliveDrab
        Me.Label50.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label50.ForeColor = System.Drawing.Color.White
        Me.Label50.Location = New System.Drawing.Point(139, 15)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(128, 18)
        Me.Label50.TabIndex = 122
        Me.Label50.Text = "税抜員数単価"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblJurTanka
        '
        Me.lblJurTanka.BackColor = System.Drawing.Color.OliveDrab
        Me.lblJurTanka.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblJurTanka.ForeColor = System.Drawing.Color.White
        Me.lblJurTanka.Location = New System.Drawing.Point(298, 15)
        Me.lblJurTanka.Name = "lblJurTanka"
        Me.lblJurTanka.Size = New System.Drawing.Size(128, 18)
        Me.lblJurTanka.TabIndex = 122
        Me.lblJurTanka.Text = "税抜重量単価"
        Me.lblJurTanka.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label61.ForeColor = System.Drawing.Color.Black
        Me.Label61.Location = New System.Drawing.Point(8, 211)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(132, 19)
        Me.Label61.TabIndex = 225
        Me.Label61.Text = "売上単価変更日"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label45.ForeColor = System.Drawing.Color.Black
        Me.Label45.Location = New System.Drawing.Point(8, 38)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(132, 19)
        Me.Label45.TabIndex = 87
        Me.Label45.Text = "標準原価単価"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(8, 316)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(132, 19)
        Me.Label11.TabIndex = 220
        Me.Label11.Text = "旧売上単価４"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label57
        '
        Me.Label57.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label57.ForeColor = System.Drawing.Color.Black
        Me.Label57.Location = New System.Drawing.Point(8, 295)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(132, 19)
        Me.Label57.TabIndex = 221
        Me.Label57.Text = "旧売上単価３"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label67
        '
        Me.Label67.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label67.ForeColor = System.Drawing.Color.Black
        Me.Label67.Location = New System.Drawing.Point(8, 98)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(132, 19)
        Me.Label67.TabIndex = 147
        Me.Label67.Text = "標準売上単価"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label58.ForeColor = System.Drawing.Color.Black
        Me.Label58.Location = New System.Drawing.Point(8, 274)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(132, 19)
        Me.Label58.TabIndex = 222
        Me.Label58.Text = "旧売上単価２"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label69.ForeColor = System.Drawing.Color.Black
        Me.Label69.Location = New System.Drawing.Point(8, 119)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(132, 19)
        Me.Label69.TabIndex = 149
        Me.Label69.Text = "売上単価１"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label59
        '
        Me.Label59.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label59.ForeColor = System.Drawing.Color.Black
        Me.Label59.Location = New System.Drawing.Point(8, 253)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(132, 19)
        Me.Label59.TabIndex = 223
        Me.Label59.Text = "旧売上単価１"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label70.ForeColor = System.Drawing.Color.Black
        Me.Label70.Location = New System.Drawing.Point(8, 140)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(132, 19)
        Me.Label70.TabIndex = 149
        Me.Label70.Text = "売上単価２"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label60.ForeColor = System.Drawing.Color.Black
        Me.Label60.Location = New System.Drawing.Point(8, 232)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(132, 19)
        Me.Label60.TabIndex = 219
        Me.Label60.Text = "旧標準売上単価"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label71.ForeColor = System.Drawing.Color.Black
        Me.Label71.Location = New System.Drawing.Point(8, 161)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(132, 19)
        Me.Label71.TabIndex = 149
        Me.Label71.Text = "売上単価３"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label72
        '
        Me.Label72.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label72.ForeColor = System.Drawing.Color.Black
        Me.Label72.Location = New System.Drawing.Point(8, 182)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(132, 19)
        Me.Label72.TabIndex = 149
        Me.Label72.Text = "売上単価４"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label73
        '
        Me.Label73.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label73.ForeColor = System.Drawing.Color.Black
        Me.Label73.Location = New System.Drawing.Point(8, 60)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(132, 19)
        Me.Label73.TabIndex = 149
        Me.Label73.Text = "標準仕入単価"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkSyokeihiFl
        '
        Me.chkSyokeihiFl.AutoSize = True
        Me.chkSyokeihiFl.Location = New System.Drawing.Point(94, 562)
        Me.chkSyokeihiFl.Name = "chkSyokeihiFl"
        Me.chkSyokeihiFl.Size = New System.Drawing.Size(68, 17)
        Me.chkSyokeihiFl.TabIndex = 59
        Me.chkSyokeihiFl.Text = "諸経費"
        Me.chkSyokeihiFl.UseVisualStyleBackColor = True
        '
        'lblSyokeihiTitle
        '
        Me.lblSyokeihiTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSyokeihiTitle.ForeColor = System.Drawing.Color.Black
        Me.lblSyokeihiTitle.Location = New System.Drawing.Point(10, 560)
        Me.lblSyokeihiTitle.Name = "lblSyokeihiTitle"
        Me.lblSyokeihiTitle.Size = New System.Drawing.Size(79, 19)
        Me.lblSyokeihiTitle.TabIndex = 230
        Me.lblSyokeihiTitle.Text = "諸経費区分"
        Me.lblSyokeihiTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlKobetu4_Kamoku
        '
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtDaijinKariHjo)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtDaijinKariKmk)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtBugyoKariHjo)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtYayoiKariHjo)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtBugyoKariKmk)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtYayoiKariKmk)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.chkKariHjoFl)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.Label62)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.Label63)
        Me.pnlKobetu4_Kamoku.Location = New System.Drawing.Point(0, 579)
        Me.pnlKobetu4_Kamoku.Name = "pnlKobetu4_Kamoku"
        Me.pnlKobetu4_Kamoku.Size = New System.Drawing.Size(725, 39)
        Me.pnlKobetu4_Kamoku.TabIndex = 60
        '
        'txtDaijinKariHjo
        '
        Me.txtDaijinKariHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtDaijinKariHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtDaijinKariHjo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtDaijinKariHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDaijinKariHjo.DropDown.AllowDrop = False
        Me.txtDaijinKariHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Fixed
        Me.txtDaijinKariHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtDaijinKariHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDaijinKariHjo.Format = "9"
        Me.txtDaijinKariHjo.HighlightText = True
        Me.txtDaijinKariHjo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDaijinKariHjo.Location = New System.Drawing.Point(504, 3)
        Me.txtDaijinKariHjo.MaxLength = 4
        Me.txtDaijinKariHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDaijinKariHjo.Name = "txtDaijinKariHjo"
        Me.txtDaijinKariHjo.Size = New System.Drawing.Size(57, 19)
        Me.txtDaijinKariHjo.TabIndex = 126
        Me.txtDaijinKariHjo.Text = "1234"
        '
        'txtDaijinKariKmk
        '
        Me.txtDaijinKariKmk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtDaijinKariKmk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtDaijinKariKmk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtDaijinKariKmk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDaijinKariKmk.DropDown.AllowDrop = False
        Me.txtDaijinKariKmk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Fixed
        Me.txtDaijinKariKmk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtDaijinKariKmk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDaijinKariKmk.Format = "9"
        Me.txtDaijinKariKmk.HighlightText = True
        Me.txtDaijinKariKmk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDaijinKariKmk.Location = New System.Drawing.Point(94, 3)
        Me.txtDaijinKariKmk.MaxLength = 4
        Me.txtDaijinKariKmk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDaijinKariKmk.Name = "txtDaijinKariKmk"
        Me.txtDaijinKariKmk.Size = New System.Drawing.Size(57, 19)
        Me.txtDaijinKariKmk.TabIndex = 125
        Me.txtDaijinKariKmk.Text = "1234"
        '
        'txtBugyoKariHjo
        '
        Me.txtBugyoKariHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtBugyoKariHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtBugyoKariHjo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtBugyoKariHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtBugyoKariHjo.DropDown.AllowDrop = False
        Me.txtBugyoKariHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Fixed
        Me.txtBugyoKariHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtBugyoKariHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBugyoKariHjo.HighlightText = True
        Me.txtBugyoKariHjo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBugyoKariHjo.Location = New System.Drawing.Point(494, 2)
        Me.txtBugyoKariHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBugyoKariHjo.Name = "txtBugyoKariHjo"
        Me.txtBugyoKariHjo.Size = New System.Drawing.Size(57, 19)
        Me.txtBugyoKariHjo.TabIndex = 4
        Me.txtBugyoKariHjo.Text = "1234"
        '
        'txtYayoiKariHjo
        '
        Me.txtYayoiKariHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtYayoiKariHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtYayoiKariHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYayoiKariHjo.DropDown.AllowDrop = False
        Me.txtYayoiKariHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Fixed
        Me.txtYayoiKariHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtYayoiKariHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtYayoiKariHjo.HighlightText = True
        Me.txtYayoiKariHjo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtYayoiKariHjo.Location = New System.Drawing.Point(494, 6)
        Me.txtYayoiKariHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtYayoiKariHjo.Name = "txtYayoiKariHjo"
        Me.txtYayoiKariHjo.Size = New System.Drawing.Size(199, 19)
        Me.txtYayoiKariHjo.TabIndex = 5
        Me.txtYayoiKariHjo.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫ"
        '
        'txtBugyoKariKmk
        '
        Me.txtBugyoKariKmk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtBugyoKariKmk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtBugyoKariKmk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtBugyoKariKmk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtBugyoKariKmk.DropDown.AllowDrop = False
        Me.txtBugyoKariKmk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Fixed
        Me.txtBugyoKariKmk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtBugyoKariKmk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBugyoKariKmk.HighlightText = True
        Me.txtBugyoKariKmk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBugyoKariKmk.Location = New System.Drawing.Point(87, 2)
        Me.txtBugyoKariKmk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBugyoKariKmk.Name = "txtBugyoKariKmk"
        Me.txtBugyoKariKmk.Size = New System.Drawing.Size(57, 19)
        Me.txtBugyoKariKmk.TabIndex = 1
        Me.txtBugyoKariKmk.Text = "1234"
        '
        'txtYayoiKariKmk
        '
        Me.txtYayoiKariKmk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtYayoiKariKmk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtYayoiKariKmk.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYayoiKariKmk.DropDown.AllowDrop = False
        Me.txtYayoiKariKmk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Fixed
        Me.txtYayoiKariKmk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtYayoiKariKmk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtYayoiKariKmk.HighlightText = True
        Me.txtYayoiKariKmk.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtYayoiKariKmk.Location = New System.Drawing.Point(88, 9)
        Me.txtYayoiKariKmk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtYayoiKariKmk.Name = "txtYayoiKariKmk"
        Me.txtYayoiKariKmk.Size = New System.Drawing.Size(199, 19)
        Me.txtYayoiKariKmk.TabIndex = 2
        Me.txtYayoiKariKmk.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫ"
        '
        'chkKariHjoFl
        '
        Me.chkKariHjoFl.AutoSize = True
        Me.chkKariHjoFl.Location = New System.Drawing.Point(409, 4)
        Me.chkKariHjoFl.Name = "chkKariHjoFl"
        Me.chkKariHjoFl.Size = New System.Drawing.Size(82, 17)
        Me.chkKariHjoFl.TabIndex = 3
        Me.chkKariHjoFl.Text = "使用する"
        Me.chkKariHjoFl.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label62.ForeColor = System.Drawing.Color.Black
        Me.Label62.Location = New System.Drawing.Point(327, 2)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(79, 19)
        Me.Label62.TabIndex = 124
        Me.Label62.Text = "補助科目"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label63
        '
        Me.Label63.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label63.ForeColor = System.Drawing.Color.Black
        Me.Label63.Location = New System.Drawing.Point(8, 2)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(79, 19)
        Me.Label63.TabIndex = 124
        Me.Label63.Text = "借方科目"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboJurHsuFl
        '
        Me.cboJurHsuFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboJurHsuFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJurHsuFl.DropDown.AllowResize = False
        Me.cboJurHsuFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJurHsuFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboJurHsuFl.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJurHsuFl.ListHeaderPane.Visible = False
        Me.cboJurHsuFl.Location = New System.Drawing.Point(328, 157)
        Me.cboJurHsuFl.Name = "cboJurHsuFl"
        Me.cboJurHsuFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJurHsuFl.Size = New System.Drawing.Size(198, 19)
        Me.cboJurHsuFl.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(230, 157)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 19)
        Me.Label8.TabIndex = 227
        Me.Label8.Text = "重量丸め区分"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(449, 1061)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(35, 13)
        Me.Label51.TabIndex = 208
        Me.Label51.Text = "重量"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(153, 1061)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(35, 13)
        Me.Label44.TabIndex = 207
        Me.Label44.Text = "員数"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(449, 1000)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(35, 13)
        Me.Label37.TabIndex = 206
        Me.Label37.Text = "重量"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(156, 1000)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(35, 13)
        Me.Label28.TabIndex = 205
        Me.Label28.Text = "員数"
        '
        'lblTitolLotFl
        '
        Me.lblTitolLotFl.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitolLotFl.ForeColor = System.Drawing.Color.Black
        Me.lblTitolLotFl.Location = New System.Drawing.Point(431, 114)
        Me.lblTitolLotFl.Name = "lblTitolLotFl"
        Me.lblTitolLotFl.Size = New System.Drawing.Size(80, 19)
        Me.lblTitolLotFl.TabIndex = 204
        Me.lblTitolLotFl.Text = "LOT区分"
        Me.lblTitolLotFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlLotFl
        '
        Me.pnlLotFl.Controls.Add(Me.radLotFl_Normal)
        Me.pnlLotFl.Controls.Add(Me.radLotFl_Lot)
        Me.pnlLotFl.Location = New System.Drawing.Point(511, 113)
        Me.pnlLotFl.Name = "pnlLotFl"
        Me.pnlLotFl.Size = New System.Drawing.Size(186, 23)
        Me.pnlLotFl.TabIndex = 17
        '
        'radLotFl_Normal
        '
        Me.radLotFl_Normal.AutoSize = True
        Me.radLotFl_Normal.Location = New System.Drawing.Point(3, 2)
        Me.radLotFl_Normal.Name = "radLotFl_Normal"
        Me.radLotFl_Normal.Size = New System.Drawing.Size(81, 17)
        Me.radLotFl_Normal.TabIndex = 0
        Me.radLotFl_Normal.TabStop = True
        Me.radLotFl_Normal.Text = "通常商品"
        Me.radLotFl_Normal.UseVisualStyleBackColor = True
        '
        'radLotFl_Lot
        '
        Me.radLotFl_Lot.AutoSize = True
        Me.radLotFl_Lot.Location = New System.Drawing.Point(87, 2)
        Me.radLotFl_Lot.Name = "radLotFl_Lot"
        Me.radLotFl_Lot.Size = New System.Drawing.Size(74, 17)
        Me.radLotFl_Lot.TabIndex = 1
        Me.radLotFl_Lot.TabStop = True
        Me.radLotFl_Lot.Text = "LOT商品"
        Me.radLotFl_Lot.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label54.ForeColor = System.Drawing.Color.Black
        Me.Label54.Location = New System.Drawing.Point(626, 51)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(80, 19)
        Me.Label54.TabIndex = 199
        Me.Label54.Text = "長さ"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSunpou3_Title
        '
        Me.lblSunpou3_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSunpou3_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou3_Title.Location = New System.Drawing.Point(431, 51)
        Me.lblSunpou3_Title.Name = "lblSunpou3_Title"
        Me.lblSunpou3_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblSunpou3_Title.TabIndex = 197
        Me.lblSunpou3_Title.Text = "寸法３"
        Me.lblSunpou3_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label52.ForeColor = System.Drawing.Color.Black
        Me.Label52.Location = New System.Drawing.Point(199, 51)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(80, 19)
        Me.Label52.TabIndex = 195
        Me.Label52.Text = "寸法２"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou2
        '
        Me.txtSunpou2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtSunpou2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou2.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou2.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou2.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou2.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou2.HighlightText = True
        Me.txtSunpou2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2.Location = New System.Drawing.Point(278, 51)
        Me.txtSunpou2.Name = "txtSunpou2"
        Me.txtSunpou2.orgDisableArrowKeys = False
        Me.txtSunpou2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.CancelEdit
        Me.txtSunpou2.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou2.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton32})
        Me.txtSunpou2.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou2.Spin.AllowSpin = False
        Me.txtSunpou2.TabIndex = 7
        '
        'DropDownButton32
        '
        Me.DropDownButton32.Name = "DropDownButton32"
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(9, 51)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(80, 19)
        Me.Label38.TabIndex = 193
        Me.Label38.Text = "寸法１"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJurEndsDay
        '
        Me.lblJurEndsDay.AutoSize = True
        Me.lblJurEndsDay.Location = New System.Drawing.Point(449, 1087)
        Me.lblJurEndsDay.Name = "lblJurEndsDay"
        Me.lblJurEndsDay.Size = New System.Drawing.Size(77, 13)
        Me.lblJurEndsDay.TabIndex = 191
        Me.lblJurEndsDay.Text = "9999/99/99"
        '
        'lblJurEnduDay
        '
        Me.lblJurEnduDay.AutoSize = True
        Me.lblJurEnduDay.Location = New System.Drawing.Point(449, 1022)
        Me.lblJurEnduDay.Name = "lblJurEnduDay"
        Me.lblJurEnduDay.Size = New System.Drawing.Size(77, 13)
        Me.lblJurEnduDay.TabIndex = 190
        Me.lblJurEnduDay.Text = "9999/99/99"
        '
        'cboGTankaKbn
        '
        Me.cboGTankaKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboGTankaKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboGTankaKbn.DropDown.AllowResize = False
        Me.cboGTankaKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGTankaKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboGTankaKbn.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboGTankaKbn.ListHeaderPane.Visible = False
        Me.cboGTankaKbn.Location = New System.Drawing.Point(477, 361)
        Me.cboGTankaKbn.Name = "cboGTankaKbn"
        Me.cboGTankaKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboGTankaKbn.Size = New System.Drawing.Size(124, 19)
        Me.cboGTankaKbn.TabIndex = 46
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(372, 361)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(105, 19)
        Me.Label7.TabIndex = 189
        Me.Label7.Text = "原価単価区分"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboTankaKbn
        '
        Me.cboTankaKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboTankaKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTankaKbn.DropDown.AllowResize = False
        Me.cboTankaKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTankaKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboTankaKbn.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTankaKbn.ListHeaderPane.Visible = False
        Me.cboTankaKbn.Location = New System.Drawing.Point(116, 361)
        Me.cboTankaKbn.Name = "cboTankaKbn"
        Me.cboTankaKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTankaKbn.Size = New System.Drawing.Size(123, 19)
        Me.cboTankaKbn.TabIndex = 45
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label49.ForeColor = System.Drawing.Color.Black
        Me.Label49.Location = New System.Drawing.Point(9, 361)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(110, 19)
        Me.Label49.TabIndex = 176
        Me.Label49.Text = "単価区分"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSurKanriKbn
        '
        Me.cboSurKanriKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboSurKanriKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSurKanriKbn.DropDown.AllowResize = False
        Me.cboSurKanriKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSurKanriKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboSurKanriKbn.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboSurKanriKbn.ListHeaderPane.Visible = False
        Me.cboSurKanriKbn.Location = New System.Drawing.Point(477, 339)
        Me.cboSurKanriKbn.Name = "cboSurKanriKbn"
        Me.cboSurKanriKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSurKanriKbn.Size = New System.Drawing.Size(58, 19)
        Me.cboSurKanriKbn.TabIndex = 44
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.Location = New System.Drawing.Point(372, 339)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(105, 19)
        Me.Label41.TabIndex = 169
        Me.Label41.Text = "在庫単価区分"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr5
        '
        Me.lblHinBnr5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr5.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr5.Location = New System.Drawing.Point(239, 199)
        Me.lblHinBnr5.Name = "lblHinBnr5"
        Me.lblHinBnr5.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr5.TabIndex = 160
        Me.lblHinBnr5.Text = "商品分類５"
        Me.lblHinBnr5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr4
        '
        Me.lblHinBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr4.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr4.Location = New System.Drawing.Point(9, 198)
        Me.lblHinBnr4.Name = "lblHinBnr4"
        Me.lblHinBnr4.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr4.TabIndex = 159
        Me.lblHinBnr4.Text = "商品分類４"
        Me.lblHinBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr6
        '
        Me.lblHinBnr6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr6.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr6.Location = New System.Drawing.Point(483, 200)
        Me.lblHinBnr6.Name = "lblHinBnr6"
        Me.lblHinBnr6.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr6.TabIndex = 158
        Me.lblHinBnr6.Text = "商品分類６"
        Me.lblHinBnr6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr3
        '
        Me.lblHinBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr3.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr3.Location = New System.Drawing.Point(483, 179)
        Me.lblHinBnr3.Name = "lblHinBnr3"
        Me.lblHinBnr3.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr3.TabIndex = 157
        Me.lblHinBnr3.Text = "商品分類３"
        Me.lblHinBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr2
        '
        Me.lblHinBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr2.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr2.Location = New System.Drawing.Point(239, 178)
        Me.lblHinBnr2.Name = "lblHinBnr2"
        Me.lblHinBnr2.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr2.TabIndex = 154
        Me.lblHinBnr2.Text = "商品分類２"
        Me.lblHinBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJurEndsTnkNuki
        '
        Me.lblJurEndsTnkNuki.Location = New System.Drawing.Point(434, 1106)
        Me.lblJurEndsTnkNuki.Name = "lblJurEndsTnkNuki"
        Me.lblJurEndsTnkNuki.Size = New System.Drawing.Size(127, 15)
        Me.lblJurEndsTnkNuki.TabIndex = 144
        Me.lblJurEndsTnkNuki.Text = "999,999,999,999"
        Me.lblJurEndsTnkNuki.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCnter
        '
        Me.lblCnter.AutoSize = True
        Me.lblCnter.Location = New System.Drawing.Point(169, 1220)
        Me.lblCnter.Name = "lblCnter"
        Me.lblCnter.Size = New System.Drawing.Size(105, 13)
        Me.lblCnter.TabIndex = 133
        Me.lblCnter.Text = "更新回数非表示"
        Me.lblCnter.Visible = False
        '
        'lblSurEndsTnkNuki
        '
        Me.lblSurEndsTnkNuki.Location = New System.Drawing.Point(140, 1106)
        Me.lblSurEndsTnkNuki.Name = "lblSurEndsTnkNuki"
        Me.lblSurEndsTnkNuki.Size = New System.Drawing.Size(127, 15)
        Me.lblSurEndsTnkNuki.TabIndex = 142
        Me.lblSurEndsTnkNuki.Text = "999,999,999,999"
        Me.lblSurEndsTnkNuki.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(180, 342)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(21, 13)
        Me.Label48.TabIndex = 132
        Me.Label48.Text = "日"
        '
        'lblJurEnduTnkNuki
        '
        Me.lblJurEnduTnkNuki.Location = New System.Drawing.Point(434, 1042)
        Me.lblJurEnduTnkNuki.Name = "lblJurEnduTnkNuki"
        Me.lblJurEnduTnkNuki.Size = New System.Drawing.Size(127, 15)
        Me.lblJurEnduTnkNuki.TabIndex = 140
        Me.lblJurEnduTnkNuki.Text = "999,999,999,999"
        Me.lblJurEnduTnkNuki.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSurEnduTnkNuki
        '
        Me.lblSurEnduTnkNuki.Location = New System.Drawing.Point(140, 1042)
        Me.lblSurEnduTnkNuki.Name = "lblSurEnduTnkNuki"
        Me.lblSurEnduTnkNuki.Size = New System.Drawing.Size(127, 15)
        Me.lblSurEnduTnkNuki.TabIndex = 138
        Me.lblSurEnduTnkNuki.Text = "999,999,999,999"
        Me.lblSurEnduTnkNuki.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(9, 156)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(80, 19)
        Me.Label35.TabIndex = 129
        Me.Label35.Text = "単位重量"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSirskCd
        '
        Me.txtSirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Fixed
        Me.txtSirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSirskCd.Format = "Aa9#"
        Me.txtSirskCd.HighlightText = True
        Me.txtSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskCd.Location = New System.Drawing.Point(86, 487)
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
        Me.txtSirskCd.Size = New System.Drawing.Size(129, 19)
        Me.txtSirskCd.TabIndex = 55
        Me.txtSirskCd.Text = "1234567"
        '
        'lblSirskRm
        '
        Me.lblSirskRm.AutoSize = True
        Me.lblSirskRm.Location = New System.Drawing.Point(222, 492)
        Me.lblSirskRm.Name = "lblSirskRm"
        Me.lblSirskRm.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskRm.TabIndex = 127
        Me.lblSirskRm.Text = "仕入先略名"
        '
        'lblEndsDay
        '
        Me.lblEndsDay.AutoSize = True
        Me.lblEndsDay.Location = New System.Drawing.Point(156, 1087)
        Me.lblEndsDay.Name = "lblEndsDay"
        Me.lblEndsDay.Size = New System.Drawing.Size(77, 13)
        Me.lblEndsDay.TabIndex = 129
        Me.lblEndsDay.Text = "9999/99/99"
        '
        'lblEnduDay
        '
        Me.lblEnduDay.AutoSize = True
        Me.lblEnduDay.Location = New System.Drawing.Point(156, 1022)
        Me.lblEnduDay.Name = "lblEnduDay"
        Me.lblEnduDay.Size = New System.Drawing.Size(77, 13)
        Me.lblEnduDay.TabIndex = 128
        Me.lblEnduDay.Text = "9999/99/99"
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Fixed
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(86, 466)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgInvalidCdClear = True
        Me.txtTokskCd.orgLabelNm1 = Nothing
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Me.lblTokskRm
        Me.txtTokskCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokskCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokskCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokskCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.Size = New System.Drawing.Size(129, 19)
        Me.txtTokskCd.TabIndex = 54
        Me.txtTokskCd.Text = "1234567"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.AutoSize = True
        Me.lblTokskRm.Location = New System.Drawing.Point(221, 469)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskRm.TabIndex = 126
        Me.lblTokskRm.Text = "得意先略名６７８９０"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(9, 487)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(80, 19)
        Me.Label34.TabIndex = 125
        Me.Label34.Text = "仕入先"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(9, 466)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(80, 19)
        Me.Label20.TabIndex = 124
        Me.Label20.Text = "得意先"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label40
        '
        Me.Label40.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label40.Location = New System.Drawing.Point(9, 1059)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(697, 63)
        Me.Label40.TabIndex = 123
        Me.Label40.Text = "最終仕入単価"
        '
        'Label39
        '
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label39.Location = New System.Drawing.Point(9, 997)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(698, 62)
        Me.Label39.TabIndex = 122
        Me.Label39.Text = "最終売上単価"
        '
        'cboGenkaHou
        '
        Me.cboGenkaHou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboGenkaHou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboGenkaHou.DropDown.AllowResize = False
        Me.cboGenkaHou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGenkaHou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboGenkaHou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboGenkaHou.ListHeaderPane.Visible = False
        Me.cboGenkaHou.Location = New System.Drawing.Point(116, 424)
        Me.cboGenkaHou.Name = "cboGenkaHou"
        Me.cboGenkaHou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboGenkaHou.Size = New System.Drawing.Size(123, 19)
        Me.cboGenkaHou.TabIndex = 51
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(9, 424)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(110, 19)
        Me.Label33.TabIndex = 111
        Me.Label33.Text = "売上原価計算法"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboTanaHou
        '
        Me.cboTanaHou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboTanaHou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTanaHou.DropDown.AllowResize = False
        Me.cboTanaHou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTanaHou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboTanaHou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTanaHou.ListHeaderPane.Visible = False
        Me.cboTanaHou.Location = New System.Drawing.Point(477, 403)
        Me.cboTanaHou.Name = "cboTanaHou"
        Me.cboTanaHou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTanaHou.Size = New System.Drawing.Size(123, 19)
        Me.cboTanaHou.TabIndex = 50
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(372, 403)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(105, 19)
        Me.Label23.TabIndex = 109
        Me.Label23.Text = "棚卸評価法"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKakerituYouhi
        '
        Me.cboKakerituYouhi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboKakerituYouhi.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKakerituYouhi.DropDown.AllowResize = False
        Me.cboKakerituYouhi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKakerituYouhi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboKakerituYouhi.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKakerituYouhi.ListHeaderPane.Visible = False
        Me.cboKakerituYouhi.Location = New System.Drawing.Point(477, 382)
        Me.cboKakerituYouhi.Name = "cboKakerituYouhi"
        Me.cboKakerituYouhi.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKakerituYouhi.Size = New System.Drawing.Size(69, 19)
        Me.cboKakerituYouhi.TabIndex = 48
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(372, 382)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(105, 19)

    End Sub

End Class
