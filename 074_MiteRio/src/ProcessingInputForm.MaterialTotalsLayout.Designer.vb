Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Me.txtZai_HinNm_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_HinNm_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_HinNm_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinNm_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinNm_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinNm_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_HinNm_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinNm_2.HighlightText = True
        Me.txtZai_HinNm_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_HinNm_2.Location = New System.Drawing.Point(370, 38)
        Me.txtZai_HinNm_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinNm_2.Name = "txtZai_HinNm_2"
        Me.txtZai_HinNm_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinNm_2.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_HinNm_2.TabIndex = 20
        Me.txtZai_HinNm_2.Tag = "1"
        Me.txtZai_HinNm_2.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_LotNo_2
        '
        Me.txtZai_LotNo_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_LotNo_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_LotNo_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotNo_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotNo_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotNo_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_LotNo_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotNo_2.HighlightText = True
        Me.txtZai_LotNo_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotNo_2.Location = New System.Drawing.Point(29, 38)
        Me.txtZai_LotNo_2.MaxLength = 20
        Me.txtZai_LotNo_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotNo_2.Name = "txtZai_LotNo_2"
        Me.txtZai_LotNo_2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton21})
        Me.txtZai_LotNo_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotNo_2.Size = New System.Drawing.Size(146, 20)
        Me.txtZai_LotNo_2.TabIndex = C_ZAIFIELD_COLS
        Me.txtZai_LotNo_2.Tag = "1"
        Me.txtZai_LotNo_2.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'DropDownButton21
        '
        Me.DropDownButton21.Name = "DropDownButton21"
        '
        'txtZai_LineNo_2
        '
        Me.txtZai_LineNo_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_LineNo_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_LineNo_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LineNo_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_LineNo_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_LineNo_2.Enabled = False
        Me.txtZai_LineNo_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LineNo_2.HighlightText = True
        Me.txtZai_LineNo_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LineNo_2.Location = New System.Drawing.Point(0, 38)
        Me.txtZai_LineNo_2.MaxLength = 20
        Me.txtZai_LineNo_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LineNo_2.Name = "txtZai_LineNo_2"
        Me.txtZai_LineNo_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LineNo_2.Size = New System.Drawing.Size(30, 20)
        Me.txtZai_LineNo_2.TabIndex = 152
        Me.txtZai_LineNo_2.Tag = "1"
        Me.txtZai_LineNo_2.Text = "2"
        '
        'Ctl_GcColorText67
        '
        Me.Ctl_GcColorText67.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText67.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText67.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText67.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText67.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText67.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText67.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText67.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText67.Enabled = False
        Me.Ctl_GcColorText67.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText67.HighlightText = True
        Me.Ctl_GcColorText67.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText67.Location = New System.Drawing.Point(1113, 0)
        Me.Ctl_GcColorText67.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText67.Name = "Ctl_GcColorText67"
        Me.Ctl_GcColorText67.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText67.Size = New System.Drawing.Size(84, 20)
        Me.Ctl_GcColorText67.TabIndex = 133
        Me.Ctl_GcColorText67.Text = "原価"
        '
        'txtZai_LotRenban_1
        '
        Me.txtZai_LotRenban_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_LotRenban_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_LotRenban_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotRenban_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotRenban_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotRenban_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_LotRenban_1.Enabled = False
        Me.txtZai_LotRenban_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_1.HighlightText = True
        Me.txtZai_LotRenban_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotRenban_1.Location = New System.Drawing.Point(1492, 19)
        Me.txtZai_LotRenban_1.MaxLength = 20
        Me.txtZai_LotRenban_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotRenban_1.Name = "txtZai_LotRenban_1"
        Me.txtZai_LotRenban_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotRenban_1.Size = New System.Drawing.Size(94, 20)
        Me.txtZai_LotRenban_1.TabIndex = 16
        Me.txtZai_LotRenban_1.Tag = "0"
        Me.txtZai_LotRenban_1.Text = "XXXXXXXXXXXX"
        '
        'Ctl_GcColorText66
        '
        Me.Ctl_GcColorText66.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText66.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText66.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText66.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText66.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText66.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText66.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText66.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText66.Enabled = False
        Me.Ctl_GcColorText66.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText66.HighlightText = True
        Me.Ctl_GcColorText66.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText66.Location = New System.Drawing.Point(1026, 0)
        Me.Ctl_GcColorText66.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText66.Name = "Ctl_GcColorText66"
        Me.Ctl_GcColorText66.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText66.Size = New System.Drawing.Size(88, 20)
        Me.Ctl_GcColorText66.TabIndex = 132
        Me.Ctl_GcColorText66.Text = "原単価"
        '
        'txtZai_SoukoRm_1
        '
        Me.txtZai_SoukoRm_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_SoukoRm_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_SoukoRm_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoRm_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoRm_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoRm_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_SoukoRm_1.Enabled = False
        Me.txtZai_SoukoRm_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_1.HighlightText = True
        Me.txtZai_SoukoRm_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoRm_1.Location = New System.Drawing.Point(1402, 19)
        Me.txtZai_SoukoRm_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoRm_1.Name = "txtZai_SoukoRm_1"
        Me.txtZai_SoukoRm_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoRm_1.Size = New System.Drawing.Size(91, 20)
        Me.txtZai_SoukoRm_1.TabIndex = 15
        Me.txtZai_SoukoRm_1.Tag = "0"
        Me.txtZai_SoukoRm_1.Text = "ＫＫＫＫＫ"
        '
        'Ctl_GcColorText65
        '
        Me.Ctl_GcColorText65.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText65.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText65.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText65.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText65.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText65.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText65.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText65.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText65.Enabled = False
        Me.Ctl_GcColorText65.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText65.HighlightText = True
        Me.Ctl_GcColorText65.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText65.Location = New System.Drawing.Point(919, 0)
        Me.Ctl_GcColorText65.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText65.Name = "Ctl_GcColorText65"
        Me.Ctl_GcColorText65.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText65.Size = New System.Drawing.Size(88, 20)
        Me.Ctl_GcColorText65.TabIndex = 131
        Me.Ctl_GcColorText65.Text = "重量"
        '
        'txtZai_Bikou_1
        '
        Me.txtZai_Bikou_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Bikou_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_Bikou_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Bikou_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_Bikou_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Bikou_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_Bikou_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_1.HighlightText = True
        Me.txtZai_Bikou_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_Bikou_1.Location = New System.Drawing.Point(1196, 19)
        Me.txtZai_Bikou_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_Bikou_1.Name = "txtZai_Bikou_1"
        Me.txtZai_Bikou_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Bikou_1.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_Bikou_1.TabIndex = 13
        Me.txtZai_Bikou_1.Tag = "0"
        Me.txtZai_Bikou_1.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'Ctl_GcColorText64
        '
        Me.Ctl_GcColorText64.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText64.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText64.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText64.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText64.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText64.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText64.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText64.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText64.Enabled = False
        Me.Ctl_GcColorText64.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText64.HighlightText = True
        Me.Ctl_GcColorText64.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText64.Location = New System.Drawing.Point(858, 0)
        Me.Ctl_GcColorText64.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText64.Name = "Ctl_GcColorText64"
        Me.Ctl_GcColorText64.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText64.Size = New System.Drawing.Size(63, 20)
        Me.Ctl_GcColorText64.TabIndex = 129
        Me.Ctl_GcColorText64.Text = "員数"
        '
        'Ctl_GcColorText63
        '
        Me.Ctl_GcColorText63.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText63.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText63.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText63.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText63.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText63.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText63.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText63.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText63.Enabled = False
        Me.Ctl_GcColorText63.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText63.HighlightText = True
        Me.Ctl_GcColorText63.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText63.Location = New System.Drawing.Point(796, 0)
        Me.Ctl_GcColorText63.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText63.Name = "Ctl_GcColorText63"
        Me.Ctl_GcColorText63.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText63.Size = New System.Drawing.Size(63, 20)
        Me.Ctl_GcColorText63.TabIndex = 126
        Me.Ctl_GcColorText63.Text = "長さ"
        '
        'Ctl_GcColorText62
        '
        Me.Ctl_GcColorText62.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText62.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText62.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText62.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText62.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText62.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText62.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText62.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText62.Enabled = False
        Me.Ctl_GcColorText62.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText62.HighlightText = True
        Me.Ctl_GcColorText62.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText62.Location = New System.Drawing.Point(734, 0)
        Me.Ctl_GcColorText62.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText62.Name = "Ctl_GcColorText62"
        Me.Ctl_GcColorText62.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText62.Size = New System.Drawing.Size(63, 20)
        Me.Ctl_GcColorText62.TabIndex = 125
        Me.Ctl_GcColorText62.Text = "寸法２"
        '
        'txtZai_GtankaKbn_1
        '
        Me.txtZai_GtankaKbn_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_GtankaKbn_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_GtankaKbn_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_GtankaKbn_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_GtankaKbn_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_GtankaKbn_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_GtankaKbn_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_1.HighlightText = True
        Me.txtZai_GtankaKbn_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_GtankaKbn_1.Location = New System.Drawing.Point(1006, 19)
        Me.txtZai_GtankaKbn_1.MaxLength = 20
        Me.txtZai_GtankaKbn_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_GtankaKbn_1.Name = "txtZai_GtankaKbn_1"
        Me.txtZai_GtankaKbn_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_GtankaKbn_1.Size = New System.Drawing.Size(21, 20)
        Me.txtZai_GtankaKbn_1.TabIndex = 10
        Me.txtZai_GtankaKbn_1.Tag = "0"
        Me.txtZai_GtankaKbn_1.Text = "X"
        '
        'Ctl_GcColorText61
        '
        Me.Ctl_GcColorText61.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText61.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText61.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText61.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText61.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText61.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText61.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText61.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText61.Enabled = False
        Me.Ctl_GcColorText61.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText61.HighlightText = True
        Me.Ctl_GcColorText61.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText61.Location = New System.Drawing.Point(672, 0)
        Me.Ctl_GcColorText61.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText61.Name = "Ctl_GcColorText61"
        Me.Ctl_GcColorText61.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText61.Size = New System.Drawing.Size(63, 20)
        Me.Ctl_GcColorText61.TabIndex = 122
        Me.Ctl_GcColorText61.Text = "寸法１"
        '
        'Ctl_GcColorText10
        '
        Me.Ctl_GcColorText10.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText10.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText10.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText10.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText10.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText10.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText10.Enabled = False
        Me.Ctl_GcColorText10.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText10.HighlightText = True
        Me.Ctl_GcColorText10.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText10.Location = New System.Drawing.Point(1492, 0)
        Me.Ctl_GcColorText10.MaxLength = 20
        Me.Ctl_GcColorText10.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText10.Name = "Ctl_GcColorText10"
        Me.Ctl_GcColorText10.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText10.Size = New System.Drawing.Size(94, 20)
        Me.Ctl_GcColorText10.TabIndex = 109
        Me.Ctl_GcColorText10.Text = "LOT連番"
        '
        'Ctl_GcColorText8
        '
        Me.Ctl_GcColorText8.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText8.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText8.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText8.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText8.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText8.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText8.Enabled = False
        Me.Ctl_GcColorText8.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText8.HighlightText = True
        Me.Ctl_GcColorText8.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText8.Location = New System.Drawing.Point(1196, 0)
        Me.Ctl_GcColorText8.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText8.Name = "Ctl_GcColorText8"
        Me.Ctl_GcColorText8.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText8.Size = New System.Drawing.Size(152, 20)
        Me.Ctl_GcColorText8.TabIndex = 114
        Me.Ctl_GcColorText8.Text = "備考"
        '
        'Ctl_GcColorText7
        '
        Me.Ctl_GcColorText7.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText7.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText7.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText7.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText7.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText7.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText7.Enabled = False
        Me.Ctl_GcColorText7.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText7.HighlightText = True
        Me.Ctl_GcColorText7.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText7.Location = New System.Drawing.Point(1006, 0)
        Me.Ctl_GcColorText7.MaxLength = 20
        Me.Ctl_GcColorText7.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText7.Name = "Ctl_GcColorText7"
        Me.Ctl_GcColorText7.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText7.Size = New System.Drawing.Size(21, 20)
        Me.Ctl_GcColorText7.TabIndex = 112
        Me.Ctl_GcColorText7.Text = "原"
        '
        'Ctl_GcColorText5
        '
        Me.Ctl_GcColorText5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText5.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText5.Enabled = False
        Me.Ctl_GcColorText5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText5.HighlightText = True
        Me.Ctl_GcColorText5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText5.Location = New System.Drawing.Point(521, 0)
        Me.Ctl_GcColorText5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText5.Name = "Ctl_GcColorText5"
        Me.Ctl_GcColorText5.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText5.Size = New System.Drawing.Size(152, 20)
        Me.Ctl_GcColorText5.TabIndex = 116
        Me.Ctl_GcColorText5.Text = "規格型番"
        '
        'txtZai_Kikaku_1
        '
        Me.txtZai_Kikaku_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Kikaku_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_Kikaku_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Kikaku_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_Kikaku_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Kikaku_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Kikaku_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_Kikaku_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Kikaku_1.HighlightText = True
        Me.txtZai_Kikaku_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_Kikaku_1.Location = New System.Drawing.Point(521, 19)
        Me.txtZai_Kikaku_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_Kikaku_1.Name = "txtZai_Kikaku_1"
        Me.txtZai_Kikaku_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Kikaku_1.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_Kikaku_1.TabIndex = 4
        Me.txtZai_Kikaku_1.Tag = "0"
        Me.txtZai_Kikaku_1.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'Ctl_GcColorText4
        '
        Me.Ctl_GcColorText4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText4.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText4.Enabled = False
        Me.Ctl_GcColorText4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText4.HighlightText = True
        Me.Ctl_GcColorText4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText4.Location = New System.Drawing.Point(370, 0)
        Me.Ctl_GcColorText4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText4.Name = "Ctl_GcColorText4"
        Me.Ctl_GcColorText4.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText4.Size = New System.Drawing.Size(152, 20)
        Me.Ctl_GcColorText4.TabIndex = 108
        Me.Ctl_GcColorText4.Text = "品名"
        '
        'txtZai_HinNm_1
        '
        Me.txtZai_HinNm_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_HinNm_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_HinNm_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinNm_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinNm_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinNm_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_HinNm_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinNm_1.HighlightText = True
        Me.txtZai_HinNm_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_HinNm_1.Location = New System.Drawing.Point(370, 19)
        Me.txtZai_HinNm_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinNm_1.Name = "txtZai_HinNm_1"
        Me.txtZai_HinNm_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinNm_1.Size = New System.Drawing.Size(152, 20)
        Me.txtZai_HinNm_1.TabIndex = 3
        Me.txtZai_HinNm_1.Tag = "0"
        Me.txtZai_HinNm_1.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'Ctl_GcColorText3
        '
        Me.Ctl_GcColorText3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText3.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText3.Enabled = False
        Me.Ctl_GcColorText3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText3.HighlightText = True
        Me.Ctl_GcColorText3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText3.Location = New System.Drawing.Point(174, 0)
        Me.Ctl_GcColorText3.MaxLength = 20
        Me.Ctl_GcColorText3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText3.Name = "Ctl_GcColorText3"
        Me.Ctl_GcColorText3.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText3.Size = New System.Drawing.Size(169, 20)
        Me.Ctl_GcColorText3.TabIndex = 106
        Me.Ctl_GcColorText3.Text = "商品コード"
        '
        'Ctl_GcColorText1
        '
        Me.Ctl_GcColorText1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.Ctl_GcColorText1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText1.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText1.Enabled = False
        Me.Ctl_GcColorText1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText1.HighlightText = True
        Me.Ctl_GcColorText1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText1.Location = New System.Drawing.Point(29, 0)
        Me.Ctl_GcColorText1.MaxLength = 20
        Me.Ctl_GcColorText1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText1.Name = "Ctl_GcColorText1"
        Me.Ctl_GcColorText1.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText1.Size = New System.Drawing.Size(146, 20)
        Me.Ctl_GcColorText1.TabIndex = 100
        Me.Ctl_GcColorText1.Text = "LOTNo"
        '
        'txtZai_LotNo_1
        '
        Me.txtZai_LotNo_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_LotNo_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_LotNo_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotNo_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotNo_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_LotNo_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_LotNo_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotNo_1.HighlightText = True
        Me.txtZai_LotNo_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotNo_1.Location = New System.Drawing.Point(29, 19)
        Me.txtZai_LotNo_1.MaxLength = 20
        Me.txtZai_LotNo_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotNo_1.Name = "txtZai_LotNo_1"
        Me.txtZai_LotNo_1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton20})
        Me.txtZai_LotNo_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotNo_1.Size = New System.Drawing.Size(146, 20)
        Me.txtZai_LotNo_1.TabIndex = 0
        Me.txtZai_LotNo_1.Tag = "0"
        Me.txtZai_LotNo_1.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'DropDownButton20
        '
        Me.DropDownButton20.Name = "DropDownButton20"
        '
        'txtZai_LineNo_1
        '
        Me.txtZai_LineNo_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_LineNo_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.OutsertCharOrMovetoNextControl
        Me.txtZai_LineNo_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LineNo_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_LineNo_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_LineNo_1.Enabled = False
        Me.txtZai_LineNo_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LineNo_1.HighlightText = True
        Me.txtZai_LineNo_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LineNo_1.Location = New System.Drawing.Point(0, 19)
        Me.txtZai_LineNo_1.MaxLength = 20
        Me.txtZai_LineNo_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LineNo_1.Name = "txtZai_LineNo_1"
        Me.txtZai_LineNo_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LineNo_1.Size = New System.Drawing.Size(30, 20)
        Me.txtZai_LineNo_1.TabIndex = 134
        Me.txtZai_LineNo_1.Tag = "0"
        Me.txtZai_LineNo_1.Text = "1"
        '
        'pnlBd_Total
        '
        Me.pnlBd_Total.BackColor = System.Drawing.Color.Transparent
        Me.pnlBd_Total.Controls.Add(Me.txtScrapGenka)
        Me.pnlBd_Total.Controls.Add(Me.txtScrapGentanka)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_ScrapKin_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_ZaiJur)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_ZaiJur_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_ZaiInsu)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_ZaiInsu_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_ScrapTnk_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_ScrapJur)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_ScrapJur_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_MeiJur)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_MeiJur_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_MeiInsu)
        Me.pnlBd_Total.Controls.Add(Me.lblTotal_MeiInsu_Title)
        Me.pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBd_Total.Location = New System.Drawing.Point(3, 176)
        Me.pnlBd_Total.Name = "pnlBd_Total"
        Me.pnlBd_Total.Size = New System.Drawing.Size(1622, 40)
        Me.pnlBd_Total.TabIndex = 1
        '
        'txtScrapGenka
        '
        Me.txtScrapGenka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtScrapGenka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtScrapGenka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtScrapGenka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtScrapGenka.Enabled = False
        Me.txtScrapGenka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtScrapGenka.HighlightText = True
        Me.txtScrapGenka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtScrapGenka.Location = New System.Drawing.Point(739, 19)
        Me.txtScrapGenka.Name = "txtScrapGenka"
        Me.txtScrapGenka.orgDisableArrowKeys = True
        Me.txtScrapGenka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtScrapGenka.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtScrapGenka.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtScrapGenka.Size = New System.Drawing.Size(114, 19)
        Me.txtScrapGenka.Spin.AllowSpin = False
        Me.txtScrapGenka.Spin.SpinOnKeys = False
        Me.txtScrapGenka.Spin.Wrap = False
        Me.txtScrapGenka.TabIndex = 27
        Me.txtScrapGenka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtScrapGenka.Visible = False
        '
        'txtScrapGentanka
        '
        Me.txtScrapGentanka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtScrapGentanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtScrapGentanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtScrapGentanka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtScrapGentanka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtScrapGentanka.HighlightText = True
        Me.txtScrapGentanka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtScrapGentanka.Location = New System.Drawing.Point(625, 19)
        Me.txtScrapGentanka.Name = "txtScrapGentanka"
        Me.txtScrapGentanka.orgDisableArrowKeys = True
        Me.txtScrapGentanka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtScrapGentanka.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtScrapGentanka.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtScrapGentanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton25})
        Me.txtScrapGentanka.Size = New System.Drawing.Size(114, 19)
        Me.txtScrapGentanka.Spin.AllowSpin = False
        Me.txtScrapGentanka.Spin.SpinOnKeys = False
        Me.txtScrapGentanka.Spin.Wrap = False
        Me.txtScrapGentanka.TabIndex = 9
        Me.txtScrapGentanka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        '
        'DropDownButton25
        '
        Me.DropDownButton25.Name = "DropDownButton25"
        '
        'lblTotal_ScrapKin_Title
        '
        Me.lblTotal_ScrapKin_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTotal_ScrapKin_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_ScrapKin_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_ScrapKin_Title.Location = New System.Drawing.Point(739, 0)
        Me.lblTotal_ScrapKin_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblTotal_ScrapKin_Title.Name = "lblTotal_ScrapKin_Title"
        Me.lblTotal_ScrapKin_Title.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_ScrapKin_Title.TabIndex = 26
        Me.lblTotal_ScrapKin_Title.Text = "ｽｸﾗｯﾌﾟ金額"
        Me.lblTotal_ScrapKin_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTotal_ScrapKin_Title.Visible = False
        '
        'lblTotal_ZaiJur
        '
        Me.lblTotal_ZaiJur.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTotal_ZaiJur.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_ZaiJur.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_ZaiJur.Location = New System.Drawing.Point(118, 19)
        Me.lblTotal_ZaiJur.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblTotal_ZaiJur.Name = "lblTotal_ZaiJur"
        Me.lblTotal_ZaiJur.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_ZaiJur.TabIndex = 25
        Me.lblTotal_ZaiJur.Text = "9,999,999.9999"
        Me.lblTotal_ZaiJur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal_ZaiJur_Title
        '
        Me.lblTotal_ZaiJur_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTotal_ZaiJur_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_ZaiJur_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_ZaiJur_Title.Location = New System.Drawing.Point(118, 0)
        Me.lblTotal_ZaiJur_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblTotal_ZaiJur_Title.Name = "lblTotal_ZaiJur_Title"
        Me.lblTotal_ZaiJur_Title.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_ZaiJur_Title.TabIndex = 24
        Me.lblTotal_ZaiJur_Title.Text = "材料重量計"
        Me.lblTotal_ZaiJur_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotal_ZaiInsu
        '
        Me.lblTotal_ZaiInsu.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTotal_ZaiInsu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_ZaiInsu.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_ZaiInsu.Location = New System.Drawing.Point(3, 19)
        Me.lblTotal_ZaiInsu.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblTotal_ZaiInsu.Name = "lblTotal_ZaiInsu"
        Me.lblTotal_ZaiInsu.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_ZaiInsu.TabIndex = 23
        Me.lblTotal_ZaiInsu.Text = "9,999,999.9999"
        Me.lblTotal_ZaiInsu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal_ZaiInsu_Title
        '
        Me.lblTotal_ZaiInsu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTotal_ZaiInsu_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_ZaiInsu_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_ZaiInsu_Title.Location = New System.Drawing.Point(3, 0)
        Me.lblTotal_ZaiInsu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblTotal_ZaiInsu_Title.Name = "lblTotal_ZaiInsu_Title"
        Me.lblTotal_ZaiInsu_Title.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_ZaiInsu_Title.TabIndex = 22
        Me.lblTotal_ZaiInsu_Title.Text = "材料員数計"
        Me.lblTotal_ZaiInsu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotal_ScrapTnk_Title
        '
        Me.lblTotal_ScrapTnk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTotal_ScrapTnk_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_ScrapTnk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_ScrapTnk_Title.Location = New System.Drawing.Point(624, 0)
        Me.lblTotal_ScrapTnk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblTotal_ScrapTnk_Title.Name = "lblTotal_ScrapTnk_Title"
        Me.lblTotal_ScrapTnk_Title.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_ScrapTnk_Title.TabIndex = 20
        Me.lblTotal_ScrapTnk_Title.Text = "ｽｸﾗｯﾌﾟ単価"
        Me.lblTotal_ScrapTnk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotal_ScrapJur
        '
        Me.lblTotal_ScrapJur.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTotal_ScrapJur.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_ScrapJur.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_ScrapJur.Location = New System.Drawing.Point(509, 19)
        Me.lblTotal_ScrapJur.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblTotal_ScrapJur.Name = "lblTotal_ScrapJur"
    End Sub

End Class
