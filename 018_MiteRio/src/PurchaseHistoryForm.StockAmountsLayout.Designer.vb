Partial Class PurchaseHistoryForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()

        Me.txtZai_Sunpou1_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_4.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou1_4.Spin.AllowSpin = False
        Me.txtZai_Sunpou1_4.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou1_4.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou1_4.Spin.Wrap = False
        Me.txtZai_Sunpou1_4.TabIndex = 56
        Me.txtZai_Sunpou1_4.Tag = "3"
        Me.txtZai_Sunpou1_4.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Genka_3
        '
        Me.txtZai_Genka_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Genka_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Genka_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Genka_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_3.Enabled = False
        Me.txtZai_Genka_3.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Genka_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Genka_3.HighlightText = True
        Me.txtZai_Genka_3.Location = New System.Drawing.Point(1113, 57)
        Me.txtZai_Genka_3.Name = "txtZai_Genka_3"
        Me.txtZai_Genka_3.orgDisableArrowKeys = False
        Me.txtZai_Genka_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Genka_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Genka_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Genka_3, Me.txtZai_Genka_3, Me.txtZai_Genka_3, Me.txtZai_Genka_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Genka_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_3.Size = New System.Drawing.Size(84, 20)
        Me.txtZai_Genka_3.Spin.AllowSpin = False
        Me.txtZai_Genka_3.Spin.SpinOnKeys = False
        Me.txtZai_Genka_3.Spin.SpinOnWheel = False
        Me.txtZai_Genka_3.Spin.Wrap = False
        Me.txtZai_Genka_3.TabIndex = 46
        Me.txtZai_Genka_3.Tag = "2"
        Me.txtZai_Genka_3.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_3
        '
        Me.txtZai_Gentanka_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gentanka_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Gentanka_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gentanka_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_3.Enabled = False
        Me.txtZai_Gentanka_3.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gentanka_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gentanka_3.HighlightText = True
        Me.txtZai_Gentanka_3.Location = New System.Drawing.Point(1026, 57)
        Me.txtZai_Gentanka_3.Name = "txtZai_Gentanka_3"
        Me.txtZai_Gentanka_3.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Gentanka_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Gentanka_3, Me.txtZai_Gentanka_3, Me.txtZai_Gentanka_3, Me.txtZai_Gentanka_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gentanka_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_3.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Gentanka_3.Spin.AllowSpin = False
        Me.txtZai_Gentanka_3.Spin.SpinOnKeys = False
        Me.txtZai_Gentanka_3.Spin.SpinOnWheel = False
        Me.txtZai_Gentanka_3.Spin.Wrap = False
        Me.txtZai_Gentanka_3.TabIndex = 45
        Me.txtZai_Gentanka_3.Tag = "2"
        Me.txtZai_Gentanka_3.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_3
        '
        Me.txtZai_Jur_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Jur_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Jur_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Jur_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_3.Enabled = False
        Me.txtZai_Jur_3.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Jur_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Jur_3.HighlightText = True
        Me.txtZai_Jur_3.Location = New System.Drawing.Point(919, 57)
        Me.txtZai_Jur_3.Name = "txtZai_Jur_3"
        Me.txtZai_Jur_3.orgDisableArrowKeys = False
        Me.txtZai_Jur_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Jur_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Jur_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Jur_3, Me.txtZai_Jur_3, Me.txtZai_Jur_3, Me.txtZai_Jur_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Jur_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_3.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Jur_3.Spin.AllowSpin = False
        Me.txtZai_Jur_3.Spin.SpinOnKeys = False
        Me.txtZai_Jur_3.Spin.SpinOnWheel = False
        Me.txtZai_Jur_3.Spin.Wrap = False
        Me.txtZai_Jur_3.TabIndex = 43
        Me.txtZai_Jur_3.Tag = "2"
        Me.txtZai_Jur_3.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Insu_3
        '
        Me.txtZai_Insu_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Insu_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Insu_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Insu_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_3.Enabled = False
        Me.txtZai_Insu_3.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Insu_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Insu_3.HighlightText = True
        Me.txtZai_Insu_3.Location = New System.Drawing.Point(858, 57)
        Me.txtZai_Insu_3.Name = "txtZai_Insu_3"
        Me.txtZai_Insu_3.orgDisableArrowKeys = False
        Me.txtZai_Insu_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Insu_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Insu_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Insu_3, Me.txtZai_Insu_3, Me.txtZai_Insu_3, Me.txtZai_Insu_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Insu_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Insu_3.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Insu_3.Spin.AllowSpin = False
        Me.txtZai_Insu_3.Spin.SpinOnKeys = False
        Me.txtZai_Insu_3.Spin.SpinOnWheel = False
        Me.txtZai_Insu_3.Spin.Wrap = False
        Me.txtZai_Insu_3.TabIndex = 42
        Me.txtZai_Insu_3.Tag = "2"
        Me.txtZai_Insu_3.Value = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'txtZai_Sunpou4_3
        '
        Me.txtZai_Sunpou4_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou4_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou4_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou4_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou4_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_3.Enabled = False
        Me.txtZai_Sunpou4_3.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou4_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou4_3.HighlightText = True
        Me.txtZai_Sunpou4_3.Location = New System.Drawing.Point(796, 57)
        Me.txtZai_Sunpou4_3.Name = "txtZai_Sunpou4_3"
        Me.txtZai_Sunpou4_3.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Sunpou4_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou4_3, Me.txtZai_Sunpou4_3, Me.txtZai_Sunpou4_3, Me.txtZai_Sunpou4_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou4_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou4_3.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou4_3.Spin.AllowSpin = False
        Me.txtZai_Sunpou4_3.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou4_3.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou4_3.Spin.Wrap = False
        Me.txtZai_Sunpou4_3.TabIndex = 41
        Me.txtZai_Sunpou4_3.Tag = "2"
        Me.txtZai_Sunpou4_3.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou2_3
        '
        Me.txtZai_Sunpou2_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou2_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou2_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou2_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou2_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_3.Enabled = False
        Me.txtZai_Sunpou2_3.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou2_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou2_3.HighlightText = True
        Me.txtZai_Sunpou2_3.Location = New System.Drawing.Point(734, 57)
        Me.txtZai_Sunpou2_3.Name = "txtZai_Sunpou2_3"
        Me.txtZai_Sunpou2_3.orgDisableArrowKeys = False
        Me.txtZai_Sunpou2_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Sunpou2_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou2_3, Me.txtZai_Sunpou2_3, Me.txtZai_Sunpou2_3, Me.txtZai_Sunpou2_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou2_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_3.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou2_3.Spin.AllowSpin = False
        Me.txtZai_Sunpou2_3.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou2_3.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou2_3.Spin.Wrap = False
        Me.txtZai_Sunpou2_3.TabIndex = 40
        Me.txtZai_Sunpou2_3.Tag = "2"
        Me.txtZai_Sunpou2_3.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_3
        '
        Me.txtZai_Sunpou1_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou1_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou1_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou1_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou1_3.Enabled = False
        Me.txtZai_Sunpou1_3.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou1_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou1_3.HighlightText = True
        Me.txtZai_Sunpou1_3.Location = New System.Drawing.Point(672, 57)
        Me.txtZai_Sunpou1_3.Name = "txtZai_Sunpou1_3"
        Me.txtZai_Sunpou1_3.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Sunpou1_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou1_3, Me.txtZai_Sunpou1_3, Me.txtZai_Sunpou1_3, Me.txtZai_Sunpou1_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou1_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_3.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou1_3.Spin.AllowSpin = False
        Me.txtZai_Sunpou1_3.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou1_3.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou1_3.Spin.Wrap = False
        Me.txtZai_Sunpou1_3.TabIndex = 39
        Me.txtZai_Sunpou1_3.Tag = "2"
        Me.txtZai_Sunpou1_3.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Genka_2
        '
        Me.txtZai_Genka_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Genka_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Genka_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Genka_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_2.Enabled = False
        Me.txtZai_Genka_2.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Genka_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Genka_2.HighlightText = True
        Me.txtZai_Genka_2.Location = New System.Drawing.Point(1113, 38)
        Me.txtZai_Genka_2.Name = "txtZai_Genka_2"
        Me.txtZai_Genka_2.orgDisableArrowKeys = False
        Me.txtZai_Genka_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Genka_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Genka_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Genka_2, Me.txtZai_Genka_2, Me.txtZai_Genka_2, Me.txtZai_Genka_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Genka_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_2.Size = New System.Drawing.Size(84, 20)
        Me.txtZai_Genka_2.Spin.AllowSpin = False
        Me.txtZai_Genka_2.Spin.SpinOnKeys = False
        Me.txtZai_Genka_2.Spin.SpinOnWheel = False
        Me.txtZai_Genka_2.Spin.Wrap = False
        Me.txtZai_Genka_2.TabIndex = 29
        Me.txtZai_Genka_2.Tag = "1"
        Me.txtZai_Genka_2.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_2
        '
        Me.txtZai_Gentanka_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gentanka_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Gentanka_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gentanka_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_2.Enabled = False
        Me.txtZai_Gentanka_2.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gentanka_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gentanka_2.HighlightText = True
        Me.txtZai_Gentanka_2.Location = New System.Drawing.Point(1026, 38)
        Me.txtZai_Gentanka_2.Name = "txtZai_Gentanka_2"
        Me.txtZai_Gentanka_2.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Gentanka_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Gentanka_2, Me.txtZai_Gentanka_2, Me.txtZai_Gentanka_2, Me.txtZai_Gentanka_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gentanka_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_2.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Gentanka_2.Spin.AllowSpin = False
        Me.txtZai_Gentanka_2.Spin.SpinOnKeys = False
        Me.txtZai_Gentanka_2.Spin.SpinOnWheel = False
        Me.txtZai_Gentanka_2.Spin.Wrap = False
        Me.txtZai_Gentanka_2.TabIndex = 28
        Me.txtZai_Gentanka_2.Tag = "1"
        Me.txtZai_Gentanka_2.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_2
        '
        Me.txtZai_Jur_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Jur_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Jur_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Jur_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_2.Enabled = False
        Me.txtZai_Jur_2.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Jur_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Jur_2.HighlightText = True
        Me.txtZai_Jur_2.Location = New System.Drawing.Point(919, 38)
        Me.txtZai_Jur_2.Name = "txtZai_Jur_2"
        Me.txtZai_Jur_2.orgDisableArrowKeys = False
        Me.txtZai_Jur_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Jur_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Jur_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Jur_2, Me.txtZai_Jur_2, Me.txtZai_Jur_2, Me.txtZai_Jur_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Jur_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_2.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Jur_2.Spin.AllowSpin = False
        Me.txtZai_Jur_2.Spin.SpinOnKeys = False
        Me.txtZai_Jur_2.Spin.SpinOnWheel = False
        Me.txtZai_Jur_2.Spin.Wrap = False
        Me.txtZai_Jur_2.TabIndex = 26
        Me.txtZai_Jur_2.Tag = "1"
        Me.txtZai_Jur_2.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Insu_2
        '
        Me.txtZai_Insu_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Insu_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Insu_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Insu_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_2.Enabled = False
        Me.txtZai_Insu_2.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Insu_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Insu_2.HighlightText = True
        Me.txtZai_Insu_2.Location = New System.Drawing.Point(858, 38)
        Me.txtZai_Insu_2.Name = "txtZai_Insu_2"
        Me.txtZai_Insu_2.orgDisableArrowKeys = False
        Me.txtZai_Insu_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Insu_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Insu_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Insu_2, Me.txtZai_Insu_2, Me.txtZai_Insu_2, Me.txtZai_Insu_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Insu_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Insu_2.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Insu_2.Spin.AllowSpin = False
        Me.txtZai_Insu_2.Spin.SpinOnKeys = False
        Me.txtZai_Insu_2.Spin.SpinOnWheel = False
        Me.txtZai_Insu_2.Spin.Wrap = False
        Me.txtZai_Insu_2.TabIndex = 25
        Me.txtZai_Insu_2.Tag = "1"
        Me.txtZai_Insu_2.Value = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'txtZai_Sunpou4_2
        '
        Me.txtZai_Sunpou4_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou4_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou4_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou4_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou4_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_2.Enabled = False
        Me.txtZai_Sunpou4_2.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou4_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou4_2.HighlightText = True
        Me.txtZai_Sunpou4_2.Location = New System.Drawing.Point(796, 38)
        Me.txtZai_Sunpou4_2.Name = "txtZai_Sunpou4_2"
        Me.txtZai_Sunpou4_2.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Sunpou4_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou4_2, Me.txtZai_Sunpou4_2, Me.txtZai_Sunpou4_2, Me.txtZai_Sunpou4_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou4_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou4_2.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou4_2.Spin.AllowSpin = False
        Me.txtZai_Sunpou4_2.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou4_2.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou4_2.Spin.Wrap = False
        Me.txtZai_Sunpou4_2.TabIndex = 24
        Me.txtZai_Sunpou4_2.Tag = "1"
        Me.txtZai_Sunpou4_2.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou2_2
        '
        Me.txtZai_Sunpou2_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou2_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou2_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou2_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou2_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_2.Enabled = False
        Me.txtZai_Sunpou2_2.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou2_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou2_2.HighlightText = True
        Me.txtZai_Sunpou2_2.Location = New System.Drawing.Point(734, 38)
        Me.txtZai_Sunpou2_2.Name = "txtZai_Sunpou2_2"
        Me.txtZai_Sunpou2_2.orgDisableArrowKeys = False
        Me.txtZai_Sunpou2_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Sunpou2_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou2_2, Me.txtZai_Sunpou2_2, Me.txtZai_Sunpou2_2, Me.txtZai_Sunpou2_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou2_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_2.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou2_2.Spin.AllowSpin = False
        Me.txtZai_Sunpou2_2.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou2_2.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou2_2.Spin.Wrap = False
        Me.txtZai_Sunpou2_2.TabIndex = 23
        Me.txtZai_Sunpou2_2.Tag = "1"
        Me.txtZai_Sunpou2_2.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_2
        '
        Me.txtZai_Sunpou1_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou1_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou1_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou1_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou1_2.Enabled = False
        Me.txtZai_Sunpou1_2.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou1_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou1_2.HighlightText = True
        Me.txtZai_Sunpou1_2.Location = New System.Drawing.Point(672, 38)
        Me.txtZai_Sunpou1_2.Name = "txtZai_Sunpou1_2"
        Me.txtZai_Sunpou1_2.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Sunpou1_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou1_2, Me.txtZai_Sunpou1_2, Me.txtZai_Sunpou1_2, Me.txtZai_Sunpou1_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou1_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_2.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou1_2.Spin.AllowSpin = False
        Me.txtZai_Sunpou1_2.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou1_2.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou1_2.Spin.Wrap = False
        Me.txtZai_Sunpou1_2.TabIndex = 22
        Me.txtZai_Sunpou1_2.Tag = "1"
        Me.txtZai_Sunpou1_2.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Genka_1
        '
        Me.txtZai_Genka_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Genka_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Genka_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Genka_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_1.Enabled = False
        Me.txtZai_Genka_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Genka_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Genka_1.HighlightText = True
        Me.txtZai_Genka_1.Location = New System.Drawing.Point(1113, 19)
        Me.txtZai_Genka_1.Name = "txtZai_Genka_1"
        Me.txtZai_Genka_1.orgDisableArrowKeys = False
        Me.txtZai_Genka_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Genka_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Genka_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Genka_1, Me.txtZai_Genka_1, Me.txtZai_Genka_1, Me.txtZai_Genka_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Genka_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_1.Size = New System.Drawing.Size(84, 20)
        Me.txtZai_Genka_1.Spin.AllowSpin = False
        Me.txtZai_Genka_1.Spin.SpinOnKeys = False
        Me.txtZai_Genka_1.Spin.SpinOnWheel = False
        Me.txtZai_Genka_1.Spin.Wrap = False
        Me.txtZai_Genka_1.TabIndex = 12
        Me.txtZai_Genka_1.Tag = "0"
        Me.txtZai_Genka_1.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_1
        '
        Me.txtZai_Gentanka_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gentanka_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Gentanka_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gentanka_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_1.Enabled = False
        Me.txtZai_Gentanka_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gentanka_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gentanka_1.HighlightText = True
        Me.txtZai_Gentanka_1.Location = New System.Drawing.Point(1026, 19)
        Me.txtZai_Gentanka_1.Name = "txtZai_Gentanka_1"
        Me.txtZai_Gentanka_1.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Gentanka_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Gentanka_1, Me.txtZai_Gentanka_1, Me.txtZai_Gentanka_1, Me.txtZai_Gentanka_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gentanka_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_1.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Gentanka_1.Spin.AllowSpin = False
        Me.txtZai_Gentanka_1.Spin.SpinOnKeys = False
        Me.txtZai_Gentanka_1.Spin.SpinOnWheel = False
        Me.txtZai_Gentanka_1.Spin.Wrap = False
        Me.txtZai_Gentanka_1.TabIndex = 11
        Me.txtZai_Gentanka_1.Tag = "0"
        Me.txtZai_Gentanka_1.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_1
        '
        Me.txtZai_Jur_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Jur_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Jur_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Jur_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_1.Enabled = False
        Me.txtZai_Jur_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Jur_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Jur_1.HighlightText = True
        Me.txtZai_Jur_1.Location = New System.Drawing.Point(919, 19)
        Me.txtZai_Jur_1.Name = "txtZai_Jur_1"
        Me.txtZai_Jur_1.orgDisableArrowKeys = False
        Me.txtZai_Jur_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Jur_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Jur_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Jur_1, Me.txtZai_Jur_1, Me.txtZai_Jur_1, Me.txtZai_Jur_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Jur_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_1.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Jur_1.Spin.AllowSpin = False
        Me.txtZai_Jur_1.Spin.SpinOnKeys = False
        Me.txtZai_Jur_1.Spin.SpinOnWheel = False
        Me.txtZai_Jur_1.Spin.Wrap = False
        Me.txtZai_Jur_1.TabIndex = 9
        Me.txtZai_Jur_1.Tag = "0"
        Me.txtZai_Jur_1.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Insu_1
        '
        Me.txtZai_Insu_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Insu_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Insu_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Insu_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_1.Enabled = False
        Me.txtZai_Insu_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Insu_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Insu_1.HighlightText = True
        Me.txtZai_Insu_1.Location = New System.Drawing.Point(858, 19)
        Me.txtZai_Insu_1.Name = "txtZai_Insu_1"
        Me.txtZai_Insu_1.orgDisableArrowKeys = False
        Me.txtZai_Insu_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Insu_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Insu_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Insu_1, Me.txtZai_Insu_1, Me.txtZai_Insu_1, Me.txtZai_Insu_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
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
        Me.txtZai_Sunpou4_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou4_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_1.Enabled = False
        Me.txtZai_Sunpou4_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou4_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou4_1.HighlightText = True
        Me.txtZai_Sunpou4_1.Location = New System.Drawing.Point(796, 19)
        Me.txtZai_Sunpou4_1.Name = "txtZai_Sunpou4_1"
        Me.txtZai_Sunpou4_1.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseException
        Me.txtZai_Sunpou4_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtZai_Sunpou4_1, Me.txtZai_Sunpou4_1, Me.txtZai_Sunpou4_1, Me.txtZai_Sunpou4_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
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
        Me.txtZai_Sunpou2_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou2_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_1.Enabled = False
        Me.txtZai_Sunpou2_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou2_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou2_1.HighlightText = True
        Me.txtZai_Sunpou2_1.Location = New System.Drawing.Point(734, 19)
        Me.txtZai_Sunpou2_1.Name = "txtZai_Sunpou2_1"
        Me.txtZai_Sunpou2_1.orgDisableArrowKeys = False

    End Sub

End Class
