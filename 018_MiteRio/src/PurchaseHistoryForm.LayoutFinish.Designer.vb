Partial Class PurchaseHistoryForm
    Inherits FRM_COM01_001

    '''<summary>
    '''デザイナー サポートに必要なメソッドです。このメソッドの内容を
    '''コード エディターで変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PurchaseHistoryForm))
        '
        'txtZai_GtankaKbn_1
        '
        Me.txtZai_GtankaKbn_1.Location = New System.Drawing.Point(1006, 19)
        Me.txtZai_GtankaKbn_1.MaxLength = 20
        Me.txtZai_GtankaKbn_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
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
        Me.Ctl_GcColorText61.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.Ctl_GcColorText61.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText61.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText61.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText61.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText61.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText61.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText61.Enabled = False
        Me.Ctl_GcColorText61.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.Ctl_GcColorText61.HighlightText = True
        Me.Ctl_GcColorText61.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText61.Location = New System.Drawing.Point(672, 0)
        Me.Ctl_GcColorText61.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.Ctl_GcColorText61.Name = "Ctl_GcColorText61"
        Me.Ctl_GcColorText61.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText61.Size = New System.Drawing.Size(63, 20)
        Me.Ctl_GcColorText61.TabIndex = 122
        Me.Ctl_GcColorText61.Text = "寸法１"
        '
        'Ctl_GcColorText10
        '
        Me.Ctl_GcColorText10.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText10.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.Ctl_GcColorText10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText10.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText10.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText10.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText10.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText10.Enabled = False
        Me.Ctl_GcColorText10.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.Ctl_GcColorText10.HighlightText = True
        Me.Ctl_GcColorText10.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText10.Location = New System.Drawing.Point(1492, 0)
        Me.Ctl_GcColorText10.MaxLength = 20
        Me.Ctl_GcColorText10.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.Ctl_GcColorText10.Name = "Ctl_GcColorText10"
        Me.Ctl_GcColorText10.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText10.Size = New System.Drawing.Size(94, 20)
        Me.Ctl_GcColorText10.TabIndex = 109
        Me.Ctl_GcColorText10.Text = "LOT連番"
        '
        'Ctl_GcColorText8
        '
        Me.Ctl_GcColorText8.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText8.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.Ctl_GcColorText8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText8.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText8.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText8.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText8.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText8.Enabled = False
        Me.Ctl_GcColorText8.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.Ctl_GcColorText8.HighlightText = True
        Me.Ctl_GcColorText8.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText8.Location = New System.Drawing.Point(1196, 0)
        Me.Ctl_GcColorText8.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.Ctl_GcColorText8.Name = "Ctl_GcColorText8"
        Me.Ctl_GcColorText8.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText8.Size = New System.Drawing.Size(152, 20)
        Me.Ctl_GcColorText8.TabIndex = 114
        Me.Ctl_GcColorText8.Text = "備考"
        '
        'Ctl_GcColorText7
        '
        Me.Ctl_GcColorText7.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText7.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.Ctl_GcColorText7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText7.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText7.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText7.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText7.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText7.Enabled = False
        Me.Ctl_GcColorText7.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.Ctl_GcColorText7.HighlightText = True
        Me.Ctl_GcColorText7.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText7.Location = New System.Drawing.Point(1006, 0)
        Me.Ctl_GcColorText7.MaxLength = 20
        Me.Ctl_GcColorText7.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.Ctl_GcColorText7.Name = "Ctl_GcColorText7"
        Me.Ctl_GcColorText7.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText7.Size = New System.Drawing.Size(21, 20)
        Me.Ctl_GcColorText7.TabIndex = 112
        Me.Ctl_GcColorText7.Text = "原"
        '
        'Ctl_GcColorText5
        '
        Me.Ctl_GcColorText5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.Ctl_GcColorText5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText5.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText5.Enabled = False
        Me.Ctl_GcColorText5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.Ctl_GcColorText5.HighlightText = True
        Me.Ctl_GcColorText5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText5.Location = New System.Drawing.Point(521, 0)
        Me.Ctl_GcColorText5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.Ctl_GcColorText5.Name = "Ctl_GcColorText5"
        Me.Ctl_GcColorText5.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText5.Size = New System.Drawing.Size(152, 20)
        Me.Ctl_GcColorText5.TabIndex = 116
        Me.Ctl_GcColorText5.Text = "規格型番"
        '
        'SpecBox1
        '
        Me.SpecBox1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.SpecBox1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.SpecBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SpecBox1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.SpecBox1.DisabledBackColor = System.Drawing.Color.White
        Me.SpecBox1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.SpecBox1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.SpecBox1.Enabled = False
        Me.SpecBox1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.SpecBox1.HighlightText = True
        Me.SpecBox1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.SpecBox1.Location = New System.Drawing.Point(521, 19)
        Me.SpecBox1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.SpecBox1.Name = "txtZai_Kikaku_1"
        Me.SpecBox1.SingleBorderColor = System.Drawing.Color.Silver
        Me.SpecBox1.Size = New System.Drawing.Size(152, 20)
        Me.SpecBox1.TabIndex = 4
        Me.SpecBox1.Tag = "0"
        Me.SpecBox1.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'Ctl_GcColorText4
        '
        Me.Ctl_GcColorText4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.Ctl_GcColorText4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText4.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText4.Enabled = False
        Me.Ctl_GcColorText4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.Ctl_GcColorText4.HighlightText = True
        Me.Ctl_GcColorText4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText4.Location = New System.Drawing.Point(370, 0)
        Me.Ctl_GcColorText4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.Ctl_GcColorText4.Name = "Ctl_GcColorText4"
        Me.Ctl_GcColorText4.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText4.Size = New System.Drawing.Size(152, 20)
        Me.Ctl_GcColorText4.TabIndex = 108
        Me.Ctl_GcColorText4.Text = "品名"
        '
        'txtZai_HinNm_1
        '
        Me.txtZai_HinNm_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_HinNm_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_HinNm_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinNm_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinNm_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_HinNm_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_HinNm_1.Enabled = False
        Me.txtZai_HinNm_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_HinNm_1.HighlightText = True
        Me.txtZai_HinNm_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_HinNm_1.Location = New System.Drawing.Point(370, 19)
        Me.txtZai_HinNm_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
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
        Me.Ctl_GcColorText3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.Ctl_GcColorText3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText3.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText3.Enabled = False
        Me.Ctl_GcColorText3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.Ctl_GcColorText3.HighlightText = True
        Me.Ctl_GcColorText3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText3.Location = New System.Drawing.Point(202, 0)
        Me.Ctl_GcColorText3.MaxLength = 20
        Me.Ctl_GcColorText3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.Ctl_GcColorText3.Name = "Ctl_GcColorText3"
        Me.Ctl_GcColorText3.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText3.Size = New System.Drawing.Size(169, 20)
        Me.Ctl_GcColorText3.TabIndex = 106
        Me.Ctl_GcColorText3.Text = "商品コード"
        '
        'Ctl_GcColorText2
        '
        Me.Ctl_GcColorText2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.Ctl_GcColorText2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText2.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText2.Enabled = False
        Me.Ctl_GcColorText2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.Ctl_GcColorText2.HighlightText = True
        Me.Ctl_GcColorText2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText2.Location = New System.Drawing.Point(29, 0)
        Me.Ctl_GcColorText2.MaxLength = 20
        Me.Ctl_GcColorText2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.Ctl_GcColorText2.Name = "Ctl_GcColorText2"
        Me.Ctl_GcColorText2.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText2.Size = New System.Drawing.Size(29, 20)
        Me.Ctl_GcColorText2.TabIndex = 103
        Me.Ctl_GcColorText2.Text = "Gno"
        '
        'Ctl_GcColorText1
        '
        Me.Ctl_GcColorText1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.Ctl_GcColorText1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.Ctl_GcColorText1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText1.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.Ctl_GcColorText1.Enabled = False
        Me.Ctl_GcColorText1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.Ctl_GcColorText1.HighlightText = True
        Me.Ctl_GcColorText1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText1.Location = New System.Drawing.Point(57, 0)
        Me.Ctl_GcColorText1.MaxLength = 20
        Me.Ctl_GcColorText1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.Ctl_GcColorText1.Name = "Ctl_GcColorText1"
        Me.Ctl_GcColorText1.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText1.Size = New System.Drawing.Size(146, 20)
        Me.Ctl_GcColorText1.TabIndex = 100
        Me.Ctl_GcColorText1.Text = "LOTNo"
        '
        'txtZai_LotNo_1
        '
        Me.txtZai_LotNo_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_LotNo_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_LotNo_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotNo_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotNo_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_LotNo_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_LotNo_1.Enabled = False
        Me.txtZai_LotNo_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_LotNo_1.HighlightText = True
        Me.txtZai_LotNo_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotNo_1.Location = New System.Drawing.Point(57, 19)
        Me.txtZai_LotNo_1.MaxLength = 20
        Me.txtZai_LotNo_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtZai_LotNo_1.Name = "txtZai_LotNo_1"
        Me.txtZai_LotNo_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotNo_1.Size = New System.Drawing.Size(146, 20)
        Me.txtZai_LotNo_1.TabIndex = 1
        Me.txtZai_LotNo_1.Tag = "0"
        Me.txtZai_LotNo_1.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'txtZai_LineNo_1
        '
        Me.txtZai_LineNo_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_LineNo_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_LineNo_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LineNo_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_LineNo_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_LineNo_1.Enabled = False
        Me.txtZai_LineNo_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZai_LineNo_1.HighlightText = True
        Me.txtZai_LineNo_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LineNo_1.Location = New System.Drawing.Point(0, 19)
        Me.txtZai_LineNo_1.MaxLength = 20
        Me.txtZai_LineNo_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtZai_LineNo_1.Name = "txtZai_LineNo_1"
        Me.txtZai_LineNo_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LineNo_1.Size = New System.Drawing.Size(30, 20)
        Me.txtZai_LineNo_1.TabIndex = 134
        Me.txtZai_LineNo_1.Tag = "0"
        Me.txtZai_LineNo_1.Text = "1"
        '
        'PurchaseHistoryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1477, 654)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 560)
        Me.Name = "FRM_DR65_001"
        Me.Text = "加工更新履歴照会"
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlFoot.PerformLayout()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.pnlKey.ResumeLayout(False)
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HeaderGroup.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.pnlHdLine_4.ResumeLayout(False)
        Me.pnlHdLine_3.ResumeLayout(False)
        Me.pnlHdLine_3.PerformLayout()
        Me.pnlHdLine_2.ResumeLayout(False)
        Me.pnlHdLine_1.ResumeLayout(False)
        Me.pnlHdLine_1.PerformLayout()
        Me.pnlKakouFl.ResumeLayout(False)
        Me.pnlKakouFl.PerformLayout()
        Me.pnlSetumei.ResumeLayout(False)
        Me.grpBd.ResumeLayout(False)
        Me.pnlBd_Spd.ResumeLayout(False)
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBd_Total.ResumeLayout(False)
        Me.pnlRireki.ResumeLayout(False)
        CType(Me.txtZai_Gno_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Gno_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Gno_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Gno_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Gno_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Genka_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Gentanka_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Jur_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Insu_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou4_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou2_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou1_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Genka_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Gentanka_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Jur_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Insu_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou4_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou2_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou1_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Genka_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Gentanka_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Jur_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Insu_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou4_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou2_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou1_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Genka_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Gentanka_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Jur_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Insu_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou4_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou2_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou1_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Genka_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Gentanka_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Jur_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Insu_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou4_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou2_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Sunpou1_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StockGroupBox.ResumeLayout(False)
        Me.StockPanel.ResumeLayout(False)
        CType(Me.txtZai_HinCd_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_HinCd_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_HinCd_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_HinCd_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_HinCd_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoCd_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoCd_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoCd_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoCd_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoCd_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotRenban_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoRm_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Bikou_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_GtankaKbn_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Row5Specification, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_HinNm_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotNo_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LineNo_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotRenban_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoRm_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Bikou_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_GtankaKbn_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Row4Specification, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_HinNm_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotNo_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LineNo_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotRenban_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoRm_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Bikou_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_GtankaKbn_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Row3Specification, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_HinNm_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotNo_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LineNo_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotRenban_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoRm_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Bikou_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_GtankaKbn_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpecBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_HinNm_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotNo_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LineNo_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText67, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotRenban_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText66, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_SoukoRm_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText65, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_Bikou_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText64, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText63, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText62, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_GtankaKbn_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText61, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpecBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_HinNm_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ctl_GcColorText1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LotNo_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZai_LineNo_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
