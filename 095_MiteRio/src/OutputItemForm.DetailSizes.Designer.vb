Partial Class OutputItemForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.txtN_KinTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_KinTo.Location = New System.Drawing.Point(585, 435)
        Me.txtN_KinTo.Name = "txtN_KinTo"
        Me.txtN_KinTo.orgDisableArrowKeys = False
        Me.txtN_KinTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_KinTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtN_KinTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtN_KinTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton45})
        Me.txtN_KinTo.Size = New System.Drawing.Size(99, 19)
        Me.txtN_KinTo.TabIndex = 42
        '
        'DropDownButton45
        '
        Me.DropDownButton45.Name = "DropDownButton45"
        '
        'txtN_TankaTo
        '
        Me.txtN_TankaTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_TankaTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_TankaTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_TankaTo.HighlightText = True
        Me.txtN_TankaTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_TankaTo.Location = New System.Drawing.Point(228, 435)
        Me.txtN_TankaTo.Name = "txtN_TankaTo"
        Me.txtN_TankaTo.orgDisableArrowKeys = False
        Me.txtN_TankaTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_TankaTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtN_TankaTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtN_TankaTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton46})
        Me.txtN_TankaTo.Size = New System.Drawing.Size(99, 19)
        Me.txtN_TankaTo.TabIndex = 40
        '
        'DropDownButton46
        '
        Me.DropDownButton46.Name = "DropDownButton46"
        '
        'txtN_InsuTo
        '
        Me.txtN_InsuTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_InsuTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_InsuTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_InsuTo.HighlightText = True
        Me.txtN_InsuTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_InsuTo.Location = New System.Drawing.Point(228, 413)
        Me.txtN_InsuTo.Name = "txtN_InsuTo"
        Me.txtN_InsuTo.orgDisableArrowKeys = False
        Me.txtN_InsuTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_InsuTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtN_InsuTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtN_InsuTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton47})
        Me.txtN_InsuTo.Size = New System.Drawing.Size(99, 19)
        Me.txtN_InsuTo.TabIndex = 36
        '
        'DropDownButton47
        '
        Me.DropDownButton47.Name = "DropDownButton47"
        '
        'txtN_JurTo
        '
        Me.txtN_JurTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_JurTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_JurTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_JurTo.HighlightText = True
        Me.txtN_JurTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_JurTo.Location = New System.Drawing.Point(585, 413)
        Me.txtN_JurTo.Name = "txtN_JurTo"
        Me.txtN_JurTo.orgDisableArrowKeys = False
        Me.txtN_JurTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_JurTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtN_JurTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtN_JurTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton48})
        Me.txtN_JurTo.Size = New System.Drawing.Size(99, 19)
        Me.txtN_JurTo.TabIndex = 38
        '
        'DropDownButton48
        '
        Me.DropDownButton48.Name = "DropDownButton48"
        '
        'txtN_JurFr
        '
        Me.txtN_JurFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_JurFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_JurFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_JurFr.HighlightText = True
        Me.txtN_JurFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_JurFr.Location = New System.Drawing.Point(456, 413)
        Me.txtN_JurFr.Name = "txtN_JurFr"
        Me.txtN_JurFr.orgDisableArrowKeys = False
        Me.txtN_JurFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_JurFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtN_JurFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtN_JurFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton49})
        Me.txtN_JurFr.Size = New System.Drawing.Size(99, 19)
        Me.txtN_JurFr.TabIndex = 37
        '
        'DropDownButton49
        '
        Me.DropDownButton49.Name = "DropDownButton49"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(561, 438)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(21, 13)
        Me.Label85.TabIndex = 200
        Me.Label85.Text = "～"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(206, 438)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(21, 13)
        Me.Label86.TabIndex = 201
        Me.Label86.Text = "～"
        '
        'txtN_InsuFr
        '
        Me.txtN_InsuFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_InsuFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_InsuFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_InsuFr.HighlightText = True
        Me.txtN_InsuFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_InsuFr.Location = New System.Drawing.Point(101, 413)
        Me.txtN_InsuFr.Name = "txtN_InsuFr"
        Me.txtN_InsuFr.orgDisableArrowKeys = False
        Me.txtN_InsuFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_InsuFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtN_InsuFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtN_InsuFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton50})
        Me.txtN_InsuFr.Size = New System.Drawing.Size(99, 19)
        Me.txtN_InsuFr.TabIndex = 35
        '
        'DropDownButton50
        '
        Me.DropDownButton50.Name = "DropDownButton50"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(206, 416)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(21, 13)
        Me.Label87.TabIndex = 202
        Me.Label87.Text = "～"
        '
        'txtN_TankaFr
        '
        Me.txtN_TankaFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_TankaFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_TankaFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_TankaFr.HighlightText = True
        Me.txtN_TankaFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_TankaFr.Location = New System.Drawing.Point(101, 435)
        Me.txtN_TankaFr.Name = "txtN_TankaFr"
        Me.txtN_TankaFr.orgDisableArrowKeys = False
        Me.txtN_TankaFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_TankaFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtN_TankaFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtN_TankaFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton51})
        Me.txtN_TankaFr.Size = New System.Drawing.Size(99, 19)
        Me.txtN_TankaFr.TabIndex = 39
        '
        'DropDownButton51
        '
        Me.DropDownButton51.Name = "DropDownButton51"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(561, 416)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(21, 13)
        Me.Label88.TabIndex = 203
        Me.Label88.Text = "～"
        '
        'txtN_KinFr
        '
        Me.txtN_KinFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_KinFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_KinFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_KinFr.HighlightText = True
        Me.txtN_KinFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_KinFr.Location = New System.Drawing.Point(456, 435)
        Me.txtN_KinFr.Name = "txtN_KinFr"
        Me.txtN_KinFr.orgDisableArrowKeys = False
        Me.txtN_KinFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_KinFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtN_KinFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtN_KinFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton52})
        Me.txtN_KinFr.Size = New System.Drawing.Size(99, 19)
        Me.txtN_KinFr.TabIndex = 41
        '
        'DropDownButton52
        '
        Me.DropDownButton52.Name = "DropDownButton52"
        '
        'Label89
        '
        Me.Label89.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label89.Location = New System.Drawing.Point(360, 413)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(97, 19)
        Me.Label89.TabIndex = 192
        Me.Label89.Text = "入庫重量"
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label90
        '
        Me.Label90.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label90.Location = New System.Drawing.Point(5, 413)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(97, 19)
        Me.Label90.TabIndex = 193
        Me.Label90.Text = "入庫員数"
        Me.Label90.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label91
        '
        Me.Label91.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label91.Location = New System.Drawing.Point(5, 435)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(97, 19)
        Me.Label91.TabIndex = 194
        Me.Label91.Text = "入庫単価"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label92
        '
        Me.Label92.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label92.Location = New System.Drawing.Point(360, 435)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(97, 19)
        Me.Label92.TabIndex = 195
        Me.Label92.Text = "入庫金額"
        Me.Label92.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZ_KinTo
        '
        Me.txtZ_KinTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_KinTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_KinTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_KinTo.HighlightText = True
        Me.txtZ_KinTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_KinTo.Location = New System.Drawing.Point(587, 308)
        Me.txtZ_KinTo.Name = "txtZ_KinTo"
        Me.txtZ_KinTo.orgDisableArrowKeys = False
        Me.txtZ_KinTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_KinTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZ_KinTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtZ_KinTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton37})
        Me.txtZ_KinTo.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_KinTo.TabIndex = 29
        '
        'DropDownButton37
        '
        Me.DropDownButton37.Name = "DropDownButton37"
        '
        'txtZ_TankaTo
        '
        Me.txtZ_TankaTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_TankaTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_TankaTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_TankaTo.HighlightText = True
        Me.txtZ_TankaTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_TankaTo.Location = New System.Drawing.Point(230, 308)
        Me.txtZ_TankaTo.Name = "txtZ_TankaTo"
        Me.txtZ_TankaTo.orgDisableArrowKeys = False
        Me.txtZ_TankaTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_TankaTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZ_TankaTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtZ_TankaTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton38})
        Me.txtZ_TankaTo.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_TankaTo.TabIndex = 27
        '
        'DropDownButton38
        '
        Me.DropDownButton38.Name = "DropDownButton38"
        '
        'txtZ_InsuTo
        '
        Me.txtZ_InsuTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_InsuTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_InsuTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_InsuTo.HighlightText = True
        Me.txtZ_InsuTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_InsuTo.Location = New System.Drawing.Point(230, 286)
        Me.txtZ_InsuTo.Name = "txtZ_InsuTo"
        Me.txtZ_InsuTo.orgDisableArrowKeys = False
        Me.txtZ_InsuTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_InsuTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZ_InsuTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtZ_InsuTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton39})
        Me.txtZ_InsuTo.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_InsuTo.TabIndex = 23
        '
        'DropDownButton39
        '
        Me.DropDownButton39.Name = "DropDownButton39"
        '
        'txtZ_JurTo
        '
        Me.txtZ_JurTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_JurTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_JurTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_JurTo.HighlightText = True
        Me.txtZ_JurTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_JurTo.Location = New System.Drawing.Point(587, 286)
        Me.txtZ_JurTo.Name = "txtZ_JurTo"
        Me.txtZ_JurTo.orgDisableArrowKeys = False
        Me.txtZ_JurTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_JurTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZ_JurTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtZ_JurTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton40})
        Me.txtZ_JurTo.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_JurTo.TabIndex = 25
        '
        'DropDownButton40
        '
        Me.DropDownButton40.Name = "DropDownButton40"
        '
        'txtZ_JurFr
        '
        Me.txtZ_JurFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_JurFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_JurFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_JurFr.HighlightText = True
        Me.txtZ_JurFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_JurFr.Location = New System.Drawing.Point(458, 286)
        Me.txtZ_JurFr.Name = "txtZ_JurFr"
        Me.txtZ_JurFr.orgDisableArrowKeys = False
        Me.txtZ_JurFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_JurFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZ_JurFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtZ_JurFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton41})
        Me.txtZ_JurFr.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_JurFr.TabIndex = 24
        '
        'DropDownButton41
        '
        Me.DropDownButton41.Name = "DropDownButton41"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(563, 311)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(21, 13)
        Me.Label72.TabIndex = 184
        Me.Label72.Text = "～"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(208, 311)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(21, 13)
        Me.Label73.TabIndex = 185
        Me.Label73.Text = "～"
        '
        'txtZ_InsuFr
        '
        Me.txtZ_InsuFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_InsuFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_InsuFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_InsuFr.HighlightText = True
        Me.txtZ_InsuFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_InsuFr.Location = New System.Drawing.Point(103, 286)
        Me.txtZ_InsuFr.Name = "txtZ_InsuFr"
        Me.txtZ_InsuFr.orgDisableArrowKeys = False
        Me.txtZ_InsuFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_InsuFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZ_InsuFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtZ_InsuFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton42})
        Me.txtZ_InsuFr.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_InsuFr.TabIndex = 22
        '
        'DropDownButton42
        '
        Me.DropDownButton42.Name = "DropDownButton42"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(208, 289)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(21, 13)
        Me.Label76.TabIndex = 186
        Me.Label76.Text = "～"
        '
        'txtZ_TankaFr
        '
        Me.txtZ_TankaFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_TankaFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_TankaFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_TankaFr.HighlightText = True
        Me.txtZ_TankaFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_TankaFr.Location = New System.Drawing.Point(103, 308)
        Me.txtZ_TankaFr.Name = "txtZ_TankaFr"
        Me.txtZ_TankaFr.orgDisableArrowKeys = False
        Me.txtZ_TankaFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_TankaFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZ_TankaFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtZ_TankaFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton43})
        Me.txtZ_TankaFr.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_TankaFr.TabIndex = 26
        '
        'DropDownButton43
        '
        Me.DropDownButton43.Name = "DropDownButton43"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(563, 289)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(21, 13)
        Me.Label77.TabIndex = 187
        Me.Label77.Text = "～"
        '
        'txtZ_KinFr
        '
        Me.txtZ_KinFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_KinFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_KinFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_KinFr.HighlightText = True
        Me.txtZ_KinFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_KinFr.Location = New System.Drawing.Point(458, 308)
        Me.txtZ_KinFr.Name = "txtZ_KinFr"
        Me.txtZ_KinFr.orgDisableArrowKeys = False
        Me.txtZ_KinFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_KinFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZ_KinFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtZ_KinFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton44})
        Me.txtZ_KinFr.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_KinFr.TabIndex = 28
        '
        'DropDownButton44
        '
        Me.DropDownButton44.Name = "DropDownButton44"
        '
        'Label80
        '
        Me.Label80.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label80.Location = New System.Drawing.Point(362, 286)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(97, 19)
        Me.Label80.TabIndex = 176
        Me.Label80.Text = "材料重量"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label81
        '
        Me.Label81.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label81.Location = New System.Drawing.Point(7, 286)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(97, 19)
        Me.Label81.TabIndex = 177
        Me.Label81.Text = "材料員数"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label83
        '
        Me.Label83.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label83.Location = New System.Drawing.Point(7, 308)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(97, 19)
        Me.Label83.TabIndex = 178
        Me.Label83.Text = "材料単価"
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label84
        '
        Me.Label84.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label84.Location = New System.Drawing.Point(362, 308)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(97, 19)
        Me.Label84.TabIndex = 179
        Me.Label84.Text = "材料金額"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtN_Sunpou_4
        '
        Me.txtN_Sunpou_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_Sunpou_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_Sunpou_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_Sunpou_4.HighlightText = True
        Me.txtN_Sunpou_4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_Sunpou_4.Location = New System.Drawing.Point(456, 391)
        Me.txtN_Sunpou_4.Name = "txtN_Sunpou_4"
        Me.txtN_Sunpou_4.orgDisableArrowKeys = False
        Me.txtN_Sunpou_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_Sunpou_4.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtN_Sunpou_4.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtN_Sunpou_4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton33})
        Me.txtN_Sunpou_4.Size = New System.Drawing.Size(99, 19)
        Me.txtN_Sunpou_4.Spin.AllowSpin = False
        Me.txtN_Sunpou_4.TabIndex = 34
        '
        'DropDownButton33
        '
        Me.DropDownButton33.Name = "DropDownButton33"
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label68.ForeColor = System.Drawing.Color.Black
        Me.Label68.Location = New System.Drawing.Point(360, 391)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(97, 19)
        Me.Label68.TabIndex = 175
        Me.Label68.Text = "入庫長さ"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtN_Sunpou_3
        '
        Me.txtN_Sunpou_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_Sunpou_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_Sunpou_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_Sunpou_3.HighlightText = True
        Me.txtN_Sunpou_3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_Sunpou_3.Location = New System.Drawing.Point(101, 391)
        Me.txtN_Sunpou_3.Name = "txtN_Sunpou_3"
        Me.txtN_Sunpou_3.orgDisableArrowKeys = False
        Me.txtN_Sunpou_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_Sunpou_3.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtN_Sunpou_3.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtN_Sunpou_3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton34})
        Me.txtN_Sunpou_3.Size = New System.Drawing.Size(99, 19)
        Me.txtN_Sunpou_3.Spin.AllowSpin = False
        Me.txtN_Sunpou_3.TabIndex = 33
        '
        'DropDownButton34
        '
        Me.DropDownButton34.Name = "DropDownButton34"
        '
        'lblTitle_Sunpou_3_N
        '
        Me.lblTitle_Sunpou_3_N.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Sunpou_3_N.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Sunpou_3_N.Location = New System.Drawing.Point(5, 391)
        Me.lblTitle_Sunpou_3_N.Name = "lblTitle_Sunpou_3_N"
        Me.lblTitle_Sunpou_3_N.Size = New System.Drawing.Size(97, 19)
        Me.lblTitle_Sunpou_3_N.TabIndex = 174
        Me.lblTitle_Sunpou_3_N.Text = "入庫寸法３"
        Me.lblTitle_Sunpou_3_N.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtN_Sunpou_2
        '
        Me.txtN_Sunpou_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_Sunpou_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_Sunpou_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_Sunpou_2.HighlightText = True
        Me.txtN_Sunpou_2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_Sunpou_2.Location = New System.Drawing.Point(456, 369)
        Me.txtN_Sunpou_2.Name = "txtN_Sunpou_2"
        Me.txtN_Sunpou_2.orgDisableArrowKeys = False
        Me.txtN_Sunpou_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_Sunpou_2.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtN_Sunpou_2.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtN_Sunpou_2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton35})
        Me.txtN_Sunpou_2.Size = New System.Drawing.Size(99, 19)
        Me.txtN_Sunpou_2.Spin.AllowSpin = False
        Me.txtN_Sunpou_2.TabIndex = 32
        '
        'DropDownButton35
        '
        Me.DropDownButton35.Name = "DropDownButton35"
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label70.ForeColor = System.Drawing.Color.Black
        Me.Label70.Location = New System.Drawing.Point(360, 369)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(97, 19)
        Me.Label70.TabIndex = 171
        Me.Label70.Text = "入庫寸法２"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtN_Sunpou_1
        '
        Me.txtN_Sunpou_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtN_Sunpou_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtN_Sunpou_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtN_Sunpou_1.HighlightText = True
        Me.txtN_Sunpou_1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtN_Sunpou_1.Location = New System.Drawing.Point(101, 369)
        Me.txtN_Sunpou_1.Name = "txtN_Sunpou_1"
        Me.txtN_Sunpou_1.orgDisableArrowKeys = False
        Me.txtN_Sunpou_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtN_Sunpou_1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtN_Sunpou_1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtN_Sunpou_1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton36})
        Me.txtN_Sunpou_1.Size = New System.Drawing.Size(99, 19)
        Me.txtN_Sunpou_1.Spin.AllowSpin = False
        Me.txtN_Sunpou_1.TabIndex = 31
        '
        'DropDownButton36
        '
        Me.DropDownButton36.Name = "DropDownButton36"
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label71.ForeColor = System.Drawing.Color.Black
        Me.Label71.Location = New System.Drawing.Point(5, 369)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(97, 19)
        Me.Label71.TabIndex = 170
        Me.Label71.Text = "入庫寸法１"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZ_Sunpou_4
        '
        Me.txtZ_Sunpou_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_Sunpou_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_Sunpou_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_Sunpou_4.HighlightText = True
        Me.txtZ_Sunpou_4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_Sunpou_4.Location = New System.Drawing.Point(458, 264)
        Me.txtZ_Sunpou_4.Name = "txtZ_Sunpou_4"
        Me.txtZ_Sunpou_4.orgDisableArrowKeys = False
        Me.txtZ_Sunpou_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_Sunpou_4.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtZ_Sunpou_4.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtZ_Sunpou_4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton27})
        Me.txtZ_Sunpou_4.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_Sunpou_4.Spin.AllowSpin = False
        Me.txtZ_Sunpou_4.TabIndex = 21
        '
        'DropDownButton27
        '
        Me.DropDownButton27.Name = "DropDownButton27"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(362, 264)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(97, 19)
        Me.Label9.TabIndex = 167
        Me.Label9.Text = "材料長さ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZ_Sunpou_3
        '
        Me.txtZ_Sunpou_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_Sunpou_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_Sunpou_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_Sunpou_3.HighlightText = True
        Me.txtZ_Sunpou_3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_Sunpou_3.Location = New System.Drawing.Point(103, 264)
        Me.txtZ_Sunpou_3.Name = "txtZ_Sunpou_3"
        Me.txtZ_Sunpou_3.orgDisableArrowKeys = False
        Me.txtZ_Sunpou_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_Sunpou_3.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtZ_Sunpou_3.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtZ_Sunpou_3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton28})
        Me.txtZ_Sunpou_3.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_Sunpou_3.Spin.AllowSpin = False
        Me.txtZ_Sunpou_3.TabIndex = 20
        '
        'DropDownButton28
        '
        Me.DropDownButton28.Name = "DropDownButton28"
        '
        'lblTitle_Sunpou_3_Z
        '
        Me.lblTitle_Sunpou_3_Z.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Sunpou_3_Z.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Sunpou_3_Z.Location = New System.Drawing.Point(7, 264)
        Me.lblTitle_Sunpou_3_Z.Name = "lblTitle_Sunpou_3_Z"
        Me.lblTitle_Sunpou_3_Z.Size = New System.Drawing.Size(97, 19)
        Me.lblTitle_Sunpou_3_Z.TabIndex = 166
        Me.lblTitle_Sunpou_3_Z.Text = "材料寸法３"
        Me.lblTitle_Sunpou_3_Z.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZ_Sunpou_2
        '
        Me.txtZ_Sunpou_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_Sunpou_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_Sunpou_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_Sunpou_2.HighlightText = True
        Me.txtZ_Sunpou_2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_Sunpou_2.Location = New System.Drawing.Point(458, 242)
        Me.txtZ_Sunpou_2.Name = "txtZ_Sunpou_2"
        Me.txtZ_Sunpou_2.orgDisableArrowKeys = False
        Me.txtZ_Sunpou_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_Sunpou_2.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtZ_Sunpou_2.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtZ_Sunpou_2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton29})
        Me.txtZ_Sunpou_2.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_Sunpou_2.Spin.AllowSpin = False
        Me.txtZ_Sunpou_2.TabIndex = 19
        '
        'DropDownButton29
        '
        Me.DropDownButton29.Name = "DropDownButton29"
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label66.ForeColor = System.Drawing.Color.Black
        Me.Label66.Location = New System.Drawing.Point(362, 242)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(97, 19)
        Me.Label66.TabIndex = 163
        Me.Label66.Text = "材料寸法２"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZ_Sunpou_1
        '
        Me.txtZ_Sunpou_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZ_Sunpou_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZ_Sunpou_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZ_Sunpou_1.HighlightText = True
        Me.txtZ_Sunpou_1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZ_Sunpou_1.Location = New System.Drawing.Point(103, 242)
        Me.txtZ_Sunpou_1.Name = "txtZ_Sunpou_1"
        Me.txtZ_Sunpou_1.orgDisableArrowKeys = False
        Me.txtZ_Sunpou_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtZ_Sunpou_1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtZ_Sunpou_1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtZ_Sunpou_1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton30})
        Me.txtZ_Sunpou_1.Size = New System.Drawing.Size(99, 19)
        Me.txtZ_Sunpou_1.Spin.AllowSpin = False
        Me.txtZ_Sunpou_1.TabIndex = 18
        '
        'DropDownButton30
        '
        Me.DropDownButton30.Name = "DropDownButton30"
        '
        'Label67
        '
        Me.Label67.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label67.ForeColor = System.Drawing.Color.Black
        Me.Label67.Location = New System.Drawing.Point(7, 242)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(97, 19)
        Me.Label67.TabIndex = 162
        Me.Label67.Text = "材料寸法１"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtK_Sunpou_4
        '
        Me.txtK_Sunpou_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_Sunpou_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_Sunpou_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtK_Sunpou_4.HighlightText = True
        Me.txtK_Sunpou_4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_Sunpou_4.Location = New System.Drawing.Point(458, 137)
        Me.txtK_Sunpou_4.Name = "txtK_Sunpou_4"
        Me.txtK_Sunpou_4.orgDisableArrowKeys = False
        Me.txtK_Sunpou_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_Sunpou_4.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtK_Sunpou_4.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtK_Sunpou_4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton25})
        Me.txtK_Sunpou_4.Size = New System.Drawing.Size(99, 19)
        Me.txtK_Sunpou_4.Spin.AllowSpin = False
        Me.txtK_Sunpou_4.TabIndex = 8
        '
        'DropDownButton25
        '
        Me.DropDownButton25.Name = "DropDownButton25"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(362, 137)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 19)
        Me.Label7.TabIndex = 159
        Me.Label7.Text = "構成品長さ"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtK_Sunpou_3
        '
        Me.txtK_Sunpou_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_Sunpou_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_Sunpou_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtK_Sunpou_3.HighlightText = True
        Me.txtK_Sunpou_3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_Sunpou_3.Location = New System.Drawing.Point(103, 137)
        Me.txtK_Sunpou_3.Name = "txtK_Sunpou_3"
        Me.txtK_Sunpou_3.orgDisableArrowKeys = False
        Me.txtK_Sunpou_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_Sunpou_3.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtK_Sunpou_3.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtK_Sunpou_3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton26})
        Me.txtK_Sunpou_3.Size = New System.Drawing.Size(99, 19)
        Me.txtK_Sunpou_3.Spin.AllowSpin = False
        Me.txtK_Sunpou_3.TabIndex = 7
        '
        'DropDownButton26
        '
        Me.DropDownButton26.Name = "DropDownButton26"
        '
        'lblTitle_Sunpou_3_K
        '
        Me.lblTitle_Sunpou_3_K.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Sunpou_3_K.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Sunpou_3_K.Location = New System.Drawing.Point(7, 137)
        Me.lblTitle_Sunpou_3_K.Name = "lblTitle_Sunpou_3_K"
        Me.lblTitle_Sunpou_3_K.Size = New System.Drawing.Size(97, 19)
        Me.lblTitle_Sunpou_3_K.TabIndex = 158
        Me.lblTitle_Sunpou_3_K.Text = "構成品寸法３"
        Me.lblTitle_Sunpou_3_K.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtK_Sunpou_2
        '
        Me.txtK_Sunpou_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_Sunpou_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_Sunpou_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtK_Sunpou_2.HighlightText = True
        Me.txtK_Sunpou_2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_Sunpou_2.Location = New System.Drawing.Point(458, 115)
        Me.txtK_Sunpou_2.Name = "txtK_Sunpou_2"
        Me.txtK_Sunpou_2.orgDisableArrowKeys = False
        Me.txtK_Sunpou_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_Sunpou_2.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtK_Sunpou_2.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtK_Sunpou_2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton32})
        Me.txtK_Sunpou_2.Size = New System.Drawing.Size(99, 19)
        Me.txtK_Sunpou_2.Spin.AllowSpin = False
        Me.txtK_Sunpou_2.TabIndex = 6
        '
        'DropDownButton32
        '
        Me.DropDownButton32.Name = "DropDownButton32"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(362, 115)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(97, 19)
        Me.Label31.TabIndex = 155
        Me.Label31.Text = "構成品寸法２"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtK_Sunpou_1
        '
        Me.txtK_Sunpou_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_Sunpou_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_Sunpou_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtK_Sunpou_1.HighlightText = True
        Me.txtK_Sunpou_1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_Sunpou_1.Location = New System.Drawing.Point(103, 115)
        Me.txtK_Sunpou_1.Name = "txtK_Sunpou_1"
        Me.txtK_Sunpou_1.orgDisableArrowKeys = False
        Me.txtK_Sunpou_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_Sunpou_1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtK_Sunpou_1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtK_Sunpou_1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton31})
        Me.txtK_Sunpou_1.Size = New System.Drawing.Size(99, 19)
        Me.txtK_Sunpou_1.Spin.AllowSpin = False
        Me.txtK_Sunpou_1.TabIndex = 5
        '
        'DropDownButton31
        '
        Me.DropDownButton31.Name = "DropDownButton31"
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(7, 115)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(97, 19)
        Me.Label32.TabIndex = 154
        Me.Label32.Text = "構成品寸法１"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtK_KinTo
        '
        Me.txtK_KinTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_KinTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_KinTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtK_KinTo.HighlightText = True
        Me.txtK_KinTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_KinTo.Location = New System.Drawing.Point(586, 181)
        Me.txtK_KinTo.Name = "txtK_KinTo"
        Me.txtK_KinTo.orgDisableArrowKeys = False
        Me.txtK_KinTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_KinTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtK_KinTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtK_KinTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtK_KinTo.Size = New System.Drawing.Size(99, 19)
        Me.txtK_KinTo.TabIndex = 16
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'txtK_TankaTo
        '
        Me.txtK_TankaTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_TankaTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_TankaTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtK_TankaTo.HighlightText = True
        Me.txtK_TankaTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_TankaTo.Location = New System.Drawing.Point(230, 181)
        Me.txtK_TankaTo.Name = "txtK_TankaTo"
        Me.txtK_TankaTo.orgDisableArrowKeys = False
        Me.txtK_TankaTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_TankaTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtK_TankaTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtK_TankaTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtK_TankaTo.Size = New System.Drawing.Size(99, 19)
        Me.txtK_TankaTo.TabIndex = 14
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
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
        Me.txtHinCd.Location = New System.Drawing.Point(103, 10)
        Me.txtHinCd.MaxLength = 20
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgInvalidCdClear = True
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblHinRmFr
        Me.txtHinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.Normal
        Me.txtHinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.NotAll
        Me.txtHinCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(175, 19)
        Me.txtHinCd.TabIndex = 0
        Me.txtHinCd.Text = "12345678901234567890"
        '
        'lblHinRmFr
        '
        Me.lblHinRmFr.AutoSize = True
        Me.lblHinRmFr.Location = New System.Drawing.Point(283, 13)
        Me.lblHinRmFr.Name = "lblHinRmFr"
        Me.lblHinRmFr.Size = New System.Drawing.Size(147, 13)
        Me.lblHinRmFr.TabIndex = 10
        Me.lblHinRmFr.Text = "商品略名ＱＫＫＫＫＱ"
        '
        'txtK_InsuTo
        '
        Me.txtK_InsuTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_InsuTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_InsuTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtK_InsuTo.HighlightText = True
        Me.txtK_InsuTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_InsuTo.Location = New System.Drawing.Point(230, 159)
        Me.txtK_InsuTo.Name = "txtK_InsuTo"
        Me.txtK_InsuTo.orgDisableArrowKeys = False
        Me.txtK_InsuTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_InsuTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtK_InsuTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtK_InsuTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtK_InsuTo.Size = New System.Drawing.Size(99, 19)
        Me.txtK_InsuTo.TabIndex = 10
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'txtK_JurTo
        '
        Me.txtK_JurTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtK_JurTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtK_JurTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtK_JurTo.HighlightText = True
        Me.txtK_JurTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtK_JurTo.Location = New System.Drawing.Point(586, 159)
        Me.txtK_JurTo.Name = "txtK_JurTo"
        Me.txtK_JurTo.orgDisableArrowKeys = False
        Me.txtK_JurTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.None
        Me.txtK_JurTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtK_JurTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtK_JurTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtK_JurTo.Size = New System.Drawing.Size(99, 19)
        Me.txtK_JurTo.TabIndex = 12
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'txtSirskCd
        '
        Me.txtSirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskCd.Format = "Aa9#"
        Me.txtSirskCd.HighlightText = True
        Me.txtSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskCd.Location = New System.Drawing.Point(457, 491)
    End Sub

End Class
