Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.txtZai_SoukoCd_1.HighlightText = True
        Me.txtZai_SoukoCd_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoCd_1.Location = New System.Drawing.Point(1347, 19)
        Me.txtZai_SoukoCd_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoCd_1.Name = "txtZai_SoukoCd_1"
        Me.txtZai_SoukoCd_1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton15})
        Me.txtZai_SoukoCd_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoCd_1.Size = New System.Drawing.Size(56, 20)
        Me.txtZai_SoukoCd_1.TabIndex = 14
        Me.txtZai_SoukoCd_1.Tag = "0"
        Me.txtZai_SoukoCd_1.Text = "XXXX"
        '
        'DropDownButton15
        '
        Me.DropDownButton15.Name = "DropDownButton15"
        '
        'Ctl_GcColorText16
        '
        Me.Ctl_GcColorText16.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.Ctl_GcColorText16.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.Ctl_GcColorText16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText16.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText16.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText16.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText16.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.Ctl_GcColorText16.Enabled = False
        Me.Ctl_GcColorText16.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText16.HighlightText = True
        Me.Ctl_GcColorText16.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText16.Location = New System.Drawing.Point(1347, 0)
        Me.Ctl_GcColorText16.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText16.Name = "Ctl_GcColorText16"
        Me.Ctl_GcColorText16.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText16.Size = New System.Drawing.Size(146, 20)
        Me.Ctl_GcColorText16.TabIndex = 213
        Me.Ctl_GcColorText16.Text = "倉庫"
        '
        'Ctl_GcColorText11
        '
        Me.Ctl_GcColorText11.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.Ctl_GcColorText11.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.Ctl_GcColorText11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText11.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText11.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText11.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText11.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.Ctl_GcColorText11.Enabled = False
        Me.Ctl_GcColorText11.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText11.HighlightText = True
        Me.Ctl_GcColorText11.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText11.Location = New System.Drawing.Point(0, 0)
        Me.Ctl_GcColorText11.MaxLength = 20
        Me.Ctl_GcColorText11.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText11.Name = "Ctl_GcColorText11"
        Me.Ctl_GcColorText11.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText11.Size = New System.Drawing.Size(30, 20)
        Me.Ctl_GcColorText11.TabIndex = 207
        Me.Ctl_GcColorText11.Text = " "
        '
        'txtZai_LotRenban_5
        '
        Me.txtZai_LotRenban_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LotRenban_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LotRenban_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotRenban_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotRenban_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotRenban_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LotRenban_5.Enabled = False
        Me.txtZai_LotRenban_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_5.HighlightText = True
        Me.txtZai_LotRenban_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotRenban_5.Location = New System.Drawing.Point(1492, 95)
        Me.txtZai_LotRenban_5.MaxLength = 20
        Me.txtZai_LotRenban_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotRenban_5.Name = "txtZai_LotRenban_5"
        Me.txtZai_LotRenban_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotRenban_5.Size = New System.Drawing.Size(94, 20)
        Me.txtZai_LotRenban_5.TabIndex = 84
        Me.txtZai_LotRenban_5.Tag = "4"
        Me.txtZai_LotRenban_5.Text = "XXXXXXXXXXXX"
        '
        'txtZai_SoukoRm_5
        '
        Me.txtZai_SoukoRm_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_SoukoRm_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_SoukoRm_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoRm_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoRm_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoRm_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_SoukoRm_5.Enabled = False
        Me.txtZai_SoukoRm_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_5.HighlightText = True
        Me.txtZai_SoukoRm_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoRm_5.Location = New System.Drawing.Point(1402, 95)
        Me.txtZai_SoukoRm_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoRm_5.Name = "txtZai_SoukoRm_5"
        Me.txtZai_SoukoRm_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoRm_5.Size = New System.Drawing.Size(91, 20)
        Me.txtZai_SoukoRm_5.TabIndex = 83
        Me.txtZai_SoukoRm_5.Tag = "4"
        Me.txtZai_SoukoRm_5.Text = "ＫＫＫＫＫ"
        '
        'txtZai_Bikou_5
        '
        Me.txtZai_Bikou_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_Bikou_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_Bikou_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Bikou_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_Bikou_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Bikou_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_Bikou_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_5.HighlightText = True
        Me.txtZai_Bikou_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_Bikou_5.Location = New System.Drawing.Point(1196, 95)
        Me.txtZai_Bikou_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_Bikou_5.Name = "txtZai_Bikou_5"
        Me.txtZai_Bikou_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Bikou_5.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_Bikou_5.TabIndex = 81
        Me.txtZai_Bikou_5.Tag = "4"
        Me.txtZai_Bikou_5.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_GtankaKbn_5
        '
        Me.txtZai_GtankaKbn_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_GtankaKbn_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_GtankaKbn_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_GtankaKbn_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_GtankaKbn_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_GtankaKbn_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_GtankaKbn_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_5.HighlightText = True
        Me.txtZai_GtankaKbn_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_GtankaKbn_5.Location = New System.Drawing.Point(1006, 95)
        Me.txtZai_GtankaKbn_5.MaxLength = 20
        Me.txtZai_GtankaKbn_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_GtankaKbn_5.Name = "txtZai_GtankaKbn_5"
        Me.txtZai_GtankaKbn_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_GtankaKbn_5.Size = New System.Drawing.Size(21, 20)
        Me.txtZai_GtankaKbn_5.TabIndex = 78
        Me.txtZai_GtankaKbn_5.Tag = "4"
        Me.txtZai_GtankaKbn_5.Text = "X"
        '
        'SpecificationBox
        '
        Me.SpecificationBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.SpecificationBox.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.SpecificationBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SpecificationBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.SpecificationBox.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.SpecificationBox.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.SpecificationBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.SpecificationBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.SpecificationBox.HighlightText = True
        Me.SpecificationBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.SpecificationBox.Location = New System.Drawing.Point(521, 95)
        Me.SpecificationBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.SpecificationBox.Name = "txtZai_Kikaku_5"
        Me.SpecificationBox.SingleBorderColor = System.Drawing.Color.Silver
        Me.SpecificationBox.Size = New System.Drawing.Size(152, 20)
        Me.SpecificationBox.TabIndex = 72
        Me.SpecificationBox.Tag = "4"
        Me.SpecificationBox.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_HinNm_5
        '
        Me.txtZai_HinNm_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_HinNm_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_HinNm_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinNm_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinNm_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinNm_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_HinNm_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinNm_5.HighlightText = True
        Me.txtZai_HinNm_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_HinNm_5.Location = New System.Drawing.Point(370, 95)
        Me.txtZai_HinNm_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinNm_5.Name = "txtZai_HinNm_5"
        Me.txtZai_HinNm_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinNm_5.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_HinNm_5.TabIndex = 71
        Me.txtZai_HinNm_5.Tag = "4"
        Me.txtZai_HinNm_5.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_LotNo_5
        '
        Me.txtZai_LotNo_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LotNo_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LotNo_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotNo_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotNo_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotNo_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LotNo_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotNo_5.HighlightText = True
        Me.txtZai_LotNo_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotNo_5.Location = New System.Drawing.Point(29, 95)
        Me.txtZai_LotNo_5.MaxLength = 20
        Me.txtZai_LotNo_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotNo_5.Name = "txtZai_LotNo_5"
        Me.txtZai_LotNo_5.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton24})
        Me.txtZai_LotNo_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotNo_5.Size = New System.Drawing.Size(146, 20)
        Me.txtZai_LotNo_5.TabIndex = 68
        Me.txtZai_LotNo_5.Tag = "4"
        Me.txtZai_LotNo_5.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'DropDownButton24
        '
        Me.DropDownButton24.Name = "DropDownButton24"
        '
        'txtZai_LineNo_5
        '
        Me.txtZai_LineNo_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LineNo_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LineNo_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LineNo_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_LineNo_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_5.DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LineNo_5.Enabled = False
        Me.txtZai_LineNo_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LineNo_5.HighlightText = True
        Me.txtZai_LineNo_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LineNo_5.Location = New System.Drawing.Point(0, 95)
        Me.txtZai_LineNo_5.MaxLength = 20
        Me.txtZai_LineNo_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LineNo_5.Name = "txtZai_LineNo_5"
        Me.txtZai_LineNo_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LineNo_5.Size = New System.Drawing.Size(30, 20)
        Me.txtZai_LineNo_5.TabIndex = 206
        Me.txtZai_LineNo_5.Tag = "4"
        Me.txtZai_LineNo_5.Text = "5"
        '
        'txtZai_LotRenban_4
        '
        Me.txtZai_LotRenban_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LotRenban_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LotRenban_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotRenban_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotRenban_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotRenban_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LotRenban_4.Enabled = False
        Me.txtZai_LotRenban_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_4.HighlightText = True
        Me.txtZai_LotRenban_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotRenban_4.Location = New System.Drawing.Point(1492, 76)
        Me.txtZai_LotRenban_4.MaxLength = 20
        Me.txtZai_LotRenban_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotRenban_4.Name = "txtZai_LotRenban_4"
        Me.txtZai_LotRenban_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotRenban_4.Size = New System.Drawing.Size(94, 20)
        Me.txtZai_LotRenban_4.TabIndex = 67
        Me.txtZai_LotRenban_4.Tag = "3"
        Me.txtZai_LotRenban_4.Text = "XXXXXXXXXXXX"
        '
        'txtZai_SoukoRm_4
        '
        Me.txtZai_SoukoRm_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_SoukoRm_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_SoukoRm_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoRm_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoRm_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoRm_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_SoukoRm_4.Enabled = False
        Me.txtZai_SoukoRm_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_4.HighlightText = True
        Me.txtZai_SoukoRm_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoRm_4.Location = New System.Drawing.Point(1402, 76)
        Me.txtZai_SoukoRm_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoRm_4.Name = "txtZai_SoukoRm_4"
        Me.txtZai_SoukoRm_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoRm_4.Size = New System.Drawing.Size(91, 20)
        Me.txtZai_SoukoRm_4.TabIndex = 66
        Me.txtZai_SoukoRm_4.Tag = "3"
        Me.txtZai_SoukoRm_4.Text = "ＫＫＫＫＫ"
        '
        'txtZai_Bikou_4
        '
        Me.txtZai_Bikou_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_Bikou_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_Bikou_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Bikou_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_Bikou_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Bikou_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_Bikou_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_4.HighlightText = True
        Me.txtZai_Bikou_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_Bikou_4.Location = New System.Drawing.Point(1196, 76)
        Me.txtZai_Bikou_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_Bikou_4.Name = "txtZai_Bikou_4"
        Me.txtZai_Bikou_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Bikou_4.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_Bikou_4.TabIndex = 64
        Me.txtZai_Bikou_4.Tag = "3"
        Me.txtZai_Bikou_4.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_GtankaKbn_4
        '
        Me.txtZai_GtankaKbn_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_GtankaKbn_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_GtankaKbn_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_GtankaKbn_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_GtankaKbn_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_GtankaKbn_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_GtankaKbn_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_4.HighlightText = True
        Me.txtZai_GtankaKbn_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_GtankaKbn_4.Location = New System.Drawing.Point(1006, 76)
        Me.txtZai_GtankaKbn_4.MaxLength = 20
        Me.txtZai_GtankaKbn_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_GtankaKbn_4.Name = "txtZai_GtankaKbn_4"
        Me.txtZai_GtankaKbn_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_GtankaKbn_4.Size = New System.Drawing.Size(21, 20)
        Me.txtZai_GtankaKbn_4.TabIndex = 61
        Me.txtZai_GtankaKbn_4.Tag = "3"
        Me.txtZai_GtankaKbn_4.Text = "X"
        '
        'txtZai_Kikaku_4
        '
        Me.txtZai_Kikaku_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_Kikaku_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_Kikaku_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Kikaku_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_Kikaku_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Kikaku_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Kikaku_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_Kikaku_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Kikaku_4.HighlightText = True
        Me.txtZai_Kikaku_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_Kikaku_4.Location = New System.Drawing.Point(521, 76)
        Me.txtZai_Kikaku_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_Kikaku_4.Name = "txtZai_Kikaku_4"
        Me.txtZai_Kikaku_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Kikaku_4.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_Kikaku_4.TabIndex = 55
        Me.txtZai_Kikaku_4.Tag = "3"
        Me.txtZai_Kikaku_4.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_HinNm_4
        '
        Me.txtZai_HinNm_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_HinNm_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_HinNm_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinNm_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinNm_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinNm_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_HinNm_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinNm_4.HighlightText = True
        Me.txtZai_HinNm_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_HinNm_4.Location = New System.Drawing.Point(370, 76)
        Me.txtZai_HinNm_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinNm_4.Name = "txtZai_HinNm_4"
        Me.txtZai_HinNm_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinNm_4.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_HinNm_4.TabIndex = 54
        Me.txtZai_HinNm_4.Tag = "3"
        Me.txtZai_HinNm_4.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_LotNo_4
        '
        Me.txtZai_LotNo_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LotNo_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LotNo_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotNo_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotNo_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotNo_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LotNo_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotNo_4.HighlightText = True
        Me.txtZai_LotNo_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotNo_4.Location = New System.Drawing.Point(29, 76)
        Me.txtZai_LotNo_4.MaxLength = 20
        Me.txtZai_LotNo_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotNo_4.Name = "txtZai_LotNo_4"
        Me.txtZai_LotNo_4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton23})
        Me.txtZai_LotNo_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotNo_4.Size = New System.Drawing.Size(146, 20)
        Me.txtZai_LotNo_4.TabIndex = 51
        Me.txtZai_LotNo_4.Tag = "3"
        Me.txtZai_LotNo_4.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'DropDownButton23
        '
        Me.DropDownButton23.Name = "DropDownButton23"
        '
        'txtZai_LineNo_4
        '
        Me.txtZai_LineNo_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LineNo_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LineNo_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LineNo_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_LineNo_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_4.DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LineNo_4.Enabled = False
        Me.txtZai_LineNo_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LineNo_4.HighlightText = True
        Me.txtZai_LineNo_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LineNo_4.Location = New System.Drawing.Point(0, 76)
        Me.txtZai_LineNo_4.MaxLength = 20
        Me.txtZai_LineNo_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LineNo_4.Name = "txtZai_LineNo_4"
        Me.txtZai_LineNo_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LineNo_4.Size = New System.Drawing.Size(30, 20)
        Me.txtZai_LineNo_4.TabIndex = 188
        Me.txtZai_LineNo_4.Tag = "3"
        Me.txtZai_LineNo_4.Text = "4"
        '
        'txtZai_LotRenban_3
        '
        Me.txtZai_LotRenban_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LotRenban_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LotRenban_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotRenban_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotRenban_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotRenban_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LotRenban_3.Enabled = False
        Me.txtZai_LotRenban_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_3.HighlightText = True
        Me.txtZai_LotRenban_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotRenban_3.Location = New System.Drawing.Point(1492, 57)
        Me.txtZai_LotRenban_3.MaxLength = 20
        Me.txtZai_LotRenban_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotRenban_3.Name = "txtZai_LotRenban_3"
        Me.txtZai_LotRenban_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotRenban_3.Size = New System.Drawing.Size(94, 20)
        Me.txtZai_LotRenban_3.TabIndex = 50
        Me.txtZai_LotRenban_3.Tag = "2"
        Me.txtZai_LotRenban_3.Text = "XXXXXXXXXXXX"
        '
        'txtZai_SoukoRm_3
        '
        Me.txtZai_SoukoRm_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_SoukoRm_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_SoukoRm_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoRm_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoRm_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoRm_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_SoukoRm_3.Enabled = False
        Me.txtZai_SoukoRm_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_3.HighlightText = True
        Me.txtZai_SoukoRm_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoRm_3.Location = New System.Drawing.Point(1402, 57)
        Me.txtZai_SoukoRm_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoRm_3.Name = "txtZai_SoukoRm_3"
        Me.txtZai_SoukoRm_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoRm_3.Size = New System.Drawing.Size(91, 20)
        Me.txtZai_SoukoRm_3.TabIndex = 49
        Me.txtZai_SoukoRm_3.Tag = "2"
        Me.txtZai_SoukoRm_3.Text = "ＫＫＫＫＫ"
        '
        'txtZai_Bikou_3
        '
        Me.txtZai_Bikou_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_Bikou_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_Bikou_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Bikou_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_Bikou_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Bikou_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_Bikou_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_3.HighlightText = True
        Me.txtZai_Bikou_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_Bikou_3.Location = New System.Drawing.Point(1196, 57)
        Me.txtZai_Bikou_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_Bikou_3.Name = "txtZai_Bikou_3"
        Me.txtZai_Bikou_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Bikou_3.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_Bikou_3.TabIndex = 47
        Me.txtZai_Bikou_3.Tag = "2"
        Me.txtZai_Bikou_3.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_GtankaKbn_3
        '
        Me.txtZai_GtankaKbn_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_GtankaKbn_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_GtankaKbn_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_GtankaKbn_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_GtankaKbn_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_GtankaKbn_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_GtankaKbn_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_3.HighlightText = True
        Me.txtZai_GtankaKbn_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_GtankaKbn_3.Location = New System.Drawing.Point(1006, 57)
        Me.txtZai_GtankaKbn_3.MaxLength = 20
        Me.txtZai_GtankaKbn_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_GtankaKbn_3.Name = "txtZai_GtankaKbn_3"
        Me.txtZai_GtankaKbn_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_GtankaKbn_3.Size = New System.Drawing.Size(21, 20)
        Me.txtZai_GtankaKbn_3.TabIndex = 44
        Me.txtZai_GtankaKbn_3.Tag = "2"
        Me.txtZai_GtankaKbn_3.Text = "X"
        '
        'SpecificationThird
        '
        Me.SpecificationThird.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.SpecificationThird.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.SpecificationThird.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SpecificationThird.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.SpecificationThird.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.SpecificationThird.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.SpecificationThird.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.SpecificationThird.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.SpecificationThird.HighlightText = True
        Me.SpecificationThird.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.SpecificationThird.Location = New System.Drawing.Point(521, 57)
        Me.SpecificationThird.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.SpecificationThird.Name = "txtZai_Kikaku_3"
        Me.SpecificationThird.SingleBorderColor = System.Drawing.Color.Silver
        Me.SpecificationThird.Size = New System.Drawing.Size(152, 20)
        Me.SpecificationThird.TabIndex = 38
        Me.SpecificationThird.Tag = "2"
        Me.SpecificationThird.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_HinNm_3
        '
        Me.txtZai_HinNm_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_HinNm_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_HinNm_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinNm_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinNm_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinNm_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_HinNm_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinNm_3.HighlightText = True
        Me.txtZai_HinNm_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_HinNm_3.Location = New System.Drawing.Point(370, 57)
        Me.txtZai_HinNm_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinNm_3.Name = "txtZai_HinNm_3"
        Me.txtZai_HinNm_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinNm_3.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_HinNm_3.TabIndex = 37
        Me.txtZai_HinNm_3.Tag = "2"
        Me.txtZai_HinNm_3.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_LotNo_3
        '
        Me.txtZai_LotNo_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LotNo_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LotNo_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotNo_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotNo_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotNo_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LotNo_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotNo_3.HighlightText = True
        Me.txtZai_LotNo_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotNo_3.Location = New System.Drawing.Point(29, 57)
        Me.txtZai_LotNo_3.MaxLength = 20
        Me.txtZai_LotNo_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotNo_3.Name = "txtZai_LotNo_3"
        Me.txtZai_LotNo_3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton22})
        Me.txtZai_LotNo_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotNo_3.Size = New System.Drawing.Size(146, 20)
        Me.txtZai_LotNo_3.TabIndex = 34
        Me.txtZai_LotNo_3.Tag = "2"
        Me.txtZai_LotNo_3.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'DropDownButton22
        '
        Me.DropDownButton22.Name = "DropDownButton22"
        '
        'txtZai_LineNo_3
        '
        Me.txtZai_LineNo_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LineNo_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LineNo_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LineNo_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_LineNo_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_3.DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LineNo_3.Enabled = False
        Me.txtZai_LineNo_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LineNo_3.HighlightText = True
        Me.txtZai_LineNo_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LineNo_3.Location = New System.Drawing.Point(0, 57)
        Me.txtZai_LineNo_3.MaxLength = 20
        Me.txtZai_LineNo_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LineNo_3.Name = "txtZai_LineNo_3"
        Me.txtZai_LineNo_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LineNo_3.Size = New System.Drawing.Size(30, 20)
        Me.txtZai_LineNo_3.TabIndex = 170
        Me.txtZai_LineNo_3.Tag = "2"
        Me.txtZai_LineNo_3.Text = "3"
        '
        'txtZai_LotRenban_2
        '
        Me.txtZai_LotRenban_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_LotRenban_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_LotRenban_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotRenban_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotRenban_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotRenban_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_LotRenban_2.Enabled = False
        Me.txtZai_LotRenban_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_2.HighlightText = True
        Me.txtZai_LotRenban_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotRenban_2.Location = New System.Drawing.Point(1492, 38)
        Me.txtZai_LotRenban_2.MaxLength = 20
        Me.txtZai_LotRenban_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotRenban_2.Name = "txtZai_LotRenban_2"
        Me.txtZai_LotRenban_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotRenban_2.Size = New System.Drawing.Size(94, 20)
        Me.txtZai_LotRenban_2.TabIndex = 33
        Me.txtZai_LotRenban_2.Tag = "1"
        Me.txtZai_LotRenban_2.Text = "XXXXXXXXXXXX"
        '
        'txtZai_SoukoRm_2
        '
        Me.txtZai_SoukoRm_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_SoukoRm_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_SoukoRm_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoRm_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoRm_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoRm_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_SoukoRm_2.Enabled = False
        Me.txtZai_SoukoRm_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_2.HighlightText = True
        Me.txtZai_SoukoRm_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoRm_2.Location = New System.Drawing.Point(1402, 38)
        Me.txtZai_SoukoRm_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoRm_2.Name = "txtZai_SoukoRm_2"
        Me.txtZai_SoukoRm_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoRm_2.Size = New System.Drawing.Size(91, 20)
        Me.txtZai_SoukoRm_2.TabIndex = 32
        Me.txtZai_SoukoRm_2.Tag = "1"
        Me.txtZai_SoukoRm_2.Text = "ＫＫＫＫＫ"
        '
        'txtZai_Bikou_2
        '
        Me.txtZai_Bikou_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_Bikou_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_Bikou_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Bikou_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_Bikou_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Bikou_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_Bikou_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_2.HighlightText = True
        Me.txtZai_Bikou_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_Bikou_2.Location = New System.Drawing.Point(1196, 38)
        Me.txtZai_Bikou_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_Bikou_2.Name = "txtZai_Bikou_2"
        Me.txtZai_Bikou_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Bikou_2.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_Bikou_2.TabIndex = 30
        Me.txtZai_Bikou_2.Tag = "1"
        Me.txtZai_Bikou_2.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_GtankaKbn_2
        '
        Me.txtZai_GtankaKbn_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtZai_GtankaKbn_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.txtZai_GtankaKbn_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_GtankaKbn_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_GtankaKbn_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_GtankaKbn_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtZai_GtankaKbn_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_2.HighlightText = True
        Me.txtZai_GtankaKbn_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_GtankaKbn_2.Location = New System.Drawing.Point(1006, 38)
        Me.txtZai_GtankaKbn_2.MaxLength = 20
        Me.txtZai_GtankaKbn_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_GtankaKbn_2.Name = "txtZai_GtankaKbn_2"
        Me.txtZai_GtankaKbn_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_GtankaKbn_2.Size = New System.Drawing.Size(21, 20)
        Me.txtZai_GtankaKbn_2.TabIndex = 27
        Me.txtZai_GtankaKbn_2.Tag = "1"
        Me.txtZai_GtankaKbn_2.Text = "X"
        '
        'SpecificationSecond
        '
        Me.SpecificationSecond.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.SpecificationSecond.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Enable
        Me.SpecificationSecond.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SpecificationSecond.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.SpecificationSecond.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.SpecificationSecond.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.SpecificationSecond.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.SpecificationSecond.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.SpecificationSecond.HighlightText = True
        Me.SpecificationSecond.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.SpecificationSecond.Location = New System.Drawing.Point(521, 38)
        Me.SpecificationSecond.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.SpecificationSecond.Name = "txtZai_Kikaku_2"
        Me.SpecificationSecond.SingleBorderColor = System.Drawing.Color.Silver
        Me.SpecificationSecond.Size = New System.Drawing.Size(152, 20)
        Me.SpecificationSecond.TabIndex = 21
        Me.SpecificationSecond.Tag = "1"
        Me.SpecificationSecond.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
    End Sub

End Class
