Partial Class PurchaseHistoryForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        '
        'txtZai_Sunpou2_1
        '
        Me.txtZai_Sunpou2_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Recover
        Me.txtZai_Sunpou2_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou2_1, Me.txtZai_Sunpou2_1, Me.txtZai_Sunpou2_1, Me.txtZai_Sunpou2_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou2_1, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_1.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou2_1.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou2_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou2_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou2_1.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou2_1.TabIndex = 6
        Me.txtZai_Sunpou2_1.Tag = "0"
        Me.txtZai_Sunpou2_1.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_1
        '
        Me.txtZai_Sunpou1_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.txtZai_Sunpou1_1, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou1_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou1_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        CType(Me.txtZai_Sunpou1_1, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_Sunpou1_1.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou1_1, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou1_1.HighlightText = True
        Me.txtZai_Sunpou1_1.Location = New System.Drawing.Point(672, 19)
        Me.txtZai_Sunpou1_1.Name = "txtZai_Sunpou1_1"
        Me.txtZai_Sunpou1_1.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Recover
        Me.txtZai_Sunpou1_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou1_1, Me.txtZai_Sunpou1_1, Me.txtZai_Sunpou1_1, Me.txtZai_Sunpou1_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou1_1, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_1.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou1_1.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou1_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou1_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou1_1.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou1_1.TabIndex = 5
        Me.txtZai_Sunpou1_1.Tag = "0"
        Me.txtZai_Sunpou1_1.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'MaintenanceProgramIdLabel
        '
        Me.MaintenanceProgramIdLabel.AutoSize = True
        Me.MaintenanceProgramIdLabel.BackColor = System.Drawing.Color.Transparent
        Me.MaintenanceProgramIdLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaintenanceProgramIdLabel.ForeColor = System.Drawing.Color.DimGray
        Me.MaintenanceProgramIdLabel.Location = New System.Drawing.Point(840, 7)
        Me.MaintenanceProgramIdLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MaintenanceProgramIdLabel.Name = "lblMntPgId"
        Me.MaintenanceProgramIdLabel.Size = New System.Drawing.Size(63, 13)
        Me.MaintenanceProgramIdLabel.TabIndex = 67
        Me.MaintenanceProgramIdLabel.Text = "更新PGID"
        Me.MaintenanceProgramIdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MaintenancePcNameLabel
        '
        Me.MaintenancePcNameLabel.AutoSize = True
        Me.MaintenancePcNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.MaintenancePcNameLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaintenancePcNameLabel.ForeColor = System.Drawing.Color.DimGray
        Me.MaintenancePcNameLabel.Location = New System.Drawing.Point(840, 24)
        Me.MaintenancePcNameLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MaintenancePcNameLabel.Name = "lblMntPcNm"
        Me.MaintenancePcNameLabel.Size = New System.Drawing.Size(63, 13)
        Me.MaintenancePcNameLabel.TabIndex = 68
        Me.MaintenancePcNameLabel.Text = "更新PC名"
        Me.MaintenancePcNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StockGroupBox
        '
        Me.StockGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.StockGroupBox.Controls.Add(Me.StockPanel)
        Me.StockGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.StockGroupBox.Location = New System.Drawing.Point(0, 207)
        Me.StockGroupBox.Name = "grpZai"
        Me.StockGroupBox.Size = New System.Drawing.Size(1475, 166)
        Me.StockGroupBox.TabIndex = 4
        Me.StockGroupBox.TabStop = False
        Me.StockGroupBox.Text = "材料入力"
        '
        'StockPanel
        '
        Me.StockPanel.AutoScroll = True
        Me.StockPanel.Controls.Add(Me.txtZai_HinCd_5)
        Me.StockPanel.Controls.Add(Me.txtZai_HinCd_4)
        Me.StockPanel.Controls.Add(Me.txtZai_HinCd_3)
        Me.StockPanel.Controls.Add(Me.txtZai_HinCd_2)
        Me.StockPanel.Controls.Add(Me.txtZai_HinCd_1)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoCd_5)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoCd_4)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoCd_3)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoCd_2)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoCd_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText16)
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText11)
        Me.StockPanel.Controls.Add(Me.txtZai_LotRenban_5)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoRm_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Bikou_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Genka_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Gentanka_5)
        Me.StockPanel.Controls.Add(Me.txtZai_GtankaKbn_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Jur_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Insu_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou4_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou2_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou1_5)
        Me.StockPanel.Controls.Add(Me.Row5Specification)
        Me.StockPanel.Controls.Add(Me.txtZai_HinNm_5)
        Me.StockPanel.Controls.Add(Me.txtZai_LotNo_5)
        Me.StockPanel.Controls.Add(Me.txtZai_LineNo_5)
        Me.StockPanel.Controls.Add(Me.txtZai_LotRenban_4)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoRm_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Bikou_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Genka_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Gentanka_4)
        Me.StockPanel.Controls.Add(Me.txtZai_GtankaKbn_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Jur_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Insu_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou4_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou2_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou1_4)
        Me.StockPanel.Controls.Add(Me.Row4Specification)
        Me.StockPanel.Controls.Add(Me.txtZai_HinNm_4)
        Me.StockPanel.Controls.Add(Me.txtZai_LotNo_4)
        Me.StockPanel.Controls.Add(Me.txtZai_LineNo_4)
        Me.StockPanel.Controls.Add(Me.txtZai_LotRenban_3)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoRm_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Bikou_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Genka_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Gentanka_3)
        Me.StockPanel.Controls.Add(Me.txtZai_GtankaKbn_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Jur_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Insu_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou4_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou2_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou1_3)
        Me.StockPanel.Controls.Add(Me.Row3Specification)
        Me.StockPanel.Controls.Add(Me.txtZai_HinNm_3)
        Me.StockPanel.Controls.Add(Me.txtZai_LotNo_3)
        Me.StockPanel.Controls.Add(Me.txtZai_LineNo_3)
        Me.StockPanel.Controls.Add(Me.txtZai_LotRenban_2)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoRm_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Bikou_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Genka_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Gentanka_2)
        Me.StockPanel.Controls.Add(Me.txtZai_GtankaKbn_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Jur_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Insu_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou4_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou2_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou1_2)
        Me.StockPanel.Controls.Add(Me.SpecBox2)
        Me.StockPanel.Controls.Add(Me.txtZai_HinNm_2)
        Me.StockPanel.Controls.Add(Me.txtZai_LotNo_2)
        Me.StockPanel.Controls.Add(Me.txtZai_LineNo_2)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText67)
        Me.StockPanel.Controls.Add(Me.txtZai_LotRenban_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText66)
        Me.StockPanel.Controls.Add(Me.txtZai_SoukoRm_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText65)
        Me.StockPanel.Controls.Add(Me.txtZai_Bikou_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText64)
        Me.StockPanel.Controls.Add(Me.txtZai_Genka_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText63)
        Me.StockPanel.Controls.Add(Me.txtZai_Gentanka_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText62)
        Me.StockPanel.Controls.Add(Me.txtZai_GtankaKbn_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText61)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText10)
        Me.StockPanel.Controls.Add(Me.txtZai_Jur_1)
        Me.StockPanel.Controls.Add(Me.txtZai_Insu_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText8)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou4_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText7)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou2_1)
        Me.StockPanel.Controls.Add(Me.txtZai_Sunpou1_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText5)
        Me.StockPanel.Controls.Add(Me.SpecBox1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText4)
        Me.StockPanel.Controls.Add(Me.txtZai_HinNm_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText3)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText2)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText1)
        Me.StockPanel.Controls.Add(Me.txtZai_LotNo_1)
        Me.StockPanel.Controls.Add(Me.txtZai_LineNo_1)
        Me.StockPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StockPanel.Location = New System.Drawing.Point(3, 16)
        Me.StockPanel.Name = "pnlZai"
        Me.StockPanel.Size = New System.Drawing.Size(1469, 147)
        Me.StockPanel.TabIndex = 13
        '
        'txtZai_HinCd_5
        '
        Me.txtZai_HinCd_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_HinCd_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_HinCd_5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
        Me.txtZai_HinCd_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_HinCd_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_HinCd_5, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_HinCd_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_5.Format = "Aa9"
        Me.txtZai_HinCd_5.HighlightText = True
        Me.txtZai_HinCd_5.ImeMode = System.Windows.Forms.ImeMode.Disable
        CType(Me.txtZai_HinCd_5, System.Windows.Forms.Control).Location = New System.Drawing.Point(202, 95)
        CType(Me.txtZai_HinCd_5, System.Windows.Forms.Control).Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_5.MaxLength = 14
        Me.txtZai_HinCd_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_HinCd_5, System.Windows.Forms.Control).Name = "txtZai_HinCd_5"
        Me.txtZai_HinCd_5.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_HinCd_5, System.Windows.Forms.Control).Size = New System.Drawing.Size(169, 20)
        CType(Me.txtZai_HinCd_5, System.Windows.Forms.Control).TabIndex = 70
        CType(Me.txtZai_HinCd_5, System.Windows.Forms.Control).Tag = "4"
        Me.txtZai_HinCd_5.Text = "XXXXQXXXXQXXXX"
        '
        'txtZai_HinCd_4
        '
        Me.txtZai_HinCd_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_HinCd_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_HinCd_4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
        Me.txtZai_HinCd_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_HinCd_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_HinCd_4, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_HinCd_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_4.Format = "Aa9"
        Me.txtZai_HinCd_4.HighlightText = True
        Me.txtZai_HinCd_4.ImeMode = System.Windows.Forms.ImeMode.Disable
        CType(Me.txtZai_HinCd_4, System.Windows.Forms.Control).Location = New System.Drawing.Point(202, 76)
        CType(Me.txtZai_HinCd_4, System.Windows.Forms.Control).Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_4.MaxLength = 14
        Me.txtZai_HinCd_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_HinCd_4, System.Windows.Forms.Control).Name = "txtZai_HinCd_4"
        Me.txtZai_HinCd_4.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_HinCd_4, System.Windows.Forms.Control).Size = New System.Drawing.Size(169, 20)
        CType(Me.txtZai_HinCd_4, System.Windows.Forms.Control).TabIndex = 53
        CType(Me.txtZai_HinCd_4, System.Windows.Forms.Control).Tag = "3"
        Me.txtZai_HinCd_4.Text = "XXXXQXXXXQXXXX"
        '
        'txtZai_HinCd_3
        '
        Me.txtZai_HinCd_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_HinCd_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_HinCd_3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
        Me.txtZai_HinCd_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_HinCd_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_HinCd_3, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_HinCd_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_3.Format = "Aa9"
        Me.txtZai_HinCd_3.HighlightText = True
        Me.txtZai_HinCd_3.ImeMode = System.Windows.Forms.ImeMode.Disable
        CType(Me.txtZai_HinCd_3, System.Windows.Forms.Control).Location = New System.Drawing.Point(202, 57)
        CType(Me.txtZai_HinCd_3, System.Windows.Forms.Control).Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_3.MaxLength = 14
        Me.txtZai_HinCd_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_HinCd_3, System.Windows.Forms.Control).Name = "txtZai_HinCd_3"
        Me.txtZai_HinCd_3.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_HinCd_3, System.Windows.Forms.Control).Size = New System.Drawing.Size(169, 20)
        CType(Me.txtZai_HinCd_3, System.Windows.Forms.Control).TabIndex = 36
        CType(Me.txtZai_HinCd_3, System.Windows.Forms.Control).Tag = "2"
        Me.txtZai_HinCd_3.Text = "XXXXQXXXXQXXXX"
        '
        'txtZai_HinCd_2
        '
        Me.txtZai_HinCd_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_HinCd_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_HinCd_2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
        Me.txtZai_HinCd_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_HinCd_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_HinCd_2, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_HinCd_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_2.Format = "Aa9"
        Me.txtZai_HinCd_2.HighlightText = True
        Me.txtZai_HinCd_2.ImeMode = System.Windows.Forms.ImeMode.Disable
        CType(Me.txtZai_HinCd_2, System.Windows.Forms.Control).Location = New System.Drawing.Point(202, 38)
        CType(Me.txtZai_HinCd_2, System.Windows.Forms.Control).Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_2.MaxLength = 14
        Me.txtZai_HinCd_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_HinCd_2, System.Windows.Forms.Control).Name = "txtZai_HinCd_2"
        Me.txtZai_HinCd_2.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_HinCd_2, System.Windows.Forms.Control).Size = New System.Drawing.Size(169, 20)
        CType(Me.txtZai_HinCd_2, System.Windows.Forms.Control).TabIndex = 19
        CType(Me.txtZai_HinCd_2, System.Windows.Forms.Control).Tag = "1"
        Me.txtZai_HinCd_2.Text = "XXXXQXXXXQXXXX"
        '
        'txtZai_HinCd_1
        '
        Me.txtZai_HinCd_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_HinCd_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_HinCd_1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
        Me.txtZai_HinCd_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_HinCd_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_HinCd_1, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_HinCd_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_1.Format = "Aa9"
        Me.txtZai_HinCd_1.HighlightText = True
        Me.txtZai_HinCd_1.ImeMode = System.Windows.Forms.ImeMode.Disable
        CType(Me.txtZai_HinCd_1, System.Windows.Forms.Control).Location = New System.Drawing.Point(202, 19)
        CType(Me.txtZai_HinCd_1, System.Windows.Forms.Control).Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_1.MaxLength = 14
        Me.txtZai_HinCd_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_HinCd_1, System.Windows.Forms.Control).Name = "txtZai_HinCd_1"
        Me.txtZai_HinCd_1.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_HinCd_1, System.Windows.Forms.Control).Size = New System.Drawing.Size(169, 20)
        CType(Me.txtZai_HinCd_1, System.Windows.Forms.Control).TabIndex = 2
        CType(Me.txtZai_HinCd_1, System.Windows.Forms.Control).Tag = "0"
        Me.txtZai_HinCd_1.Text = "XXXXQXXXXQXXXX"
        '
        'txtZai_SoukoCd_5
        '
        Me.txtZai_SoukoCd_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoCd_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_SoukoCd_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_SoukoCd_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_SoukoCd_5, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_SoukoCd_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoCd_5.HighlightText = True
        Me.txtZai_SoukoCd_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_SoukoCd_5, System.Windows.Forms.Control).Location = New System.Drawing.Point(1347, 95)
        Me.txtZai_SoukoCd_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_SoukoCd_5, System.Windows.Forms.Control).Name = "txtZai_SoukoCd_5"
        Me.txtZai_SoukoCd_5.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_SoukoCd_5, System.Windows.Forms.Control).Size = New System.Drawing.Size(56, 20)
        CType(Me.txtZai_SoukoCd_5, System.Windows.Forms.Control).TabIndex = 82
        CType(Me.txtZai_SoukoCd_5, System.Windows.Forms.Control).Tag = "4"
        Me.txtZai_SoukoCd_5.Text = "XXXX"
        '
        'txtZai_SoukoCd_4
        '
        Me.txtZai_SoukoCd_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoCd_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_SoukoCd_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_SoukoCd_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_SoukoCd_4, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_SoukoCd_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoCd_4.HighlightText = True
        Me.txtZai_SoukoCd_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_SoukoCd_4, System.Windows.Forms.Control).Location = New System.Drawing.Point(1347, 76)
        Me.txtZai_SoukoCd_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_SoukoCd_4, System.Windows.Forms.Control).Name = "txtZai_SoukoCd_4"
        Me.txtZai_SoukoCd_4.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_SoukoCd_4, System.Windows.Forms.Control).Size = New System.Drawing.Size(56, 20)
        CType(Me.txtZai_SoukoCd_4, System.Windows.Forms.Control).TabIndex = 65
        CType(Me.txtZai_SoukoCd_4, System.Windows.Forms.Control).Tag = "3"
        Me.txtZai_SoukoCd_4.Text = "XXXX"
        '
        'txtZai_SoukoCd_3
        '
        Me.txtZai_SoukoCd_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoCd_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_SoukoCd_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_SoukoCd_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_SoukoCd_3, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_SoukoCd_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoCd_3.HighlightText = True
        Me.txtZai_SoukoCd_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_SoukoCd_3, System.Windows.Forms.Control).Location = New System.Drawing.Point(1347, 57)
        Me.txtZai_SoukoCd_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_SoukoCd_3, System.Windows.Forms.Control).Name = "txtZai_SoukoCd_3"
        Me.txtZai_SoukoCd_3.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_SoukoCd_3, System.Windows.Forms.Control).Size = New System.Drawing.Size(56, 20)
        CType(Me.txtZai_SoukoCd_3, System.Windows.Forms.Control).TabIndex = 48
        CType(Me.txtZai_SoukoCd_3, System.Windows.Forms.Control).Tag = "2"
        Me.txtZai_SoukoCd_3.Text = "XXXX"
        '
        'txtZai_SoukoCd_2
        '
        Me.txtZai_SoukoCd_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoCd_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_SoukoCd_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_SoukoCd_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_SoukoCd_2, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_SoukoCd_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoCd_2.HighlightText = True
        Me.txtZai_SoukoCd_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_SoukoCd_2, System.Windows.Forms.Control).Location = New System.Drawing.Point(1347, 38)
        Me.txtZai_SoukoCd_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_SoukoCd_2, System.Windows.Forms.Control).Name = "txtZai_SoukoCd_2"
        Me.txtZai_SoukoCd_2.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_SoukoCd_2, System.Windows.Forms.Control).Size = New System.Drawing.Size(56, 20)
        CType(Me.txtZai_SoukoCd_2, System.Windows.Forms.Control).TabIndex = 31
        CType(Me.txtZai_SoukoCd_2, System.Windows.Forms.Control).Tag = "1"
        Me.txtZai_SoukoCd_2.Text = "XXXX"
        '
        'txtZai_SoukoCd_1
        '
        Me.txtZai_SoukoCd_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoCd_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_SoukoCd_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_SoukoCd_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_SoukoCd_1, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_SoukoCd_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoCd_1.HighlightText = True
        Me.txtZai_SoukoCd_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_SoukoCd_1, System.Windows.Forms.Control).Location = New System.Drawing.Point(1347, 19)
        Me.txtZai_SoukoCd_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_SoukoCd_1, System.Windows.Forms.Control).Name = "txtZai_SoukoCd_1"
        Me.txtZai_SoukoCd_1.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_SoukoCd_1, System.Windows.Forms.Control).Size = New System.Drawing.Size(56, 20)
        CType(Me.txtZai_SoukoCd_1, System.Windows.Forms.Control).TabIndex = 14
        CType(Me.txtZai_SoukoCd_1, System.Windows.Forms.Control).Tag = "0"
        Me.txtZai_SoukoCd_1.Text = "XXXX"
        '
        'Ctl_GcColorText16
        '
        Me.Ctl_GcColorText16.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Ctl_GcColorText16.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        CType(Me.Ctl_GcColorText16, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText16.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText16.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText16.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText16.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.Ctl_GcColorText16, System.Windows.Forms.Control).Enabled = False
        Me.Ctl_GcColorText16.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText16.HighlightText = True
        Me.Ctl_GcColorText16.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.Ctl_GcColorText16, System.Windows.Forms.Control).Location = New System.Drawing.Point(1347, 0)
        Me.Ctl_GcColorText16.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.Ctl_GcColorText16, System.Windows.Forms.Control).Name = "Ctl_GcColorText16"
        Me.Ctl_GcColorText16.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.Ctl_GcColorText16, System.Windows.Forms.Control).Size = New System.Drawing.Size(146, 20)
        CType(Me.Ctl_GcColorText16, System.Windows.Forms.Control).TabIndex = 213
        Me.Ctl_GcColorText16.Text = "倉庫"
        '
        'Ctl_GcColorText11
        '
        Me.Ctl_GcColorText11.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Ctl_GcColorText11.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        CType(Me.Ctl_GcColorText11, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ctl_GcColorText11.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ctl_GcColorText11.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Ctl_GcColorText11.DisabledForeColor = System.Drawing.Color.Black
        Me.Ctl_GcColorText11.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.Ctl_GcColorText11, System.Windows.Forms.Control).Enabled = False
        Me.Ctl_GcColorText11.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText11.HighlightText = True
        Me.Ctl_GcColorText11.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.Ctl_GcColorText11, System.Windows.Forms.Control).Location = New System.Drawing.Point(0, 0)
        Me.Ctl_GcColorText11.MaxLength = 20
        Me.Ctl_GcColorText11.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.Ctl_GcColorText11, System.Windows.Forms.Control).Name = "Ctl_GcColorText11"
        Me.Ctl_GcColorText11.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.Ctl_GcColorText11, System.Windows.Forms.Control).Size = New System.Drawing.Size(30, 20)
        CType(Me.Ctl_GcColorText11, System.Windows.Forms.Control).TabIndex = 207
        Me.Ctl_GcColorText11.Text = " "
        '
        'txtZai_LotRenban_5
        '
        Me.txtZai_LotRenban_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LotRenban_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_LotRenban_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotRenban_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotRenban_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_LotRenban_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_LotRenban_5, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_LotRenban_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_5.HighlightText = True
        Me.txtZai_LotRenban_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_LotRenban_5, System.Windows.Forms.Control).Location = New System.Drawing.Point(1492, 95)
        Me.txtZai_LotRenban_5.MaxLength = 20
        Me.txtZai_LotRenban_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_LotRenban_5, System.Windows.Forms.Control).Name = "txtZai_LotRenban_5"
        Me.txtZai_LotRenban_5.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_LotRenban_5, System.Windows.Forms.Control).Size = New System.Drawing.Size(94, 20)
        CType(Me.txtZai_LotRenban_5, System.Windows.Forms.Control).TabIndex = 84
        CType(Me.txtZai_LotRenban_5, System.Windows.Forms.Control).Tag = "4"
        Me.txtZai_LotRenban_5.Text = "XXXXXXXXXXXX"
        '
        'txtZai_SoukoRm_5
        '
        Me.txtZai_SoukoRm_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoRm_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_SoukoRm_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoRm_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoRm_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_SoukoRm_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_SoukoRm_5, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_SoukoRm_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_5.HighlightText = True
        Me.txtZai_SoukoRm_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_SoukoRm_5, System.Windows.Forms.Control).Location = New System.Drawing.Point(1402, 95)
        Me.txtZai_SoukoRm_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_SoukoRm_5, System.Windows.Forms.Control).Name = "txtZai_SoukoRm_5"
        Me.txtZai_SoukoRm_5.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_SoukoRm_5, System.Windows.Forms.Control).Size = New System.Drawing.Size(91, 20)
        CType(Me.txtZai_SoukoRm_5, System.Windows.Forms.Control).TabIndex = 83
        CType(Me.txtZai_SoukoRm_5, System.Windows.Forms.Control).Tag = "4"
        Me.txtZai_SoukoRm_5.Text = "ＫＫＫＫＫ"
        '
        'txtZai_Bikou_5
        '
        Me.txtZai_Bikou_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_Bikou_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_Bikou_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Bikou_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_Bikou_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Bikou_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Bikou_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_Bikou_5, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_Bikou_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Bikou_5.HighlightText = True
        Me.txtZai_Bikou_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_Bikou_5, System.Windows.Forms.Control).Location = New System.Drawing.Point(1196, 95)
        Me.txtZai_Bikou_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_Bikou_5, System.Windows.Forms.Control).Name = "txtZai_Bikou_5"
        Me.txtZai_Bikou_5.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_Bikou_5, System.Windows.Forms.Control).Size = New System.Drawing.Size(152, 20)
        CType(Me.txtZai_Bikou_5, System.Windows.Forms.Control).TabIndex = 81
        CType(Me.txtZai_Bikou_5, System.Windows.Forms.Control).Tag = "4"
        Me.txtZai_Bikou_5.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_GtankaKbn_5
        '
        Me.txtZai_GtankaKbn_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_GtankaKbn_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_GtankaKbn_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_GtankaKbn_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_GtankaKbn_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_GtankaKbn_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_GtankaKbn_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_GtankaKbn_5, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_GtankaKbn_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_GtankaKbn_5.HighlightText = True
        Me.txtZai_GtankaKbn_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_GtankaKbn_5, System.Windows.Forms.Control).Location = New System.Drawing.Point(1006, 95)
        Me.txtZai_GtankaKbn_5.MaxLength = 20
        Me.txtZai_GtankaKbn_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_GtankaKbn_5, System.Windows.Forms.Control).Name = "txtZai_GtankaKbn_5"
        Me.txtZai_GtankaKbn_5.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_GtankaKbn_5, System.Windows.Forms.Control).Size = New System.Drawing.Size(21, 20)
        CType(Me.txtZai_GtankaKbn_5, System.Windows.Forms.Control).TabIndex = 78
        CType(Me.txtZai_GtankaKbn_5, System.Windows.Forms.Control).Tag = "4"
        Me.txtZai_GtankaKbn_5.Text = "X"
        '
        'Row5Specification
        '
        Me.Row5Specification.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.Row5Specification.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.Row5Specification.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Row5Specification.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.Row5Specification.DisabledBackColor = System.Drawing.Color.White
        Me.Row5Specification.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.Row5Specification.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.Row5Specification, System.Windows.Forms.Control).Enabled = False
        Me.Row5Specification.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Row5Specification.HighlightText = True
        Me.Row5Specification.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.Row5Specification, System.Windows.Forms.Control).Location = New System.Drawing.Point(521, 95)
        Me.Row5Specification.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.Row5Specification, System.Windows.Forms.Control).Name = "txtZai_Kikaku_5"
        Me.Row5Specification.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.Row5Specification, System.Windows.Forms.Control).Size = New System.Drawing.Size(152, 20)
        CType(Me.Row5Specification, System.Windows.Forms.Control).TabIndex = 72
        CType(Me.Row5Specification, System.Windows.Forms.Control).Tag = "4"
        Me.Row5Specification.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_HinNm_5
        '
        Me.txtZai_HinNm_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_HinNm_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_HinNm_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinNm_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinNm_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_HinNm_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinNm_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_HinNm_5, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_HinNm_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinNm_5.HighlightText = True
        Me.txtZai_HinNm_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_HinNm_5, System.Windows.Forms.Control).Location = New System.Drawing.Point(370, 95)
        Me.txtZai_HinNm_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_HinNm_5, System.Windows.Forms.Control).Name = "txtZai_HinNm_5"
        Me.txtZai_HinNm_5.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_HinNm_5, System.Windows.Forms.Control).Size = New System.Drawing.Size(152, 20)
        CType(Me.txtZai_HinNm_5, System.Windows.Forms.Control).TabIndex = 71
        CType(Me.txtZai_HinNm_5, System.Windows.Forms.Control).Tag = "4"
        Me.txtZai_HinNm_5.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'txtZai_LotNo_5
        '
        Me.txtZai_LotNo_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LotNo_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_LotNo_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotNo_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotNo_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_LotNo_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotNo_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_LotNo_5, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_LotNo_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotNo_5.HighlightText = True
        Me.txtZai_LotNo_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_LotNo_5, System.Windows.Forms.Control).Location = New System.Drawing.Point(57, 95)
        Me.txtZai_LotNo_5.MaxLength = 20
        Me.txtZai_LotNo_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_LotNo_5, System.Windows.Forms.Control).Name = "txtZai_LotNo_5"
        Me.txtZai_LotNo_5.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_LotNo_5, System.Windows.Forms.Control).Size = New System.Drawing.Size(146, 20)
        CType(Me.txtZai_LotNo_5, System.Windows.Forms.Control).TabIndex = 69
        CType(Me.txtZai_LotNo_5, System.Windows.Forms.Control).Tag = "4"
        Me.txtZai_LotNo_5.Text = "XXXXXXXXXQXXXXX　▼"
        '
        'txtZai_LineNo_5
        '
        Me.txtZai_LineNo_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LineNo_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        CType(Me.txtZai_LineNo_5, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LineNo_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_LineNo_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.txtZai_LineNo_5.DisabledForeColor = System.Drawing.Color.Black
        Me.txtZai_LineNo_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_LineNo_5, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_LineNo_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LineNo_5.HighlightText = True
        Me.txtZai_LineNo_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_LineNo_5, System.Windows.Forms.Control).Location = New System.Drawing.Point(0, 95)
        Me.txtZai_LineNo_5.MaxLength = 20
        Me.txtZai_LineNo_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_LineNo_5, System.Windows.Forms.Control).Name = "txtZai_LineNo_5"
        Me.txtZai_LineNo_5.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_LineNo_5, System.Windows.Forms.Control).Size = New System.Drawing.Size(30, 20)
        CType(Me.txtZai_LineNo_5, System.Windows.Forms.Control).TabIndex = 206
        CType(Me.txtZai_LineNo_5, System.Windows.Forms.Control).Tag = "4"
        Me.txtZai_LineNo_5.Text = "5"
        '
        'txtZai_LotRenban_4
        '
        Me.txtZai_LotRenban_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_LotRenban_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_LotRenban_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_LotRenban_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_LotRenban_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_LotRenban_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_LotRenban_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_LotRenban_4, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_LotRenban_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_LotRenban_4.HighlightText = True
        Me.txtZai_LotRenban_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_LotRenban_4, System.Windows.Forms.Control).Location = New System.Drawing.Point(1492, 76)
        Me.txtZai_LotRenban_4.MaxLength = 20
        Me.txtZai_LotRenban_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_LotRenban_4, System.Windows.Forms.Control).Name = "txtZai_LotRenban_4"
        Me.txtZai_LotRenban_4.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_LotRenban_4, System.Windows.Forms.Control).Size = New System.Drawing.Size(94, 20)
        CType(Me.txtZai_LotRenban_4, System.Windows.Forms.Control).TabIndex = 67
        CType(Me.txtZai_LotRenban_4, System.Windows.Forms.Control).Tag = "3"
        Me.txtZai_LotRenban_4.Text = "XXXXXXXXXXXX"
        '
        'txtZai_SoukoRm_4
        '
        Me.txtZai_SoukoRm_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_SoukoRm_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtZai_SoukoRm_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoRm_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoRm_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_SoukoRm_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoRm_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Cut
        CType(Me.txtZai_SoukoRm_4, System.Windows.Forms.Control).Enabled = False
        Me.txtZai_SoukoRm_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoRm_4.HighlightText = True
        Me.txtZai_SoukoRm_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        CType(Me.txtZai_SoukoRm_4, System.Windows.Forms.Control).Location = New System.Drawing.Point(1402, 76)
        Me.txtZai_SoukoRm_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        CType(Me.txtZai_SoukoRm_4, System.Windows.Forms.Control).Name = "txtZai_SoukoRm_4"
        Me.txtZai_SoukoRm_4.SingleBorderColor = System.Drawing.Color.Silver
        CType(Me.txtZai_SoukoRm_4, System.Windows.Forms.Control).Size = New System.Drawing.Size(91, 20)
        CType(Me.txtZai_SoukoRm_4, System.Windows.Forms.Control).TabIndex = 66
        CType(Me.txtZai_SoukoRm_4, System.Windows.Forms.Control).Tag = "3"
        Me.txtZai_SoukoRm_4.Text = "ＫＫＫＫＫ"
        '
        'txtZai_Bikou_4
        '
        Me.txtZai_Bikou_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtZai_Bikou_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
    End Sub

End Class
