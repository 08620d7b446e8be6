Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M52_001))
        Me.lblItiranHinBnr3.Text = "寸法１"
        Me.lblItiranHinBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblItiranHinBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr2.Location = New System.Drawing.Point(10, 47)
        Me.lblItiranHinBnr2.Name = "lblItiranHinBnr2"
        Me.lblItiranHinBnr2.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr2.TabIndex = 75
        Me.lblItiranHinBnr2.Text = "形状"
        Me.lblItiranHinBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblItiranHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr1.Location = New System.Drawing.Point(10, 26)
        Me.lblItiranHinBnr1.Name = "lblItiranHinBnr1"
        Me.lblItiranHinBnr1.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr1.TabIndex = 75
        Me.lblItiranHinBnr1.Text = "鋼種"
        Me.lblItiranHinBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(758, 7)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(100, 30)
        Me.btnHyoji.TabIndex = 5
        Me.btnHyoji.Text = "表示(F1)"
        Me.btnHyoji.UseVisualStyleBackColor = False
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(93, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 19)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "事業所"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label55.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label55.Location = New System.Drawing.Point(93, 28)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(70, 19)
        Me.Label55.TabIndex = 80
        Me.Label55.Text = "並び順"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtJoken.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJoken.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJoken.DropDown.AllowDrop = False
        Me.txtJoken.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJoken.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJoken.Format = "Aa9"
        Me.txtJoken.HighlightText = True
        Me.txtJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJoken.Location = New System.Drawing.Point(490, 6)
        Me.txtJoken.MaxLength = 80
        Me.txtJoken.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJoken.Name = "txtJoken"
        Me.txtJoken.Size = New System.Drawing.Size(168, 19)
        Me.txtJoken.TabIndex = 4
        Me.txtJoken.Text = "9999"
        Me.Panel1.Controls.Add(Me.radSort_KouSun)
        Me.Panel1.Controls.Add(Me.radSort_Cd)
        Me.Panel1.Location = New System.Drawing.Point(164, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(228, 26)
        Me.Panel1.TabIndex = 7
        Me.radSort_KouSun.AutoSize = True
        Me.radSort_KouSun.Location = New System.Drawing.Point(82, 3)
        Me.radSort_KouSun.Name = "radSort_KouSun"
        Me.radSort_KouSun.Size = New System.Drawing.Size(95, 17)
        Me.radSort_KouSun.TabIndex = 4
        Me.radSort_KouSun.TabStop = True
        Me.radSort_KouSun.Text = "鋼種寸法順"
        Me.radSort_KouSun.UseVisualStyleBackColor = True
        Me.radSort_Cd.AutoSize = True
        Me.radSort_Cd.Location = New System.Drawing.Point(5, 3)
        Me.radSort_Cd.Name = "radSort_Cd"
        Me.radSort_Cd.Size = New System.Drawing.Size(67, 17)
        Me.radSort_Cd.TabIndex = 3
        Me.radSort_Cd.TabStop = True
        Me.radSort_Cd.Text = "コード"
        Me.radSort_Cd.UseVisualStyleBackColor = True
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(667, 9)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 13)
        Me.Label17.TabIndex = 77
        Me.Label17.Text = "を含む"
        Me.radSearchKm.AutoSize = True
        Me.radSearchKm.Location = New System.Drawing.Point(436, 7)
        Me.radSearchKm.Name = "radSearchKm"
        Me.radSearchKm.Size = New System.Drawing.Size(53, 17)
        Me.radSearchKm.TabIndex = 3
        Me.radSearchKm.TabStop = True
        Me.radSearchKm.Text = "カナ"
        Me.radSearchKm.UseVisualStyleBackColor = True
        Me.cboItiranJigyou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboItiranJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranJigyou.DropDown.AllowResize = False
        Me.cboItiranJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranJigyou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboItiranJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranJigyou.ListHeaderPane.Visible = False
        Me.cboItiranJigyou.Location = New System.Drawing.Point(164, 7)
        Me.cboItiranJigyou.Name = "cboItiranJigyou"
        Me.cboItiranJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboItiranJigyou.Size = New System.Drawing.Size(130, 19)
        Me.cboItiranJigyou.TabIndex = 0
        Me.radSearchNm.AutoSize = True
        Me.radSearchNm.Location = New System.Drawing.Point(372, 7)
        Me.radSearchNm.Name = "radSearchNm"
        Me.radSearchNm.Size = New System.Drawing.Size(53, 17)
        Me.radSearchNm.TabIndex = 2
        Me.radSearchNm.TabStop = True
        Me.radSearchNm.Text = "名称"
        Me.radSearchNm.UseVisualStyleBackColor = True
        Me.btnSoukoTouroku.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSoukoTouroku.ForeColor = System.Drawing.Color.White
        Me.btnSoukoTouroku.Location = New System.Drawing.Point(865, 7)
        Me.btnSoukoTouroku.Name = "btnSoukoTouroku"
        Me.btnSoukoTouroku.Size = New System.Drawing.Size(174, 30)
        Me.btnSoukoTouroku.TabIndex = 6
        Me.btnSoukoTouroku.Text = "商品を倉庫へ登録（&A)"
        Me.btnSoukoTouroku.UseVisualStyleBackColor = False
        Me.radSearchCd.AutoSize = True
        Me.radSearchCd.Location = New System.Drawing.Point(299, 7)
        Me.radSearchCd.Name = "radSearchCd"
        Me.radSearchCd.Size = New System.Drawing.Size(67, 17)
        Me.radSearchCd.TabIndex = 1
        Me.radSearchCd.TabStop = True
        Me.radSearchCd.Text = "コード"
        Me.radSearchCd.UseVisualStyleBackColor = True
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label26.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label26.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(0, 164)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(894, 22)
        Me.Label26.TabIndex = 78
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 631)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(962, 35)
        Me.pnlSetumei.TabIndex = 49
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(850, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(962, 708)
        Me.Controls.Add(Me.pnlKobetu)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_M52_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnlKobetu, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlItiran.ResumeLayout(False)
        CType(Me.txtItiranDaijinHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDaijinKmk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranYayoiHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranBugyoHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranBugyoKmk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranGTankaKbnNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranTankaKbnNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranSurTaniNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranKm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu.ResumeLayout(False)
        Me.pnlKobetuBody.ResumeLayout(False)
        Me.pnlKobetuBody.PerformLayout()
        CType(Me.txtHyoumenCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_4_Tani, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_3_Tani, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_2_Tani, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_1_Tani, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdPrd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSurTaniNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTaniJur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        CType(Me.txtJurZaiTnk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurZaiTnk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurHgenTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurHgenTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurHuriTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurHuriTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurUriTnk1_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChgTnkYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurUriTnk2_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurUriTnk4_Nuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurUriTnk3_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurUriTnk3_Nuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurUriTnk4_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurUriTnk2_Nuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurUriTnk1_Nuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurHsirTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurHsirTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurUriTnk4_Nuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurUriTnk3_Nuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurUriTnk2_Nuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurUriTnk1_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurUriTnk1_Nuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurUriTnk2_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurHuriTnkNuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurUriTnk3_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurHuriTnkNuki_Bf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurUriTnk4_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu4_Kamoku.ResumeLayout(False)
        Me.pnlKobetu4_Kamoku.PerformLayout()
        CType(Me.txtDaijinKariHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDaijinKariKmk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBugyoKariHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYayoiKariHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBugyoKariKmk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYayoiKariKmk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJurHsuFl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLotFl.ResumeLayout(False)
        Me.pnlLotFl.PerformLayout()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGTankaKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTankaKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSurKanriKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGenkaHou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTanaHou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKakerituYouhi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboYoteiSurYouhi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboZaikoYouhi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKngHsuFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdNsk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdUri, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdJyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdSir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdHtu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKazeiSircd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKazeiUricd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLeadTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYoteiSur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurTaniNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlItiranHead.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.pnlItiranJoken.ResumeLayout(False)
        Me.pnlItiranJoken.PerformLayout()
        Me.grpJokenSyosai.ResumeLayout(False)
        CType(Me.txtFindSunpou1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.txtFindKeijouCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindKousyuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJoken, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cboItiranJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
