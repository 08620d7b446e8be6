Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'txtZai_Sunpou4_4
        '
        Me.txtZai_Sunpou4_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Sunpou4_4, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou4_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Sunpou4_4, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Sunpou4_4, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_4.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou4_4, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou4_4.HighlightText = True
        Me.txtZai_Sunpou4_4.Location = New System.Drawing.Point(796, 76)
        Me.txtZai_Sunpou4_4.Name = "txtZai_Sunpou4_4"
        Me.txtZai_Sunpou4_4.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Sunpou4_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Sunpou4_4, Me.txtZai_Sunpou4_4, Me.txtZai_Sunpou4_4, Me.txtZai_Sunpou4_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou4_4, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou4_4.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou4_4.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou4_4.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou4_4.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou4_4.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou4_4.TabIndex = 58
        Me.txtZai_Sunpou4_4.Tag = "3"
        Me.txtZai_Sunpou4_4.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou2_4
        '
        Me.txtZai_Sunpou2_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Sunpou2_4, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou2_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Sunpou2_4, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Sunpou2_4, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_4.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou2_4, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou2_4.HighlightText = True
        Me.txtZai_Sunpou2_4.Location = New System.Drawing.Point(734, 76)
        Me.txtZai_Sunpou2_4.Name = "txtZai_Sunpou2_4"
        Me.txtZai_Sunpou2_4.orgDisableArrowKeys = False
        Me.txtZai_Sunpou2_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Sunpou2_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Sunpou2_4, Me.txtZai_Sunpou2_4, Me.txtZai_Sunpou2_4, Me.txtZai_Sunpou2_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou2_4, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_4.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou2_4.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou2_4.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou2_4.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou2_4.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou2_4.TabIndex = 57
        Me.txtZai_Sunpou2_4.Tag = "3"
        Me.txtZai_Sunpou2_4.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_4
        '
        Me.txtZai_Sunpou1_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Sunpou1_4, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Sunpou1_4, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Sunpou1_4, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou1_4.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou1_4, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou1_4.HighlightText = True
        Me.txtZai_Sunpou1_4.Location = New System.Drawing.Point(672, 76)
        Me.txtZai_Sunpou1_4.Name = "txtZai_Sunpou1_4"
        Me.txtZai_Sunpou1_4.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Sunpou1_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Sunpou1_4, Me.txtZai_Sunpou1_4, Me.txtZai_Sunpou1_4, Me.txtZai_Sunpou1_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou1_4, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_4.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou1_4.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou1_4.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou1_4.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou1_4.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou1_4.TabIndex = 56
        Me.txtZai_Sunpou1_4.Tag = "3"
        Me.txtZai_Sunpou1_4.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Genka_3
        '
        Me.txtZai_Genka_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Genka_3, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Genka_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Genka_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_3.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Genka_3, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Genka_3.HighlightText = True
        Me.txtZai_Genka_3.Location = New System.Drawing.Point(1113, 57)
        Me.txtZai_Genka_3.Name = "txtZai_Genka_3"
        Me.txtZai_Genka_3.orgDisableArrowKeys = False
        Me.txtZai_Genka_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Genka_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Genka_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Genka_3, Me.txtZai_Genka_3, Me.txtZai_Genka_3, Me.txtZai_Genka_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Genka_3, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_3.Size = New System.Drawing.Size(84, 20)
        CType(Me.txtZai_Genka_3.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Genka_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Genka_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Genka_3.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Genka_3.TabIndex = 46
        Me.txtZai_Genka_3.Tag = "2"
        Me.txtZai_Genka_3.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_3
        '
        Me.txtZai_Gentanka_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Gentanka_3, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Gentanka_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Gentanka_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_3.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Gentanka_3, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gentanka_3.HighlightText = True
        Me.txtZai_Gentanka_3.Location = New System.Drawing.Point(1026, 57)
        Me.txtZai_Gentanka_3.Name = "txtZai_Gentanka_3"
        Me.txtZai_Gentanka_3.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Gentanka_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Gentanka_3, Me.txtZai_Gentanka_3, Me.txtZai_Gentanka_3, Me.txtZai_Gentanka_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Gentanka_3, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_3.Size = New System.Drawing.Size(88, 20)
        CType(Me.txtZai_Gentanka_3.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Gentanka_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Gentanka_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Gentanka_3.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Gentanka_3.TabIndex = 45
        Me.txtZai_Gentanka_3.Tag = "2"
        Me.txtZai_Gentanka_3.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_3
        '
        Me.txtZai_Jur_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Jur_3, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Jur_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Jur_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_3.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Jur_3, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Jur_3.HighlightText = True
        Me.txtZai_Jur_3.Location = New System.Drawing.Point(919, 57)
        Me.txtZai_Jur_3.Name = "txtZai_Jur_3"
        Me.txtZai_Jur_3.orgDisableArrowKeys = False
        Me.txtZai_Jur_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Jur_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Jur_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Jur_3, Me.txtZai_Jur_3, Me.txtZai_Jur_3, Me.txtZai_Jur_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Jur_3, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_3.Size = New System.Drawing.Size(88, 20)
        CType(Me.txtZai_Jur_3.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Jur_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Jur_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Jur_3.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Jur_3.TabIndex = 43
        Me.txtZai_Jur_3.Tag = "2"
        Me.txtZai_Jur_3.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Insu_3
        '
        Me.txtZai_Insu_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Insu_3, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Insu_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Insu_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_3.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Insu_3, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Insu_3.HighlightText = True
        Me.txtZai_Insu_3.Location = New System.Drawing.Point(858, 57)
        Me.txtZai_Insu_3.Name = "txtZai_Insu_3"
        Me.txtZai_Insu_3.orgDisableArrowKeys = False
        Me.txtZai_Insu_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Insu_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Insu_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Insu_3, Me.txtZai_Insu_3, Me.txtZai_Insu_3, Me.txtZai_Insu_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Insu_3, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Insu_3.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Insu_3.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Insu_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Insu_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Insu_3.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Insu_3.TabIndex = 42
        Me.txtZai_Insu_3.Tag = "2"
        Me.txtZai_Insu_3.Value = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'txtZai_Sunpou4_3
        '
        Me.txtZai_Sunpou4_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Sunpou4_3, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou4_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Sunpou4_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Sunpou4_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_3.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou4_3, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou4_3.HighlightText = True
        Me.txtZai_Sunpou4_3.Location = New System.Drawing.Point(796, 57)
        Me.txtZai_Sunpou4_3.Name = "txtZai_Sunpou4_3"
        Me.txtZai_Sunpou4_3.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Sunpou4_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Sunpou4_3, Me.txtZai_Sunpou4_3, Me.txtZai_Sunpou4_3, Me.txtZai_Sunpou4_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou4_3, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou4_3.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou4_3.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou4_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou4_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou4_3.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou4_3.TabIndex = 41
        Me.txtZai_Sunpou4_3.Tag = "2"
        Me.txtZai_Sunpou4_3.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou2_3
        '
        Me.txtZai_Sunpou2_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Sunpou2_3, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou2_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Sunpou2_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Sunpou2_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_3.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou2_3, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou2_3.HighlightText = True
        Me.txtZai_Sunpou2_3.Location = New System.Drawing.Point(734, 57)
        Me.txtZai_Sunpou2_3.Name = "txtZai_Sunpou2_3"
        Me.txtZai_Sunpou2_3.orgDisableArrowKeys = False
        Me.txtZai_Sunpou2_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Sunpou2_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Sunpou2_3, Me.txtZai_Sunpou2_3, Me.txtZai_Sunpou2_3, Me.txtZai_Sunpou2_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou2_3, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_3.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou2_3.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou2_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou2_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou2_3.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou2_3.TabIndex = 40
        Me.txtZai_Sunpou2_3.Tag = "2"
        Me.txtZai_Sunpou2_3.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_3
        '
        Me.txtZai_Sunpou1_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Sunpou1_3, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Sunpou1_3, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Sunpou1_3, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou1_3.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou1_3, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou1_3.HighlightText = True
        Me.txtZai_Sunpou1_3.Location = New System.Drawing.Point(672, 57)
        Me.txtZai_Sunpou1_3.Name = "txtZai_Sunpou1_3"
        Me.txtZai_Sunpou1_3.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Sunpou1_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Sunpou1_3, Me.txtZai_Sunpou1_3, Me.txtZai_Sunpou1_3, Me.txtZai_Sunpou1_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou1_3, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_3.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou1_3.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou1_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou1_3.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou1_3.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou1_3.TabIndex = 39
        Me.txtZai_Sunpou1_3.Tag = "2"
        Me.txtZai_Sunpou1_3.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Genka_2
        '
        Me.txtZai_Genka_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Genka_2, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Genka_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Genka_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_2.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Genka_2, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Genka_2.HighlightText = True
        Me.txtZai_Genka_2.Location = New System.Drawing.Point(1113, 38)
        Me.txtZai_Genka_2.Name = "txtZai_Genka_2"
        Me.txtZai_Genka_2.orgDisableArrowKeys = False
        Me.txtZai_Genka_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Genka_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Genka_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Genka_2, Me.txtZai_Genka_2, Me.txtZai_Genka_2, Me.txtZai_Genka_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Genka_2, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_2.Size = New System.Drawing.Size(84, 20)
        CType(Me.txtZai_Genka_2.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Genka_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Genka_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Genka_2.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Genka_2.TabIndex = 29
        Me.txtZai_Genka_2.Tag = "1"
        Me.txtZai_Genka_2.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_2
        '
        Me.txtZai_Gentanka_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Gentanka_2, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Gentanka_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Gentanka_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_2.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Gentanka_2, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gentanka_2.HighlightText = True
        Me.txtZai_Gentanka_2.Location = New System.Drawing.Point(1026, 38)
        Me.txtZai_Gentanka_2.Name = "txtZai_Gentanka_2"
        Me.txtZai_Gentanka_2.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Gentanka_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Gentanka_2, Me.txtZai_Gentanka_2, Me.txtZai_Gentanka_2, Me.txtZai_Gentanka_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Gentanka_2, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_2.Size = New System.Drawing.Size(88, 20)
        CType(Me.txtZai_Gentanka_2.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Gentanka_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Gentanka_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Gentanka_2.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Gentanka_2.TabIndex = 28
        Me.txtZai_Gentanka_2.Tag = "1"
        Me.txtZai_Gentanka_2.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_2
        '
        Me.txtZai_Jur_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Jur_2, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Jur_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Jur_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_2.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Jur_2, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Jur_2.HighlightText = True
        Me.txtZai_Jur_2.Location = New System.Drawing.Point(919, 38)
        Me.txtZai_Jur_2.Name = "txtZai_Jur_2"
        Me.txtZai_Jur_2.orgDisableArrowKeys = False
        Me.txtZai_Jur_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Jur_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Jur_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Jur_2, Me.txtZai_Jur_2, Me.txtZai_Jur_2, Me.txtZai_Jur_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Jur_2, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_2.Size = New System.Drawing.Size(88, 20)
        CType(Me.txtZai_Jur_2.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Jur_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Jur_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Jur_2.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Jur_2.TabIndex = 26
        Me.txtZai_Jur_2.Tag = "1"
        Me.txtZai_Jur_2.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Insu_2
        '
        Me.txtZai_Insu_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Insu_2, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Insu_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Insu_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_2.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Insu_2, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Insu_2.HighlightText = True
        Me.txtZai_Insu_2.Location = New System.Drawing.Point(858, 38)
        Me.txtZai_Insu_2.Name = "txtZai_Insu_2"
        Me.txtZai_Insu_2.orgDisableArrowKeys = False
        Me.txtZai_Insu_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Insu_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Insu_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Insu_2, Me.txtZai_Insu_2, Me.txtZai_Insu_2, Me.txtZai_Insu_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Insu_2, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Insu_2.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Insu_2.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Insu_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Insu_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Insu_2.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Insu_2.TabIndex = 25
        Me.txtZai_Insu_2.Tag = "1"
        Me.txtZai_Insu_2.Value = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'txtZai_Sunpou4_2
        '
        Me.txtZai_Sunpou4_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Sunpou4_2, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou4_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Sunpou4_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Sunpou4_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_2.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou4_2, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou4_2.HighlightText = True
        Me.txtZai_Sunpou4_2.Location = New System.Drawing.Point(796, 38)
        Me.txtZai_Sunpou4_2.Name = "txtZai_Sunpou4_2"
        Me.txtZai_Sunpou4_2.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Sunpou4_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Sunpou4_2, Me.txtZai_Sunpou4_2, Me.txtZai_Sunpou4_2, Me.txtZai_Sunpou4_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou4_2, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou4_2.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou4_2.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou4_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou4_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou4_2.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou4_2.TabIndex = 24
        Me.txtZai_Sunpou4_2.Tag = "1"
        Me.txtZai_Sunpou4_2.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou2_2
        '
        Me.txtZai_Sunpou2_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Sunpou2_2, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou2_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Sunpou2_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Sunpou2_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_2.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou2_2, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou2_2.HighlightText = True
        Me.txtZai_Sunpou2_2.Location = New System.Drawing.Point(734, 38)
        Me.txtZai_Sunpou2_2.Name = "txtZai_Sunpou2_2"
        Me.txtZai_Sunpou2_2.orgDisableArrowKeys = False
        Me.txtZai_Sunpou2_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Sunpou2_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Sunpou2_2, Me.txtZai_Sunpou2_2, Me.txtZai_Sunpou2_2, Me.txtZai_Sunpou2_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou2_2, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_2.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou2_2.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou2_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou2_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou2_2.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou2_2.TabIndex = 23
        Me.txtZai_Sunpou2_2.Tag = "1"
        Me.txtZai_Sunpou2_2.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_2
        '
        Me.txtZai_Sunpou1_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Sunpou1_2, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Sunpou1_2, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Sunpou1_2, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou1_2.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Sunpou1_2, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou1_2.HighlightText = True
        Me.txtZai_Sunpou1_2.Location = New System.Drawing.Point(672, 38)
        Me.txtZai_Sunpou1_2.Name = "txtZai_Sunpou1_2"
        Me.txtZai_Sunpou1_2.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Sunpou1_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Sunpou1_2, Me.txtZai_Sunpou1_2, Me.txtZai_Sunpou1_2, Me.txtZai_Sunpou1_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Sunpou1_2, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_2.Size = New System.Drawing.Size(63, 20)
        CType(Me.txtZai_Sunpou1_2.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Sunpou1_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Sunpou1_2.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Sunpou1_2.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Sunpou1_2.TabIndex = 22
        Me.txtZai_Sunpou1_2.Tag = "1"
        Me.txtZai_Sunpou1_2.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Genka_1
        '
        Me.txtZai_Genka_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Genka_1, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Genka_1, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Genka_1, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_1.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Genka_1, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Genka_1.HighlightText = True
        Me.txtZai_Genka_1.Location = New System.Drawing.Point(1113, 19)
        Me.txtZai_Genka_1.Name = "txtZai_Genka_1"
        Me.txtZai_Genka_1.orgDisableArrowKeys = False
        Me.txtZai_Genka_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Genka_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Genka_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Genka_1, Me.txtZai_Genka_1, Me.txtZai_Genka_1, Me.txtZai_Genka_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Genka_1, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_1.Size = New System.Drawing.Size(84, 20)
        CType(Me.txtZai_Genka_1.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Genka_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Genka_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Genka_1.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Genka_1.TabIndex = 12
        Me.txtZai_Genka_1.Tag = "0"
        Me.txtZai_Genka_1.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_1
        '
        Me.txtZai_Gentanka_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Gentanka_1, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Gentanka_1, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Gentanka_1, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_1.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Gentanka_1, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gentanka_1.HighlightText = True
        Me.txtZai_Gentanka_1.Location = New System.Drawing.Point(1026, 19)
        Me.txtZai_Gentanka_1.Name = "txtZai_Gentanka_1"
        Me.txtZai_Gentanka_1.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Gentanka_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Gentanka_1, Me.txtZai_Gentanka_1, Me.txtZai_Gentanka_1, Me.txtZai_Gentanka_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Gentanka_1, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_1.Size = New System.Drawing.Size(88, 20)
        CType(Me.txtZai_Gentanka_1.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Gentanka_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Gentanka_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Gentanka_1.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Gentanka_1.TabIndex = 11
        Me.txtZai_Gentanka_1.Tag = "0"
        Me.txtZai_Gentanka_1.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_1
        '
        Me.txtZai_Jur_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        CType(Me.txtZai_Jur_1, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        CType(Me.txtZai_Jur_1, GrapeCity.Win.Editors.EditBase).DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.txtZai_Jur_1, GrapeCity.Win.Editors.EditBase).DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_1.Fields.IntegerPart.MinDigits = 1
        CType(Me.txtZai_Jur_1, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Jur_1.HighlightText = True
        Me.txtZai_Jur_1.Location = New System.Drawing.Point(919, 19)
        Me.txtZai_Jur_1.Name = "txtZai_Jur_1"
        Me.txtZai_Jur_1.orgDisableArrowKeys = False
        Me.txtZai_Jur_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Keep
        Me.txtZai_Jur_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        GcShortcut1.SetShortcuts(Me.txtZai_Jur_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtZai_Jur_1, Me.txtZai_Jur_1, Me.txtZai_Jur_1, Me.txtZai_Jur_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        CType(Me.txtZai_Jur_1, GrapeCity.Win.Editors.FieldsEditorControl).SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_1.Size = New System.Drawing.Size(88, 20)
        CType(Me.txtZai_Jur_1.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtZai_Jur_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtZai_Jur_1.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtZai_Jur_1.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtZai_Jur_1.TabIndex = 9
        Me.txtZai_Jur_1.Tag = "0"
        Me.txtZai_Jur_1.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
    End Sub

End Class
