Partial Class PurchaseHistoryForm
    Inherits FRM_COM01_001

    '''<summary>
    '''デザイナーサポートに必要なメソッドです。 
    '''このメソッドの内容をコード エディターで変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Me.lblRirekiCnt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRirekiCnt.ForeColor = System.Drawing.Color.Black
        Me.lblRirekiCnt.Location = New System.Drawing.Point(157, 1)
        Me.lblRirekiCnt.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblRirekiCnt.Name = "lblRirekiCnt"
        Me.lblRirekiCnt.Size = New System.Drawing.Size(32, 19)
        Me.lblRirekiCnt.TabIndex = 12
        Me.lblRirekiCnt.Text = "999"
        Me.lblRirekiCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(121, 1)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 19)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "件目"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRirekiPos
        '
        Me.lblRirekiPos.BackColor = System.Drawing.Color.White
        Me.lblRirekiPos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRirekiPos.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRirekiPos.ForeColor = System.Drawing.Color.Black
        Me.lblRirekiPos.Location = New System.Drawing.Point(89, 1)
        Me.lblRirekiPos.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblRirekiPos.Name = "lblRirekiPos"
        Me.lblRirekiPos.Size = New System.Drawing.Size(32, 19)
        Me.lblRirekiPos.TabIndex = 10
        Me.lblRirekiPos.Text = "999"
        Me.lblRirekiPos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMovePrevious
        '
        Me.btnMovePrevious.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMovePrevious.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMovePrevious.ForeColor = System.Drawing.Color.White
        Me.btnMovePrevious.Location = New System.Drawing.Point(46, 3)
        Me.btnMovePrevious.Name = "btnMovePrevious"
        Me.btnMovePrevious.Size = New System.Drawing.Size(37, 35)
        Me.btnMovePrevious.TabIndex = 6
        Me.btnMovePrevious.Text = "<"
        Me.btnMovePrevious.UseVisualStyleBackColor = False
        '
        'btnMoveFirst
        '
        Me.btnMoveFirst.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveFirst.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMoveFirst.ForeColor = System.Drawing.Color.White
        Me.btnMoveFirst.Location = New System.Drawing.Point(8, 3)
        Me.btnMoveFirst.Name = "btnMoveFirst"
        Me.btnMoveFirst.Size = New System.Drawing.Size(37, 35)
        Me.btnMoveFirst.TabIndex = 5
        Me.btnMoveFirst.Text = "|<"
        Me.btnMoveFirst.UseVisualStyleBackColor = False
        '
        'txtZai_Gno_5
        '
        Me.txtZai_Gno_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gno_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_5.Enabled = False
        Me.txtZai_Gno_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_5.HighlightText = True
        Me.txtZai_Gno_5.Location = New System.Drawing.Point(29, 95)
        Me.txtZai_Gno_5.Name = "txtZai_Gno_5"
        Me.txtZai_Gno_5.orgDisableArrowKeys = False
        Me.txtZai_Gno_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Gno_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Gno_5, Me.txtZai_Gno_5, Me.txtZai_Gno_5, Me.txtZai_Gno_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_5.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_5.Spin.AllowSpin = False
        Me.txtZai_Gno_5.Spin.SpinOnKeys = False
        Me.txtZai_Gno_5.Spin.SpinOnWheel = False
        Me.txtZai_Gno_5.Spin.Wrap = False
        Me.txtZai_Gno_5.TabIndex = 68
        Me.txtZai_Gno_5.Tag = "4"
        Me.txtZai_Gno_5.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'txtZai_Gno_4
        '
        Me.txtZai_Gno_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gno_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_4.Enabled = False
        Me.txtZai_Gno_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_4.HighlightText = True
        Me.txtZai_Gno_4.Location = New System.Drawing.Point(29, 76)
        Me.txtZai_Gno_4.Name = "txtZai_Gno_4"
        Me.txtZai_Gno_4.orgDisableArrowKeys = False
        Me.txtZai_Gno_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Gno_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Gno_4, Me.txtZai_Gno_4, Me.txtZai_Gno_4, Me.txtZai_Gno_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_4.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_4.Spin.AllowSpin = False
        Me.txtZai_Gno_4.Spin.SpinOnKeys = False
        Me.txtZai_Gno_4.Spin.SpinOnWheel = False
        Me.txtZai_Gno_4.Spin.Wrap = False
        Me.txtZai_Gno_4.TabIndex = 51
        Me.txtZai_Gno_4.Tag = "3"
        Me.txtZai_Gno_4.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'txtZai_Gno_3
        '
        Me.txtZai_Gno_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_3.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gno_3.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_3.Enabled = False
        Me.txtZai_Gno_3.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_3.HighlightText = True
        Me.txtZai_Gno_3.Location = New System.Drawing.Point(29, 57)
        Me.txtZai_Gno_3.Name = "txtZai_Gno_3"
        Me.txtZai_Gno_3.orgDisableArrowKeys = False
        Me.txtZai_Gno_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Gno_3.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_3.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Gno_3, Me.txtZai_Gno_3, Me.txtZai_Gno_3, Me.txtZai_Gno_3}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_3.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_3.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_3.Spin.AllowSpin = False
        Me.txtZai_Gno_3.Spin.SpinOnKeys = False
        Me.txtZai_Gno_3.Spin.SpinOnWheel = False
        Me.txtZai_Gno_3.Spin.Wrap = False
        Me.txtZai_Gno_3.TabIndex = 34
        Me.txtZai_Gno_3.Tag = "2"
        Me.txtZai_Gno_3.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'txtZai_Gno_2
        '
        Me.txtZai_Gno_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_2.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gno_2.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_2.Enabled = False
        Me.txtZai_Gno_2.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_2.HighlightText = True
        Me.txtZai_Gno_2.Location = New System.Drawing.Point(29, 38)
        Me.txtZai_Gno_2.Name = "txtZai_Gno_2"
        Me.txtZai_Gno_2.orgDisableArrowKeys = False
        Me.txtZai_Gno_2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Gno_2.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_2.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Gno_2, Me.txtZai_Gno_2, Me.txtZai_Gno_2, Me.txtZai_Gno_2}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_2.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_2.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_2.Spin.AllowSpin = False
        Me.txtZai_Gno_2.Spin.SpinOnKeys = False
        Me.txtZai_Gno_2.Spin.SpinOnWheel = False
        Me.txtZai_Gno_2.Spin.Wrap = False
        Me.txtZai_Gno_2.TabIndex = 17
        Me.txtZai_Gno_2.Tag = "1"
        Me.txtZai_Gno_2.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'txtZai_Gno_1
        '
        Me.txtZai_Gno_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gno_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gno_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtZai_Gno_1.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gno_1.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gno_1.Enabled = False
        Me.txtZai_Gno_1.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gno_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gno_1.HighlightText = True
        Me.txtZai_Gno_1.Location = New System.Drawing.Point(29, 19)
        Me.txtZai_Gno_1.Name = "txtZai_Gno_1"
        Me.txtZai_Gno_1.orgDisableArrowKeys = False
        Me.txtZai_Gno_1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Gno_1.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gno_1.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gno_1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Gno_1, Me.txtZai_Gno_1, Me.txtZai_Gno_1, Me.txtZai_Gno_1}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gno_1.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gno_1.Size = New System.Drawing.Size(29, 20)
        Me.txtZai_Gno_1.Spin.AllowSpin = False
        Me.txtZai_Gno_1.Spin.SpinOnKeys = False
        Me.txtZai_Gno_1.Spin.SpinOnWheel = False
        Me.txtZai_Gno_1.Spin.Wrap = False
        Me.txtZai_Gno_1.TabIndex = 0
        Me.txtZai_Gno_1.Tag = "0"
        Me.txtZai_Gno_1.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'txtZai_Genka_5
        '
        Me.txtZai_Genka_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Genka_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Genka_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Genka_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_5.Enabled = False
        Me.txtZai_Genka_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Genka_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Genka_5.HighlightText = True
        Me.txtZai_Genka_5.Location = New System.Drawing.Point(1113, 95)
        Me.txtZai_Genka_5.Name = "txtZai_Genka_5"
        Me.txtZai_Genka_5.orgDisableArrowKeys = False
        Me.txtZai_Genka_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Genka_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Genka_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Genka_5, Me.txtZai_Genka_5, Me.txtZai_Genka_5, Me.txtZai_Genka_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Genka_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_5.Size = New System.Drawing.Size(84, 20)
        Me.txtZai_Genka_5.Spin.AllowSpin = False
        Me.txtZai_Genka_5.Spin.SpinOnKeys = False
        Me.txtZai_Genka_5.Spin.SpinOnWheel = False
        Me.txtZai_Genka_5.Spin.Wrap = False
        Me.txtZai_Genka_5.TabIndex = 80
        Me.txtZai_Genka_5.Tag = "4"
        Me.txtZai_Genka_5.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_5
        '
        Me.txtZai_Gentanka_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gentanka_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Gentanka_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gentanka_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_5.Enabled = False
        Me.txtZai_Gentanka_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gentanka_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gentanka_5.HighlightText = True
        Me.txtZai_Gentanka_5.Location = New System.Drawing.Point(1026, 95)
        Me.txtZai_Gentanka_5.Name = "txtZai_Gentanka_5"
        Me.txtZai_Gentanka_5.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Gentanka_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Gentanka_5, Me.txtZai_Gentanka_5, Me.txtZai_Gentanka_5, Me.txtZai_Gentanka_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gentanka_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_5.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Gentanka_5.Spin.AllowSpin = False
        Me.txtZai_Gentanka_5.Spin.SpinOnKeys = False
        Me.txtZai_Gentanka_5.Spin.SpinOnWheel = False
        Me.txtZai_Gentanka_5.Spin.Wrap = False
        Me.txtZai_Gentanka_5.TabIndex = 79
        Me.txtZai_Gentanka_5.Tag = "4"
        Me.txtZai_Gentanka_5.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_5
        '
        Me.txtZai_Jur_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Jur_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Jur_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Jur_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_5.Enabled = False
        Me.txtZai_Jur_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Jur_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Jur_5.HighlightText = True
        Me.txtZai_Jur_5.Location = New System.Drawing.Point(919, 95)
        Me.txtZai_Jur_5.Name = "txtZai_Jur_5"
        Me.txtZai_Jur_5.orgDisableArrowKeys = False
        Me.txtZai_Jur_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Jur_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Jur_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Jur_5, Me.txtZai_Jur_5, Me.txtZai_Jur_5, Me.txtZai_Jur_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Jur_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_5.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Jur_5.Spin.AllowSpin = False
        Me.txtZai_Jur_5.Spin.SpinOnKeys = False
        Me.txtZai_Jur_5.Spin.SpinOnWheel = False
        Me.txtZai_Jur_5.Spin.Wrap = False
        Me.txtZai_Jur_5.TabIndex = 77
        Me.txtZai_Jur_5.Tag = "4"
        Me.txtZai_Jur_5.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Insu_5
        '
        Me.txtZai_Insu_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Insu_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Insu_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Insu_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_5.Enabled = False
        Me.txtZai_Insu_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Insu_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Insu_5.HighlightText = True
        Me.txtZai_Insu_5.Location = New System.Drawing.Point(858, 95)
        Me.txtZai_Insu_5.Name = "txtZai_Insu_5"
        Me.txtZai_Insu_5.orgDisableArrowKeys = False
        Me.txtZai_Insu_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Insu_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Insu_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Insu_5, Me.txtZai_Insu_5, Me.txtZai_Insu_5, Me.txtZai_Insu_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Insu_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Insu_5.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Insu_5.Spin.AllowSpin = False
        Me.txtZai_Insu_5.Spin.SpinOnKeys = False
        Me.txtZai_Insu_5.Spin.SpinOnWheel = False
        Me.txtZai_Insu_5.Spin.Wrap = False
        Me.txtZai_Insu_5.TabIndex = 76
        Me.txtZai_Insu_5.Tag = "4"
        Me.txtZai_Insu_5.Value = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'txtZai_Sunpou4_5
        '
        Me.txtZai_Sunpou4_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou4_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou4_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou4_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou4_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_5.Enabled = False
        Me.txtZai_Sunpou4_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou4_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou4_5.HighlightText = True
        Me.txtZai_Sunpou4_5.Location = New System.Drawing.Point(796, 95)
        Me.txtZai_Sunpou4_5.Name = "txtZai_Sunpou4_5"
        Me.txtZai_Sunpou4_5.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Sunpou4_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Sunpou4_5, Me.txtZai_Sunpou4_5, Me.txtZai_Sunpou4_5, Me.txtZai_Sunpou4_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou4_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou4_5.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou4_5.Spin.AllowSpin = False
        Me.txtZai_Sunpou4_5.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou4_5.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou4_5.Spin.Wrap = False
        Me.txtZai_Sunpou4_5.TabIndex = 75
        Me.txtZai_Sunpou4_5.Tag = "4"
        Me.txtZai_Sunpou4_5.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou2_5
        '
        Me.txtZai_Sunpou2_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou2_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou2_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou2_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou2_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_5.Enabled = False
        Me.txtZai_Sunpou2_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou2_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou2_5.HighlightText = True
        Me.txtZai_Sunpou2_5.Location = New System.Drawing.Point(734, 95)
        Me.txtZai_Sunpou2_5.Name = "txtZai_Sunpou2_5"
        Me.txtZai_Sunpou2_5.orgDisableArrowKeys = False
        Me.txtZai_Sunpou2_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Sunpou2_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Sunpou2_5, Me.txtZai_Sunpou2_5, Me.txtZai_Sunpou2_5, Me.txtZai_Sunpou2_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou2_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_5.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou2_5.Spin.AllowSpin = False
        Me.txtZai_Sunpou2_5.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou2_5.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou2_5.Spin.Wrap = False
        Me.txtZai_Sunpou2_5.TabIndex = 74
        Me.txtZai_Sunpou2_5.Tag = "4"
        Me.txtZai_Sunpou2_5.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_5
        '
        Me.txtZai_Sunpou1_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou1_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou1_5.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou1_5.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou1_5.Enabled = False
        Me.txtZai_Sunpou1_5.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou1_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou1_5.HighlightText = True
        Me.txtZai_Sunpou1_5.Location = New System.Drawing.Point(672, 95)
        Me.txtZai_Sunpou1_5.Name = "txtZai_Sunpou1_5"
        Me.txtZai_Sunpou1_5.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_5.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Sunpou1_5.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_5.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_5, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Sunpou1_5, Me.txtZai_Sunpou1_5, Me.txtZai_Sunpou1_5, Me.txtZai_Sunpou1_5}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou1_5.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou1_5.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou1_5.Spin.AllowSpin = False
        Me.txtZai_Sunpou1_5.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou1_5.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou1_5.Spin.Wrap = False
        Me.txtZai_Sunpou1_5.TabIndex = 73
        Me.txtZai_Sunpou1_5.Tag = "4"
        Me.txtZai_Sunpou1_5.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Genka_4
        '
        Me.txtZai_Genka_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Genka_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Genka_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Genka_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Genka_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Genka_4.Enabled = False
        Me.txtZai_Genka_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Genka_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Genka_4.HighlightText = True
        Me.txtZai_Genka_4.Location = New System.Drawing.Point(1113, 76)
        Me.txtZai_Genka_4.Name = "txtZai_Genka_4"
        Me.txtZai_Genka_4.orgDisableArrowKeys = False
        Me.txtZai_Genka_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Genka_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Genka_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Genka_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Genka_4, Me.txtZai_Genka_4, Me.txtZai_Genka_4, Me.txtZai_Genka_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Genka_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Genka_4.Size = New System.Drawing.Size(84, 20)
        Me.txtZai_Genka_4.Spin.AllowSpin = False
        Me.txtZai_Genka_4.Spin.SpinOnKeys = False
        Me.txtZai_Genka_4.Spin.SpinOnWheel = False
        Me.txtZai_Genka_4.Spin.Wrap = False
        Me.txtZai_Genka_4.TabIndex = 63
        Me.txtZai_Genka_4.Tag = "3"
        Me.txtZai_Genka_4.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'txtZai_Gentanka_4
        '
        Me.txtZai_Gentanka_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Gentanka_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Gentanka_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Gentanka_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Gentanka_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Gentanka_4.Enabled = False
        Me.txtZai_Gentanka_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Gentanka_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Gentanka_4.HighlightText = True
        Me.txtZai_Gentanka_4.Location = New System.Drawing.Point(1026, 76)
        Me.txtZai_Gentanka_4.Name = "txtZai_Gentanka_4"
        Me.txtZai_Gentanka_4.orgDisableArrowKeys = False
        Me.txtZai_Gentanka_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Gentanka_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Gentanka_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Gentanka_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Gentanka_4, Me.txtZai_Gentanka_4, Me.txtZai_Gentanka_4, Me.txtZai_Gentanka_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Gentanka_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Gentanka_4.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Gentanka_4.Spin.AllowSpin = False
        Me.txtZai_Gentanka_4.Spin.SpinOnKeys = False
        Me.txtZai_Gentanka_4.Spin.SpinOnWheel = False
        Me.txtZai_Gentanka_4.Spin.Wrap = False
        Me.txtZai_Gentanka_4.TabIndex = 62
        Me.txtZai_Gentanka_4.Tag = "3"
        Me.txtZai_Gentanka_4.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Jur_4
        '
        Me.txtZai_Jur_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Jur_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Jur_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Jur_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Jur_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Jur_4.Enabled = False
        Me.txtZai_Jur_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Jur_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Jur_4.HighlightText = True
        Me.txtZai_Jur_4.Location = New System.Drawing.Point(919, 76)
        Me.txtZai_Jur_4.Name = "txtZai_Jur_4"
        Me.txtZai_Jur_4.orgDisableArrowKeys = False
        Me.txtZai_Jur_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Jur_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Jur_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Jur_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Jur_4, Me.txtZai_Jur_4, Me.txtZai_Jur_4, Me.txtZai_Jur_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Jur_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Jur_4.Size = New System.Drawing.Size(88, 20)
        Me.txtZai_Jur_4.Spin.AllowSpin = False
        Me.txtZai_Jur_4.Spin.SpinOnKeys = False
        Me.txtZai_Jur_4.Spin.SpinOnWheel = False
        Me.txtZai_Jur_4.Spin.Wrap = False
        Me.txtZai_Jur_4.TabIndex = 60
        Me.txtZai_Jur_4.Tag = "3"
        Me.txtZai_Jur_4.Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        '
        'txtZai_Insu_4
        '
        Me.txtZai_Insu_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Insu_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Insu_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Insu_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Insu_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Insu_4.Enabled = False
        Me.txtZai_Insu_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Insu_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Insu_4.HighlightText = True
        Me.txtZai_Insu_4.Location = New System.Drawing.Point(858, 76)
        Me.txtZai_Insu_4.Name = "txtZai_Insu_4"
        Me.txtZai_Insu_4.orgDisableArrowKeys = False
        Me.txtZai_Insu_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Insu_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Insu_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Insu_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Insu_4, Me.txtZai_Insu_4, Me.txtZai_Insu_4, Me.txtZai_Insu_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Insu_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Insu_4.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Insu_4.Spin.AllowSpin = False
        Me.txtZai_Insu_4.Spin.SpinOnKeys = False
        Me.txtZai_Insu_4.Spin.SpinOnWheel = False
        Me.txtZai_Insu_4.Spin.Wrap = False
        Me.txtZai_Insu_4.TabIndex = 59
        Me.txtZai_Insu_4.Tag = "3"
        Me.txtZai_Insu_4.Value = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'txtZai_Sunpou4_4
        '
        Me.txtZai_Sunpou4_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou4_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou4_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou4_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou4_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou4_4.Enabled = False
        Me.txtZai_Sunpou4_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou4_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou4_4.HighlightText = True
        Me.txtZai_Sunpou4_4.Location = New System.Drawing.Point(796, 76)
        Me.txtZai_Sunpou4_4.Name = "txtZai_Sunpou4_4"
        Me.txtZai_Sunpou4_4.orgDisableArrowKeys = False
        Me.txtZai_Sunpou4_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Sunpou4_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou4_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou4_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Sunpou4_4, Me.txtZai_Sunpou4_4, Me.txtZai_Sunpou4_4, Me.txtZai_Sunpou4_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou4_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou4_4.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou4_4.Spin.AllowSpin = False
        Me.txtZai_Sunpou4_4.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou4_4.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou4_4.Spin.Wrap = False
        Me.txtZai_Sunpou4_4.TabIndex = 58
        Me.txtZai_Sunpou4_4.Tag = "3"
        Me.txtZai_Sunpou4_4.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou2_4
        '
        Me.txtZai_Sunpou2_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou2_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou2_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou2_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou2_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou2_4.Enabled = False
        Me.txtZai_Sunpou2_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou2_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou2_4.HighlightText = True
        Me.txtZai_Sunpou2_4.Location = New System.Drawing.Point(734, 76)
        Me.txtZai_Sunpou2_4.Name = "txtZai_Sunpou2_4"
        Me.txtZai_Sunpou2_4.orgDisableArrowKeys = False
        Me.txtZai_Sunpou2_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Sunpou2_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou2_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou2_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Sunpou2_4, Me.txtZai_Sunpou2_4, Me.txtZai_Sunpou2_4, Me.txtZai_Sunpou2_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtZai_Sunpou2_4.SingleBorderColor = System.Drawing.Color.Silver
        Me.txtZai_Sunpou2_4.Size = New System.Drawing.Size(63, 20)
        Me.txtZai_Sunpou2_4.Spin.AllowSpin = False
        Me.txtZai_Sunpou2_4.Spin.SpinOnKeys = False
        Me.txtZai_Sunpou2_4.Spin.SpinOnWheel = False
        Me.txtZai_Sunpou2_4.Spin.Wrap = False
        Me.txtZai_Sunpou2_4.TabIndex = 57
        Me.txtZai_Sunpou2_4.Tag = "3"
        Me.txtZai_Sunpou2_4.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'txtZai_Sunpou1_4
        '
        Me.txtZai_Sunpou1_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZai_Sunpou1_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZai_Sunpou1_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZai_Sunpou1_4.DisabledBackColor = System.Drawing.Color.White
        Me.txtZai_Sunpou1_4.DisabledForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZai_Sunpou1_4.Enabled = False
        Me.txtZai_Sunpou1_4.Fields.IntegerPart.MinDigits = 1
        Me.txtZai_Sunpou1_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtZai_Sunpou1_4.HighlightText = True
        Me.txtZai_Sunpou1_4.Location = New System.Drawing.Point(672, 76)
        Me.txtZai_Sunpou1_4.Name = "txtZai_Sunpou1_4"
        Me.txtZai_Sunpou1_4.orgDisableArrowKeys = False
        Me.txtZai_Sunpou1_4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreOnlyThisOnFocusEx
        Me.txtZai_Sunpou1_4.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZai_Sunpou1_4.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtZai_Sunpou1_4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return}, New Object() {Me.txtZai_Sunpou1_4, Me.txtZai_Sunpou1_4, Me.txtZai_Sunpou1_4, Me.txtZai_Sunpou1_4}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))

    End Sub

End Class
