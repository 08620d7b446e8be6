Partial Class FRM_LS03_002
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LS03_002))
        Me.cboPrinter.Size = New System.Drawing.Size(400, 19)
        Me.cboPrinter.TabIndex = 0
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemToLeft, Me.menuItemToRight, Me.menuItemChange})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(147, 70)
        Me.menuItemToLeft.Name = "menuItemToLeft"
        Me.menuItemToLeft.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToLeft.Text = "列を左に移動"
        Me.menuItemToRight.Name = "menuItemToRight"
        Me.menuItemToRight.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToRight.Text = "列を右移動"
        Me.menuItemChange.Name = "menuItemChange"
        Me.menuItemChange.Size = New System.Drawing.Size(146, 22)
        Me.menuItemChange.Text = "出力項目変更"
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(219, 97)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "行目から"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label27.AutoSize = true
        Me.Label27.Location = New System.Drawing.Point(219, 75)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(21, 13)
        Me.Label27.TabIndex = 36
        Me.Label27.Text = "行"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtDataStartLine.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDataStartLine.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDataStartLine.DropDown.AllowDrop = false
        Me.txtDataStartLine.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDataStartLine.HighlightText = true
        Me.txtDataStartLine.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDataStartLine.Location = New System.Drawing.Point(150, 94)
        Me.txtDataStartLine.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtDataStartLine.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDataStartLine.Name = "txtDataStartLine"
        Me.txtDataStartLine.orgDisableArrowKeys = false
        Me.txtDataStartLine.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreValue
        Me.txtDataStartLine.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtDataStartLine.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtDataStartLine.Size = New System.Drawing.Size(63, 19)
        Me.txtDataStartLine.Spin.AllowSpin = false
        Me.txtDataStartLine.Spin.SpinOnKeys = false
        Me.txtDataStartLine.Spin.SpinOnWheel = false
        Me.txtDataStartLine.Spin.Wrap = false
        Me.txtDataStartLine.TabIndex = 4
        Me.txtDataStartLine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtPageRowCount.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtPageRowCount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtPageRowCount.DropDown.AllowDrop = false
        Me.txtPageRowCount.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtPageRowCount.HighlightText = true
        Me.txtPageRowCount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPageRowCount.Location = New System.Drawing.Point(150, 72)
        Me.txtPageRowCount.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtPageRowCount.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtPageRowCount.Name = "txtPageRowCount"
        Me.txtPageRowCount.orgDisableArrowKeys = false
        Me.txtPageRowCount.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreValue
        Me.txtPageRowCount.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtPageRowCount.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtPageRowCount.Size = New System.Drawing.Size(63, 19)
        Me.txtPageRowCount.Spin.AllowSpin = false
        Me.txtPageRowCount.Spin.SpinOnKeys = false
        Me.txtPageRowCount.Spin.SpinOnWheel = false
        Me.txtPageRowCount.Spin.Wrap = false
        Me.txtPageRowCount.TabIndex = 3
        Me.txtPageRowCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label30.Location = New System.Drawing.Point(14, 94)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(135, 19)
        Me.Label30.TabIndex = 33
        Me.Label30.Text = "データ開始行"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label47.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label47.Location = New System.Drawing.Point(14, 72)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(135, 19)
        Me.Label47.TabIndex = 34
        Me.Label47.Text = "１ﾍﾟｰｼﾞ行数"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240,Byte),Integer), CType(CType(245,Byte),Integer), CType(CType(240,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(780, 376)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tab1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FRM_LS03_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "仕入明細表　詳細設定"
        Me.Panel1.ResumeLayout(false)
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).EndInit
        Me.tab1.ResumeLayout(false)
        Me.TabPage4.ResumeLayout(false)
        Me.Panel3.ResumeLayout(false)
        Me.Panel3.PerformLayout
        CType(Me.cboZeiSyutuHou, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage5.ResumeLayout(false)
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.pnlKoumokuGoukei.ResumeLayout(false)
        CType(Me.spdOutputItem, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.spdOutputItem_Sheet1, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.spdOutputItem_Sheet2, System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage1.ResumeLayout(false)
        Me.pnlTab1.ResumeLayout(false)
        Me.pnlTab1.PerformLayout
        Me.pnlKakouKbn.ResumeLayout(false)
        Me.pnlKakouKbn.PerformLayout
        Me.pnlTorihiki.ResumeLayout(false)
        Me.pnlTorihiki.PerformLayout
        CType(Me.txtSimeYmd, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtTekiyou, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtChokusoCd, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtTikuCd, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage2.ResumeLayout(false)
        Me.pnlTab2.ResumeLayout(false)
        Me.pnlTab2.PerformLayout
        Me.pnlChokuso.ResumeLayout(false)
        Me.pnlChokuso.PerformLayout
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtMillNo, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHtuNoFr, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHtuNoTo, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtKinTo, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboDenkuRm, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtTankaTo, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtInsuTo, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtJurTo, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlMark.ResumeLayout(false)
        Me.pnlMark.PerformLayout
        CType(Me.txtKikaku, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtJurFr, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboHinSyuRm, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtInsuFr, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtTankaFr, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtKinFr, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinmei, System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage3.ResumeLayout(false)
        Me.pnlTab3.ResumeLayout(false)
        Me.pnlTab3.PerformLayout
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirskKbn1, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirSime, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirskKbn2, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirskKbn3, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirskKbn4, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirskKbn5, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirBnrCd, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboSirJigyou, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirBukaCd, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirTanCd, System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage6.ResumeLayout(false)
        Me.pnl6.ResumeLayout(false)
        Me.pnl6.PerformLayout
        CType(Me.txtDesignSheetNm, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).EndInit
        Me.ContextMenuStrip1.ResumeLayout(false)
        CType(Me.txtDataStartLine, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtPageRowCount, System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

    End Sub
End Class
