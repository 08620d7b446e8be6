Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProcessingInputForm))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1630, 32)
        Me.lblSetumei.TabIndex = 23
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProcessingInputForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1630, 696)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Controls.Add(Me.pnlSokuden)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 558)
        Me.Name = "FRM_D65_001"
        Me.Text = C_GAMEN_NAME
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSokuden, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.pnlKey.ResumeLayout(False)
        CType(Me.txtSirskNm2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirskNm1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSirskCd,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.OrderNoTextBox,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtDenNo,System.ComponentModel.ISupportInitialize).EndInit
        Me.grpHd.ResumeLayout(False)
        Me.pnlHd.ResumeLayout(False)
        Me.pnlHd.PerformLayout
        Me.Panel1.ResumeLayout(False)
        CType(Me.txtNounyuNm2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtNounyuNm1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtNounyuCd,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlHdLine_3.ResumeLayout(False)
        Me.pnlHdLine_3.PerformLayout
        CType(Me.txtGotantou,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtTanCd,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlHdLine_2.ResumeLayout(False)
        CType(Me.txtFinYmd,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.DeliveryDateBox,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlHdLine_1.ResumeLayout(False)
        Me.pnlHdLine_1.PerformLayout
        CType(Me.txtDenYmd,System.ComponentModel.ISupportInitialize).EndInit
        Me.InventoryTypePanel.ResumeLayout(False)
        Me.InventoryTypePanel.PerformLayout
        CType(Me.txtKakouSyuCd,System.ComponentModel.ISupportInitialize).EndInit
        Me.KakouFlPanel.ResumeLayout(False)
        Me.KakouFlPanel.PerformLayout
        Me.mnuSpd.ResumeLayout(False)
        CType(Me.txtZai_Genka_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gentanka_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Jur_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Insu_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou4_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou2_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou1_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Genka_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gentanka_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Jur_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Insu_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou4_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou2_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou1_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Genka_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gentanka_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Jur_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Insu_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou4_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou2_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou1_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Genka_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gentanka_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Jur_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Insu_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou4_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou2_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou1_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Genka_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gentanka_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Jur_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Insu_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou4_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou2_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Sunpou1_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gno_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gno_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gno_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gno_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Gno_1,System.ComponentModel.ISupportInitialize).EndInit
        Me.StockGroup.ResumeLayout(False)
        Me.StockPanel.ResumeLayout(False)
        CType(Me.Ctl_GcColorText2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinCd_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinCd_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinCd_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinCd_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinCd_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoCd_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoCd_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoCd_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoCd_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoCd_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText16,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText11,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotRenban_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoRm_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Bikou_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_GtankaKbn_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.SpecificationBox,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinNm_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotNo_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LineNo_5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotRenban_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoRm_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Bikou_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_GtankaKbn_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Kikaku_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinNm_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotNo_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LineNo_4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotRenban_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoRm_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Bikou_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_GtankaKbn_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.SpecificationThird,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinNm_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotNo_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LineNo_3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotRenban_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoRm_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Bikou_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_GtankaKbn_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.SpecificationSecond,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinNm_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotNo_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LineNo_2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText67,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotRenban_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText66,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_SoukoRm_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText65,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Bikou_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText64,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText63,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText62,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_GtankaKbn_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText61,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText10,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText8,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText7,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_Kikaku_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_HinNm_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Ctl_GcColorText1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LotNo_1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtZai_LineNo_1,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlBd_Total.ResumeLayout(False)
        CType(Me.txtScrapGenka,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtScrapGentanka,System.ComponentModel.ISupportInitialize).EndInit
        Me.BundleSpeedPanel.ResumeLayout(False)
        CType(Me.txtEditorStr_Cd,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboEditor_Tani,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboEditor_Hinsyu,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboEditor_Denku,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtEditorYmd,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtEditorNum,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtEditorStr_Nm,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.DetailSpread,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.spd1_Main,System.ComponentModel.ISupportInitialize).EndInit
        Me.BundleGroup.ResumeLayout(False)
        Me.pnlSokuden.ResumeLayout(False)
        Me.pnlSokuden.PerformLayout
        Me.pnlSetumei.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
