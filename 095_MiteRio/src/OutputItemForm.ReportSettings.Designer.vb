Partial Class OutputItemForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutputItemForm))
        Me.Label23.Location = New System.Drawing.Point(220, 75)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 13)
        Me.Label23.TabIndex = 36
        Me.Label23.Text = "行"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtDataStartLine.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDataStartLine.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDataStartLine.DropDown.AllowDrop = False
        Me.txtDataStartLine.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDataStartLine.HighlightText = True
        Me.txtDataStartLine.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDataStartLine.Location = New System.Drawing.Point(151, 94)
        Me.txtDataStartLine.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtDataStartLine.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDataStartLine.Name = "txtDataStartLine"
        Me.txtDataStartLine.orgDisableArrowKeys = False
        Me.txtDataStartLine.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtDataStartLine.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtDataStartLine.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtDataStartLine.Size = New System.Drawing.Size(63, 19)
        Me.txtDataStartLine.Spin.AllowSpin = False
        Me.txtDataStartLine.Spin.SpinOnKeys = False
        Me.txtDataStartLine.Spin.SpinOnWheel = False
        Me.txtDataStartLine.Spin.Wrap = False
        Me.txtDataStartLine.TabIndex = 4
        Me.txtDataStartLine.Value = New System.Nullable(Of Decimal)(New Decimal(New Integer() {1, 0, 0, 0}))
        Me.txtPageRowCount.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtPageRowCount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtPageRowCount.DropDown.AllowDrop = False
        Me.txtPageRowCount.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtPageRowCount.HighlightText = True
        Me.txtPageRowCount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPageRowCount.Location = New System.Drawing.Point(151, 72)
        Me.txtPageRowCount.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtPageRowCount.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtPageRowCount.Name = "txtPageRowCount"
        Me.txtPageRowCount.orgDisableArrowKeys = False
        Me.txtPageRowCount.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtPageRowCount.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtPageRowCount.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtPageRowCount.Size = New System.Drawing.Size(63, 19)
        Me.txtPageRowCount.Spin.AllowSpin = False
        Me.txtPageRowCount.Spin.SpinOnKeys = False
        Me.txtPageRowCount.Spin.SpinOnWheel = False
        Me.txtPageRowCount.Spin.Wrap = False
        Me.txtPageRowCount.TabIndex = 3
        Me.txtPageRowCount.Value = New System.Nullable(Of Decimal)(New Decimal(New Integer() {1, 0, 0, 0}))
        Me.Label42.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label42.Location = New System.Drawing.Point(15, 94)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(135, 19)
        Me.Label42.TabIndex = 33
        Me.Label42.Text = "データ開始行"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label63.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label63.Location = New System.Drawing.Point(15, 72)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(135, 19)
        Me.Label63.TabIndex = 34
        Me.Label63.Text = "１ﾍﾟｰｼﾞ行数"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtDesignSheetNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDesignSheetNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtDesignSheetNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDesignSheetNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDesignSheetNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDesignSheetNm.HighlightText = True
        Me.txtDesignSheetNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtDesignSheetNm.Location = New System.Drawing.Point(150, 34)
        Me.txtDesignSheetNm.MaxLength = 30
        Me.txtDesignSheetNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDesignSheetNm.Name = "txtDesignSheetNm"
        Me.txtDesignSheetNm.Size = New System.Drawing.Size(224, 19)
        Me.txtDesignSheetNm.TabIndex = 1
        Me.txtDesignSheetNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.chkKaiPage.AutoSize = True
        Me.chkKaiPage.Location = New System.Drawing.Point(98, 13)
        Me.chkKaiPage.Name = "chkKaiPage"
        Me.chkKaiPage.Size = New System.Drawing.Size(222, 17)
        Me.chkKaiPage.TabIndex = 0
        Me.chkKaiPage.Text = "帳票を並べ替え1で改ﾍﾟｰｼﾞする"
        Me.chkKaiPage.UseVisualStyleBackColor = True
        Me.btnShowDesignXls.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnShowDesignXls.ForeColor = System.Drawing.Color.White
        Me.btnShowDesignXls.Location = New System.Drawing.Point(380, 31)
        Me.btnShowDesignXls.Name = "btnShowDesignXls"
        Me.btnShowDesignXls.Size = New System.Drawing.Size(205, 25)
        Me.btnShowDesignXls.TabIndex = 2
        Me.btnShowDesignXls.Text = "デザインファイルを表示(&H)"
        Me.btnShowDesignXls.UseVisualStyleBackColor = False
        Me.Label51.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label51.Location = New System.Drawing.Point(14, 34)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(135, 19)
        Me.Label51.TabIndex = 28
        Me.Label51.Text = "デザインシート名"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(629, 597)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(ESC)"
        Me.btnCancel.UseVisualStyleBackColor = False
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(529, 597)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(14, 600)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(98, 19)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "プリンタ"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cboPrinter.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.cboPrinter.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter.DropDown.AllowResize = False
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinter.ForeColor = System.Drawing.Color.Black
        Me.cboPrinter.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter.ListHeaderPane.Visible = False
        Me.cboPrinter.Location = New System.Drawing.Point(112, 600)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter.Size = New System.Drawing.Size(400, 19)
        Me.cboPrinter.TabIndex = 0
        Me.lblGoukeSyukeiTyp.AutoSize = True
        Me.lblGoukeSyukeiTyp.Location = New System.Drawing.Point(471, 97)
        Me.lblGoukeSyukeiTyp.Name = "lblGoukeSyukeiTyp"
        Me.lblGoukeSyukeiTyp.Size = New System.Drawing.Size(77, 13)
        Me.lblGoukeSyukeiTyp.TabIndex = 46
        Me.lblGoukeSyukeiTyp.Text = "ＫＫＫＫＫ"
        Me.Label65.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label65.Location = New System.Drawing.Point(337, 94)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(128, 19)
        Me.Label65.TabIndex = 45
        Me.Label65.Text = "合計表集計対象"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(768, 627)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.MainTabs)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OutputItemForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "生産明細表　詳細設定"
        Me.Panel1.ResumeLayout(False)
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabs.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.pnlTab1.ResumeLayout(False)
        Me.pnlTab1.PerformLayout()
        Me.pnlKoumokuGoukei.ResumeLayout(False)
        CType(Me.spdOutputItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.spdOutputItem_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdOutputItem_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdOutputItem_Sheet3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdOutputItem_Sheet4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.pnlTab2.ResumeLayout(False)
        Me.pnlTab2.PerformLayout()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_KinTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_KinFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_InsuTankaTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_InsuTankaFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_InsuTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_InsuFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_SoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_Sunpou_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_Sunpou_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKanseihinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BusinessComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_JurTankaTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_JurTankaFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_LotNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_JurTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_JurFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_Sunpou_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrderNoFromBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrderNoToBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHd_Sunpou_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.pnlTab3.ResumeLayout(False)
        Me.pnlTab3.PerformLayout()
        Me.pnlMeisaiOff.ResumeLayout(False)
        CType(Me.txtLotNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_SoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_SoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_KinTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_TankaTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_InsuTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_JurTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_JurFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_InsuFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_TankaFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_KinFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_KinTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_TankaTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_InsuTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_JurTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_JurFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_InsuFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_TankaFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_KinFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_Sunpou_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_Sunpou_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_Sunpou_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtN_Sunpou_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_Sunpou_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_Sunpou_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_Sunpou_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ_Sunpou_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_Sunpou_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_Sunpou_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_Sunpou_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_Sunpou_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_KinTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_TankaTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_InsuTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_JurTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_SoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMark.ResumeLayout(False)
        Me.pnlMark.PerformLayout()
        CType(Me.SpecTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_JurFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProductTypeComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_InsuFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_TankaFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtK_KinFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinmei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.pnlTab4.ResumeLayout(False)
        Me.pnlTab4.PerformLayout()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.ItemsPanel.ResumeLayout(False)
        Me.ItemsPanel.PerformLayout()
        CType(Me.txtDataStartLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageRowCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDesignSheetNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
