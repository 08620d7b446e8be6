Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    '''<summary>
    '''Windows フォーム デザイナーのサポートに必要なメソッドです。
    '''このメソッドの内容をコード エディターを使用して変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'txtZai_Insu_1
        '
        Me.txtZai_Insu_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Insu_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Insu_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Insu_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Insu_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Insu_1.HighlightText = True
        Me.txtZai_Insu_1.Location = New System.Drawing.Point(858, 19)
        Me.txtZai_Insu_1.Name = "txtZai_Insu_1"
        Me.txtZai_Insu_1.orgDisableArrowKeys = False
        Me.txtZai_Insu_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMaxValue
        Me.txtZai_Insu_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Insu_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtZai_Insu_1, Me.txtZai_Insu_1, Me.txtZai_Insu_1, Me.txtZai_Insu_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Insu_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Insu_1.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Insu_1.Spin.AllowSpin = False
        Me.txtZai_Insu_1.Spin.SpinOnKeys = False
        Me.txtZai_Insu_1.Spin.SpinOnWheel = False
        Me.txtZai_Insu_1.Spin.Wrap = False
        Me.txtZai_Insu_1.TabIndex = 8
        Me.txtZai_Insu_1.Tag = "0"
        Me.txtZai_Insu_1.Value = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'txtZai_Sunpou4_1
        '
        Me.txtZai_Sunpou4_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou4_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou4_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou4_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Sunpou4_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou4_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou4_1.HighlightText = True
        Me.txtZai_Sunpou4_1.Location = New System.Drawing.Point(796, 19)
        Me.txtZai_Sunpou4_1.Name = "txtZai_Sunpou4_1"
        Me.txtZai_Sunpou4_1.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMaxValue
        Me.txtZai_Sunpou4_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtZai_Sunpou4_1, Me.txtZai_Sunpou4_1, Me.txtZai_Sunpou4_1, Me.txtZai_Sunpou4_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou4_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou4_1.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou4_1.Spin.AllowSpin = False
        Me.txtZai_Sunpou4_1.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou4_1.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou4_1.Spin.Wrap = False
        Me.txtZai_Sunpou4_1.TabIndex = 7
        Me.txtZai_Sunpou4_1.Tag = "0"
        Me.txtZai_Sunpou4_1.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou2_1
        '
        Me.txtZai_Sunpou2_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou2_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou2_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou2_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Sunpou2_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou2_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou2_1.HighlightText = True
        Me.txtZai_Sunpou2_1.Location = New System.Drawing.Point(734, 19)
        Me.txtZai_Sunpou2_1.Name = "txtZai_Sunpou2_1"
        Me.txtZai_Sunpou2_1.orgDisableArrowKeys = False
        Me.txtZai_Sunpou2_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMaxValue
        Me.txtZai_Sunpou2_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtZai_Sunpou2_1, Me.txtZai_Sunpou2_1, Me.txtZai_Sunpou2_1, Me.txtZai_Sunpou2_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou2_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_1.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou2_1.Spin.AllowSpin = False
        Me.txtZai_Sunpou2_1.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou2_1.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou2_1.Spin.Wrap = False
        Me.txtZai_Sunpou2_1.TabIndex = 6
        Me.txtZai_Sunpou2_1.Tag = "0"
        Me.txtZai_Sunpou2_1.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_1
        '
        Me.txtZai_Sunpou1_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou1_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou1_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Sunpou1_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou1_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou1_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou1_1.HighlightText = True
        Me.txtZai_Sunpou1_1.Location = New System.Drawing.Point(672, 19)
        Me.txtZai_Sunpou1_1.Name = "txtZai_Sunpou1_1"
        Me.txtZai_Sunpou1_1.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMaxValue
        Me.txtZai_Sunpou1_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtZai_Sunpou1_1, Me.txtZai_Sunpou1_1, Me.txtZai_Sunpou1_1, Me.txtZai_Sunpou1_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou1_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_1.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou1_1.Spin.AllowSpin = False
        Me.txtZai_Sunpou1_1.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou1_1.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou1_1.Spin.Wrap = False
        Me.txtZai_Sunpou1_1.TabIndex = 5
        Me.txtZai_Sunpou1_1.Tag = "0"
        Me.txtZai_Sunpou1_1.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Gno_5
        '
        Me.txtZai_Gno_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Gno_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_5.HighlightText = True
        Me.txtZai_Gno_5.Location = New System.Drawing.Point(342, 95)
        Me.txtZai_Gno_5.Name = "txtZai_Gno_5"
        Me.txtZai_Gno_5.orgDisableArrowKeys = False
        Me.txtZai_Gno_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMaxValue
        Me.txtZai_Gno_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtZai_Gno_5, Me.txtZai_Gno_5, Me.txtZai_Gno_5, Me.txtZai_Gno_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_5.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_5.Spin.AllowSpin = False
        Me.txtZai_Gno_5.Spin.SpinOnKeys = False
        Me.txtZai_Gno_5.Spin.SpinOnWheel = False
        Me.txtZai_Gno_5.Spin.Wrap = False
        Me.txtZai_Gno_5.TabIndex = 70
        Me.txtZai_Gno_5.Tag = "4"
        Me.txtZai_Gno_5.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'txtZai_Gno_4
        '
        Me.txtZai_Gno_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Gno_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_4.HighlightText = True
        Me.txtZai_Gno_4.Location = New System.Drawing.Point(342, 76)
        Me.txtZai_Gno_4.Name = "txtZai_Gno_4"
        Me.txtZai_Gno_4.orgDisableArrowKeys = False
        Me.txtZai_Gno_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMaxValue
        Me.txtZai_Gno_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtZai_Gno_4, Me.txtZai_Gno_4, Me.txtZai_Gno_4, Me.txtZai_Gno_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_4.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_4.Spin.AllowSpin = False
        Me.txtZai_Gno_4.Spin.SpinOnKeys = False
        Me.txtZai_Gno_4.Spin.SpinOnWheel = False
        Me.txtZai_Gno_4.Spin.Wrap = False
        Me.txtZai_Gno_4.TabIndex = 53
        Me.txtZai_Gno_4.Tag = "3"
        Me.txtZai_Gno_4.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'txtZai_Gno_3
        '
        Me.txtZai_Gno_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Gno_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_3.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_3.HighlightText = True
        Me.txtZai_Gno_3.Location = New System.Drawing.Point(342, 57)
        Me.txtZai_Gno_3.Name = "txtZai_Gno_3"
        Me.txtZai_Gno_3.orgDisableArrowKeys = False
        Me.txtZai_Gno_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMaxValue
        Me.txtZai_Gno_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtZai_Gno_3, Me.txtZai_Gno_3, Me.txtZai_Gno_3, Me.txtZai_Gno_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_3.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_3.Spin.AllowSpin = False
        Me.txtZai_Gno_3.Spin.SpinOnKeys = False
        Me.txtZai_Gno_3.Spin.SpinOnWheel = False
        Me.txtZai_Gno_3.Spin.Wrap = False
        Me.txtZai_Gno_3.TabIndex = 36
        Me.txtZai_Gno_3.Tag = "2"
        Me.txtZai_Gno_3.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'txtZai_Gno_2
        '
        Me.txtZai_Gno_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Gno_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_2.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_2.HighlightText = True
        Me.txtZai_Gno_2.Location = New System.Drawing.Point(342, 38)
        Me.txtZai_Gno_2.Name = "txtZai_Gno_2"
        Me.txtZai_Gno_2.orgDisableArrowKeys = False
        Me.txtZai_Gno_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMaxValue
        Me.txtZai_Gno_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtZai_Gno_2, Me.txtZai_Gno_2, Me.txtZai_Gno_2, Me.txtZai_Gno_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_2.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_2.Spin.AllowSpin = False
        Me.txtZai_Gno_2.Spin.SpinOnKeys = False
        Me.txtZai_Gno_2.Spin.SpinOnWheel = False
        Me.txtZai_Gno_2.Spin.Wrap = False
        Me.txtZai_Gno_2.TabIndex = 19
        Me.txtZai_Gno_2.Tag = "1"
        Me.txtZai_Gno_2.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'txtZai_Gno_1
        '
        Me.txtZai_Gno_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_Gno_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_1.HighlightText = True
        Me.txtZai_Gno_1.Location = New System.Drawing.Point(342, 19)
        Me.txtZai_Gno_1.Name = "txtZai_Gno_1"
        Me.txtZai_Gno_1.orgDisableArrowKeys = False
        Me.txtZai_Gno_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMaxValue
        Me.txtZai_Gno_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtZai_Gno_1, Me.txtZai_Gno_1, Me.txtZai_Gno_1, Me.txtZai_Gno_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_1.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_1.Spin.AllowSpin = False
        Me.txtZai_Gno_1.Spin.SpinOnKeys = False
        Me.txtZai_Gno_1.Spin.SpinOnWheel = False
        Me.txtZai_Gno_1.Spin.Wrap = False
        Me.txtZai_Gno_1.TabIndex = 2
        Me.txtZai_Gno_1.Tag = "0"
        Me.txtZai_Gno_1.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'lblDenpyoInfo
        '
        Me.lblDenpyoInfo.ForeColor = System.Drawing.Color.Black
        Me.lblDenpyoInfo.Location = New System.Drawing.Point(799, 3)
        Me.lblDenpyoInfo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenpyoInfo.Name = "lblDenpyoInfo"
        Me.lblDenpyoInfo.Size = New System.Drawing.Size(295, 37)
        Me.lblDenpyoInfo.TabIndex = 63
        Me.lblDenpyoInfo.Text = "登録日時:9999/99/99 99:99:99" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力担当者："
        Me.lblDenpyoInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StockGroup
        '
        Me.StockGroup.Controls.Add(Me.StockPanel)
        Me.StockGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.StockGroup.Location = New System.Drawing.Point(0, 195)
        Me.StockGroup.Name = "grpZai"
        Me.StockGroup.Size = New System.Drawing.Size(1628, 151)
        Me.StockGroup.TabIndex = 3
        Me.StockGroup.TabStop = False
        Me.StockGroup.Text = "材料入力"
        '
        'StockPanel
        '
        Me.StockPanel.AutoScroll = True
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_5)
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_4)
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_3)
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_2)
        Me.StockPanel.Controls.Add(Me.txtZai_Gno_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText2)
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
        Me.StockPanel.Controls.Add(Me.SpecificationBox)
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
        Me.StockPanel.Controls.Add(Me.txtZai_Kikaku_4)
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
        Me.StockPanel.Controls.Add(Me.SpecificationThird)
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
        Me.StockPanel.Controls.Add(Me.SpecificationSecond)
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
        Me.StockPanel.Controls.Add(Me.txtZai_Kikaku_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText4)
        Me.StockPanel.Controls.Add(Me.txtZai_HinNm_1)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText3)
        Me.StockPanel.Controls.Add(Me.Ctl_GcColorText1)
        Me.StockPanel.Controls.Add(Me.txtZai_LotNo_1)
        Me.StockPanel.Controls.Add(Me.txtZai_LineNo_1)
        Me.StockPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StockPanel.Location = New System.Drawing.Point(3, 16)
        Me.StockPanel.Name = "pnlZai"
        Me.StockPanel.Size = New System.Drawing.Size(1622, 132)
        Me.StockPanel.TabIndex = 12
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
        Me.Ctl_GcColorText2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.Ctl_GcColorText2.HighlightText = True
        Me.Ctl_GcColorText2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.Ctl_GcColorText2.Location = New System.Drawing.Point(342, 0)
        Me.Ctl_GcColorText2.MaxLength = 20
        Me.Ctl_GcColorText2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.Ctl_GcColorText2.Name = "Ctl_GcColorText2"
        Me.Ctl_GcColorText2.SingleBorderColor = System.Drawing.Color.Silver
        Me.Ctl_GcColorText2.Size = New System.Drawing.Size(29, 20)
        Me.Ctl_GcColorText2.TabIndex = 219
        Me.Ctl_GcColorText2.Text = "Gno"
        '
        'txtZai_HinCd_5
        '
        Me.txtZai_HinCd_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_HinCd_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_HinCd_5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtZai_HinCd_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinCd_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_HinCd_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_5.Format = "Aa9"
        Me.txtZai_HinCd_5.HighlightText = True
        Me.txtZai_HinCd_5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZai_HinCd_5.Location = New System.Drawing.Point(174, 95)
        Me.txtZai_HinCd_5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_5.MaxLength = 14
        Me.txtZai_HinCd_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinCd_5.Name = "txtZai_HinCd_5"
        Me.txtZai_HinCd_5.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton14})
        Me.txtZai_HinCd_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinCd_5.Size = New System.Drawing.Size(169, 20)
        Me.txtZai_HinCd_5.TabIndex = 69
        Me.txtZai_HinCd_5.Tag = "4"
        Me.txtZai_HinCd_5.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton14
        '
        Me.DropDownButton14.Name = "DropDownButton14"
        '
        'txtZai_HinCd_4
        '
        Me.txtZai_HinCd_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_HinCd_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_HinCd_4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtZai_HinCd_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinCd_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_HinCd_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_4.Format = "Aa9"
        Me.txtZai_HinCd_4.HighlightText = True
        Me.txtZai_HinCd_4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZai_HinCd_4.Location = New System.Drawing.Point(174, 76)
        Me.txtZai_HinCd_4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_4.MaxLength = 14
        Me.txtZai_HinCd_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinCd_4.Name = "txtZai_HinCd_4"
        Me.txtZai_HinCd_4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton13})
        Me.txtZai_HinCd_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinCd_4.Size = New System.Drawing.Size(169, 20)
        Me.txtZai_HinCd_4.TabIndex = 52
        Me.txtZai_HinCd_4.Tag = "3"
        Me.txtZai_HinCd_4.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton13
        '
        Me.DropDownButton13.Name = "DropDownButton13"
        '
        'txtZai_HinCd_3
        '
        Me.txtZai_HinCd_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_HinCd_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_HinCd_3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtZai_HinCd_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinCd_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_HinCd_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_3.Format = "Aa9"
        Me.txtZai_HinCd_3.HighlightText = True
        Me.txtZai_HinCd_3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZai_HinCd_3.Location = New System.Drawing.Point(174, 57)
        Me.txtZai_HinCd_3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_3.MaxLength = 14
        Me.txtZai_HinCd_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinCd_3.Name = "txtZai_HinCd_3"
        Me.txtZai_HinCd_3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtZai_HinCd_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinCd_3.Size = New System.Drawing.Size(169, 20)
        Me.txtZai_HinCd_3.TabIndex = 35
        Me.txtZai_HinCd_3.Tag = "2"
        Me.txtZai_HinCd_3.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'txtZai_HinCd_2
        '
        Me.txtZai_HinCd_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_HinCd_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_HinCd_2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtZai_HinCd_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinCd_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_HinCd_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_2.Format = "Aa9"
        Me.txtZai_HinCd_2.HighlightText = True
        Me.txtZai_HinCd_2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZai_HinCd_2.Location = New System.Drawing.Point(174, 38)
        Me.txtZai_HinCd_2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_2.MaxLength = 14
        Me.txtZai_HinCd_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinCd_2.Name = "txtZai_HinCd_2"
        Me.txtZai_HinCd_2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtZai_HinCd_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinCd_2.Size = New System.Drawing.Size(169, 20)
        Me.txtZai_HinCd_2.TabIndex = 18
        Me.txtZai_HinCd_2.Tag = "1"
        Me.txtZai_HinCd_2.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'txtZai_HinCd_1
        '
        Me.txtZai_HinCd_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_HinCd_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_HinCd_1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtZai_HinCd_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_HinCd_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_HinCd_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_HinCd_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_HinCd_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_HinCd_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_HinCd_1.Format = "Aa9"
        Me.txtZai_HinCd_1.HighlightText = True
        Me.txtZai_HinCd_1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZai_HinCd_1.Location = New System.Drawing.Point(174, 19)
        Me.txtZai_HinCd_1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtZai_HinCd_1.MaxLength = 14
        Me.txtZai_HinCd_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_HinCd_1.Name = "txtZai_HinCd_1"
        Me.txtZai_HinCd_1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtZai_HinCd_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_HinCd_1.Size = New System.Drawing.Size(169, 20)
        Me.txtZai_HinCd_1.TabIndex = 1
        Me.txtZai_HinCd_1.Tag = "0"
        Me.txtZai_HinCd_1.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'txtZai_SoukoCd_5
        '
        Me.txtZai_SoukoCd_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_SoukoCd_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_SoukoCd_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoCd_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_SoukoCd_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoCd_5.HighlightText = True
        Me.txtZai_SoukoCd_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoCd_5.Location = New System.Drawing.Point(1347, 95)
        Me.txtZai_SoukoCd_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoCd_5.Name = "txtZai_SoukoCd_5"
        Me.txtZai_SoukoCd_5.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton19})
        Me.txtZai_SoukoCd_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoCd_5.Size = New System.Drawing.Size(56, 20)
        Me.txtZai_SoukoCd_5.TabIndex = 82
        Me.txtZai_SoukoCd_5.Tag = "4"
        Me.txtZai_SoukoCd_5.Text = "XXXX"
        '
        'DropDownButton19
        '
        Me.DropDownButton19.Name = "DropDownButton19"
        '
        'txtZai_SoukoCd_4
        '
        Me.txtZai_SoukoCd_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_SoukoCd_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_SoukoCd_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoCd_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_SoukoCd_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoCd_4.HighlightText = True
        Me.txtZai_SoukoCd_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoCd_4.Location = New System.Drawing.Point(1347, 76)
        Me.txtZai_SoukoCd_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoCd_4.Name = "txtZai_SoukoCd_4"
        Me.txtZai_SoukoCd_4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton18})
        Me.txtZai_SoukoCd_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoCd_4.Size = New System.Drawing.Size(56, 20)
        Me.txtZai_SoukoCd_4.TabIndex = 65
        Me.txtZai_SoukoCd_4.Tag = "3"
        Me.txtZai_SoukoCd_4.Text = "XXXX"
        '
        'DropDownButton18
        '
        Me.DropDownButton18.Name = "DropDownButton18"
        '
        'txtZai_SoukoCd_3
        '
        Me.txtZai_SoukoCd_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_SoukoCd_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_SoukoCd_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoCd_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_SoukoCd_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoCd_3.HighlightText = True
        Me.txtZai_SoukoCd_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoCd_3.Location = New System.Drawing.Point(1347, 57)
        Me.txtZai_SoukoCd_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoCd_3.Name = "txtZai_SoukoCd_3"
        Me.txtZai_SoukoCd_3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton17})
        Me.txtZai_SoukoCd_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoCd_3.Size = New System.Drawing.Size(56, 20)
        Me.txtZai_SoukoCd_3.TabIndex = 48
        Me.txtZai_SoukoCd_3.Tag = "2"
        Me.txtZai_SoukoCd_3.Text = "XXXX"
        '
        'DropDownButton17
        '
        Me.DropDownButton17.Name = "DropDownButton17"
        '
        'txtZai_SoukoCd_2
        '
        Me.txtZai_SoukoCd_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_SoukoCd_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_SoukoCd_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoCd_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_SoukoCd_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_SoukoCd_2.HighlightText = True
        Me.txtZai_SoukoCd_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtZai_SoukoCd_2.Location = New System.Drawing.Point(1347, 38)
        Me.txtZai_SoukoCd_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtZai_SoukoCd_2.Name = "txtZai_SoukoCd_2"
        Me.txtZai_SoukoCd_2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton16})
        Me.txtZai_SoukoCd_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_SoukoCd_2.Size = New System.Drawing.Size(56, 20)
        Me.txtZai_SoukoCd_2.TabIndex = 31
        Me.txtZai_SoukoCd_2.Tag = "1"
        Me.txtZai_SoukoCd_2.Text = "XXXX"
        '
        'DropDownButton16
        '
        Me.DropDownButton16.Name = "DropDownButton16"
        '
        'txtZai_SoukoCd_1
        '
        Me.txtZai_SoukoCd_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_SoukoCd_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtZai_SoukoCd_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_SoukoCd_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZai_SoukoCd_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtZai_SoukoCd_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_SoukoCd_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZai_SoukoCd_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
    End Sub
End Class
