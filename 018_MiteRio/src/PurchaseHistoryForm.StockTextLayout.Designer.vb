Partial Class PurchaseHistoryForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        '
        'txtZai_Bikou_4
        '
        Me.txtZai_Bikou_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_Bikou_4, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_Bikou_4, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_Bikou_4, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_Bikou_4.Enabled = False
        Me.txtZai_Bikou_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_4.HighlightText = True
        CType(Me.txtZai_Bikou_4, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_GtankaKbn_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_GtankaKbn_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_GtankaKbn_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_GtankaKbn_4, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.txtZai_GtankaKbn_4, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_GtankaKbn_4, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_GtankaKbn_4.Enabled = False
        Me.txtZai_GtankaKbn_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_4.HighlightText = True
        CType(Me.txtZai_GtankaKbn_4, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        'Row4Specification
        '
        Me.Row4Specification.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Row4Specification.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.Row4Specification.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.Row4Specification, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.Row4Specification, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.Row4Specification, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.Row4Specification.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.Row4Specification.Enabled = False
        Me.Row4Specification.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Row4Specification.HighlightText = True
        CType(Me.Row4Specification, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Row4Specification.Location = New System.Drawing.Point(521, 76)
        Me.Row4Specification.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Row4Specification.Name = "txtZai_Kikaku_4"
        Me.Row4Specification.SingleBorderColor = System.Drawing.Color.Silver
        Me.Row4Specification.Size = New System.Drawing.Size(152, 20)
        Me.Row4Specification.TabIndex = 55
        Me.Row4Specification.Tag = "3"
        Me.Row4Specification.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_HinNm_4
        '
        Me.txtZai_HinNm_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_HinNm_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_HinNm_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_HinNm_4, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_HinNm_4, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_HinNm_4, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_HinNm_4.Enabled = False
        Me.txtZai_HinNm_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinNm_4.HighlightText = True
        CType(Me.txtZai_HinNm_4, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_LotNo_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LotNo_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_LotNo_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_LotNo_4, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_LotNo_4, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_LotNo_4, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_LotNo_4.Enabled = False
        Me.txtZai_LotNo_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotNo_4.HighlightText = True
        CType(Me.txtZai_LotNo_4, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotNo_4.Location = New System.Drawing.Point(57, 76)
        Me.txtZai_LotNo_4.MaxLength = 20
        Me.txtZai_LotNo_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotNo_4.Name = "txtZai_LotNo_4"
        Me.txtZai_LotNo_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotNo_4.Size = New System.Drawing.Size(146, 20)
        Me.txtZai_LotNo_4.TabIndex = 52
        Me.txtZai_LotNo_4.Tag = "3"
        Me.txtZai_LotNo_4.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'txtZai_LineNo_4
        '
        Me.txtZai_LineNo_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LineNo_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        CType(Me.txtZai_LineNo_4, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_LineNo_4, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.txtZai_LineNo_4, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.txtZai_LineNo_4, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_LineNo_4.Enabled = False
        Me.txtZai_LineNo_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LineNo_4.HighlightText = True
        CType(Me.txtZai_LineNo_4, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_LotRenban_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LotRenban_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_LotRenban_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_LotRenban_3, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_LotRenban_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_LotRenban_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_LotRenban_3.Enabled = False
        Me.txtZai_LotRenban_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_3.HighlightText = True
        CType(Me.txtZai_LotRenban_3, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_SoukoRm_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoRm_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_SoukoRm_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_SoukoRm_3, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_SoukoRm_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_SoukoRm_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_SoukoRm_3.Enabled = False
        Me.txtZai_SoukoRm_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_3.HighlightText = True
        CType(Me.txtZai_SoukoRm_3, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_Bikou_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_Bikou_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_Bikou_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_Bikou_3, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_Bikou_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_Bikou_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_Bikou_3.Enabled = False
        Me.txtZai_Bikou_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_3.HighlightText = True
        CType(Me.txtZai_Bikou_3, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_GtankaKbn_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_GtankaKbn_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_GtankaKbn_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_GtankaKbn_3, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.txtZai_GtankaKbn_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_GtankaKbn_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_GtankaKbn_3.Enabled = False
        Me.txtZai_GtankaKbn_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_3.HighlightText = True
        CType(Me.txtZai_GtankaKbn_3, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        'Row3Specification
        '
        Me.Row3Specification.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Row3Specification.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.Row3Specification.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.Row3Specification, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.Row3Specification, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.Row3Specification, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.Row3Specification.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.Row3Specification.Enabled = False
        Me.Row3Specification.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Row3Specification.HighlightText = True
        CType(Me.Row3Specification, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Row3Specification.Location = New System.Drawing.Point(521, 57)
        Me.Row3Specification.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Row3Specification.Name = "txtZai_Kikaku_3"
        Me.Row3Specification.SingleBorderColor = System.Drawing.Color.Silver
        Me.Row3Specification.Size = New System.Drawing.Size(152, 20)
        Me.Row3Specification.TabIndex = 38
        Me.Row3Specification.Tag = "2"
        Me.Row3Specification.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_HinNm_3
        '
        Me.txtZai_HinNm_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_HinNm_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_HinNm_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_HinNm_3, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_HinNm_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_HinNm_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_HinNm_3.Enabled = False
        Me.txtZai_HinNm_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinNm_3.HighlightText = True
        CType(Me.txtZai_HinNm_3, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_LotNo_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LotNo_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_LotNo_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_LotNo_3, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_LotNo_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_LotNo_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_LotNo_3.Enabled = False
        Me.txtZai_LotNo_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotNo_3.HighlightText = True
        CType(Me.txtZai_LotNo_3, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotNo_3.Location = New System.Drawing.Point(57, 57)
        Me.txtZai_LotNo_3.MaxLength = 20
        Me.txtZai_LotNo_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotNo_3.Name = "txtZai_LotNo_3"
        Me.txtZai_LotNo_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotNo_3.Size = New System.Drawing.Size(146, 20)
        Me.txtZai_LotNo_3.TabIndex = 35
        Me.txtZai_LotNo_3.Tag = "2"
        Me.txtZai_LotNo_3.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'txtZai_LineNo_3
        '
        Me.txtZai_LineNo_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LineNo_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        CType(Me.txtZai_LineNo_3, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_LineNo_3, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.txtZai_LineNo_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.txtZai_LineNo_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_LineNo_3.Enabled = False
        Me.txtZai_LineNo_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LineNo_3.HighlightText = True
        CType(Me.txtZai_LineNo_3, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_LotRenban_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LotRenban_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_LotRenban_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_LotRenban_2, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_LotRenban_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_LotRenban_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_LotRenban_2.Enabled = False
        Me.txtZai_LotRenban_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_2.HighlightText = True
        CType(Me.txtZai_LotRenban_2, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_SoukoRm_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoRm_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_SoukoRm_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_SoukoRm_2, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_SoukoRm_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_SoukoRm_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_SoukoRm_2.Enabled = False
        Me.txtZai_SoukoRm_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_2.HighlightText = True
        CType(Me.txtZai_SoukoRm_2, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_Bikou_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_Bikou_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_Bikou_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_Bikou_2, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_Bikou_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_Bikou_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_Bikou_2.Enabled = False
        Me.txtZai_Bikou_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_2.HighlightText = True
        CType(Me.txtZai_Bikou_2, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_GtankaKbn_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_GtankaKbn_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_GtankaKbn_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_GtankaKbn_2, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.txtZai_GtankaKbn_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_GtankaKbn_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_GtankaKbn_2.Enabled = False
        Me.txtZai_GtankaKbn_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_2.HighlightText = True
        CType(Me.txtZai_GtankaKbn_2, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        'SpecBox2
        '
        Me.SpecBox2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.SpecBox2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.SpecBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.SpecBox2, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.SpecBox2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.SpecBox2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.SpecBox2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.SpecBox2.Enabled = False
        Me.SpecBox2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.SpecBox2.HighlightText = True
        CType(Me.SpecBox2, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.SpecBox2.Location = New System.Drawing.Point(521, 38)
        Me.SpecBox2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.SpecBox2.Name = "txtZai_Kikaku_2"
        Me.SpecBox2.SingleBorderColor = System.Drawing.Color.Silver
        Me.SpecBox2.Size = New System.Drawing.Size(152, 20)
        Me.SpecBox2.TabIndex = 21
        Me.SpecBox2.Tag = "1"
        Me.SpecBox2.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_HinNm_2
        '
        Me.txtZai_HinNm_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_HinNm_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_HinNm_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_HinNm_2, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_HinNm_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_HinNm_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_HinNm_2.Enabled = False
        Me.txtZai_HinNm_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinNm_2.HighlightText = True
        CType(Me.txtZai_HinNm_2, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_LotNo_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LotNo_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_LotNo_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_LotNo_2, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_LotNo_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_LotNo_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_LotNo_2.Enabled = False
        Me.txtZai_LotNo_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotNo_2.HighlightText = True
        CType(Me.txtZai_LotNo_2, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_LotNo_2.Location = New System.Drawing.Point(57, 38)
        Me.txtZai_LotNo_2.MaxLength = 20
        Me.txtZai_LotNo_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_LotNo_2.Name = "txtZai_LotNo_2"
        Me.txtZai_LotNo_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_LotNo_2.Size = New System.Drawing.Size(146, 20)
        Me.txtZai_LotNo_2.TabIndex = 18
        Me.txtZai_LotNo_2.Tag = "1"
        Me.txtZai_LotNo_2.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'txtZai_LineNo_2
        '
        Me.txtZai_LineNo_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LineNo_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        CType(Me.txtZai_LineNo_2, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_LineNo_2, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.txtZai_LineNo_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.txtZai_LineNo_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_LineNo_2.Enabled = False
        Me.txtZai_LineNo_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LineNo_2.HighlightText = True
        CType(Me.txtZai_LineNo_2, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.Ctl_GcColorText67.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Ctl_GcColorText67.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        CType(Me.Ctl_GcColorText67, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText67.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.Ctl_GcColorText67, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.Ctl_GcColorText67, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.Ctl_GcColorText67, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText67.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.Ctl_GcColorText67.Enabled = False
        Me.Ctl_GcColorText67.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText67.HighlightText = True
        CType(Me.Ctl_GcColorText67, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_LotRenban_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LotRenban_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_LotRenban_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_LotRenban_1, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_LotRenban_1, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_LotRenban_1, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_LotRenban_1.Enabled = False
        Me.txtZai_LotRenban_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_1.HighlightText = True
        CType(Me.txtZai_LotRenban_1, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.Ctl_GcColorText66.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Ctl_GcColorText66.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        CType(Me.Ctl_GcColorText66, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText66.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.Ctl_GcColorText66, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.Ctl_GcColorText66, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.Ctl_GcColorText66, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText66.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.Ctl_GcColorText66.Enabled = False
        Me.Ctl_GcColorText66.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText66.HighlightText = True
        CType(Me.Ctl_GcColorText66, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_SoukoRm_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoRm_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_SoukoRm_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_SoukoRm_1, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_SoukoRm_1, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_SoukoRm_1, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_SoukoRm_1.Enabled = False
        Me.txtZai_SoukoRm_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_1.HighlightText = True
        CType(Me.txtZai_SoukoRm_1, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.Ctl_GcColorText65.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Ctl_GcColorText65.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        CType(Me.Ctl_GcColorText65, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText65.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.Ctl_GcColorText65, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.Ctl_GcColorText65, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.Ctl_GcColorText65, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText65.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.Ctl_GcColorText65.Enabled = False
        Me.Ctl_GcColorText65.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText65.HighlightText = True
        CType(Me.Ctl_GcColorText65, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_Bikou_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_Bikou_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_Bikou_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_Bikou_1, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtZai_Bikou_1, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_Bikou_1, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_Bikou_1.Enabled = False
        Me.txtZai_Bikou_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_1.HighlightText = True
        CType(Me.txtZai_Bikou_1, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.Ctl_GcColorText64.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Ctl_GcColorText64.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        CType(Me.Ctl_GcColorText64, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText64.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.Ctl_GcColorText64, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.Ctl_GcColorText64, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.Ctl_GcColorText64, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText64.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.Ctl_GcColorText64.Enabled = False
        Me.Ctl_GcColorText64.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText64.HighlightText = True
        CType(Me.Ctl_GcColorText64, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.Ctl_GcColorText63.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Ctl_GcColorText63.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        CType(Me.Ctl_GcColorText63, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText63.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.Ctl_GcColorText63, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.Ctl_GcColorText63, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.Ctl_GcColorText63, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText63.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.Ctl_GcColorText63.Enabled = False
        Me.Ctl_GcColorText63.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText63.HighlightText = True
        CType(Me.Ctl_GcColorText63, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.Ctl_GcColorText62.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Ctl_GcColorText62.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        CType(Me.Ctl_GcColorText62, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText62.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.Ctl_GcColorText62, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.Ctl_GcColorText62, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.Ctl_GcColorText62, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText62.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.Ctl_GcColorText62.Enabled = False
        Me.Ctl_GcColorText62.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText62.HighlightText = True
        CType(Me.Ctl_GcColorText62, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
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
        Me.txtZai_GtankaKbn_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_GtankaKbn_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disabled
        Me.txtZai_GtankaKbn_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.txtZai_GtankaKbn_1, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        CType(Me.txtZai_GtankaKbn_1, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.White
        CType(Me.txtZai_GtankaKbn_1, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtZai_GtankaKbn_1.Enabled = False
        Me.txtZai_GtankaKbn_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_1.HighlightText = True
        CType(Me.txtZai_GtankaKbn_1, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Hiragana
    End Sub

End Class
