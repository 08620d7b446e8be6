''' <summary>
''' FRM_M42_001 のデザイナ部（フォームのコントロールを作り、一覧パネル・個別パネルに並べる）
''' </summary>
Partial Public Class FRM_M42_001

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.lblCurrentName = New System.Windows.Forms.Label()
        Me.btnUrl = New System.Windows.Forms.Button()
        Me.btnMail = New System.Windows.Forms.Button()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.txtItiranKm = New MiteRio.Ctl_GcColorText()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtBikou = New MiteRio.Ctl_GcColorText()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.txtSirskBnrCd = New MiteRio.Ctl_GcCdBox()
        Me.lblSirskBnrNm = New System.Windows.Forms.Label()
        Me.cboSirskSyubetu = New MiteRio.Ctl_GcColorCombo()
        Me.txtSirskKbn5 = New MiteRio.Ctl_GcColorText()
        Me.txtSirskKbn4 = New MiteRio.Ctl_GcColorText()
        Me.txtSirskKbn3 = New MiteRio.Ctl_GcColorText()
        Me.txtSirskKbn2 = New MiteRio.Ctl_GcColorText()
        Me.txtSirskKbn1 = New MiteRio.Ctl_GcColorText()
        Me.txtSihskCd = New MiteRio.Ctl_GcCdBox()
        Me.lblSihskRm = New System.Windows.Forms.Label()
        Me.lblShaSim = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblSirskKbn5 = New System.Windows.Forms.Label()
        Me.lblSirskKbn4 = New System.Windows.Forms.Label()
        Me.lblSirskKbn3 = New System.Windows.Forms.Label()
        Me.lblSirskKbn2 = New System.Windows.Forms.Label()
        Me.lblSirskKbn1 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtItiranNum = New MiteRio.Ctl_GcColorNum()
        Me.txtItiranDate = New MiteRio.Ctl_GcColorDate()
        Me.cboItiranCombo = New MiteRio.Ctl_GcColorCombo()
        Me.lblCnter = New System.Windows.Forms.Label()
        Me.SpinButton1 = New GrapeCity.Win.Editors.SpinButton()
        Me.txtTegataSite = New MiteRio.Ctl_GcColorNum()
        Me.lblYayoiHjo = New System.Windows.Forms.Label()
        Me.radSearchKm = New MiteRio.Ctl_ColorRadio()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.cboItiranKeisyoNm = New MiteRio.Ctl_GcColorCombo()
        Me.cboKeisyoNm = New MiteRio.Ctl_GcColorCombo()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txtItiranBugyoHjo = New MiteRio.Ctl_GcColorText()
        Me.txtItiranYayoiHjo = New MiteRio.Ctl_GcColorText()
        Me.lblBugyoTorisk = New System.Windows.Forms.Label()
        Me.txtBugyoTorisk = New MiteRio.Ctl_GcColorText()
        Me.txtItiranBugyoTorisk = New MiteRio.Ctl_GcColorText()
        Me.txtKaisyuCd3 = New MiteRio.Ctl_GcCdBox()
        Me.txtKaisyuCd2 = New MiteRio.Ctl_GcCdBox()
        Me.txtKaisyuCd1 = New MiteRio.Ctl_GcCdBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.btnYoteiKakunin = New System.Windows.Forms.Button()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.txtSousaiTokskCd = New MiteRio.Ctl_GcCdBox()
        Me.lblSousaiTokskRm = New System.Windows.Forms.Label()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.chkOyaFl = New MiteRio.Ctl_ColorCheck()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cboKakouPrnFl = New MiteRio.Ctl_GcColorCombo()
        Me.txtKaisyuCdTudo = New MiteRio.Ctl_GcCdBox()
        Me.lblKaisyuTudo = New System.Windows.Forms.Label()
        Me.cboSiyoKbn = New MiteRio.Ctl_GcColorCombo()
        Me.txtItiranDaijinHjo = New MiteRio.Ctl_GcColorText()
        Me.lblDaijinHjo = New System.Windows.Forms.Label()
        Me.txtDaijinHjo = New MiteRio.Ctl_GcColorText()
        Me.txtFbKozaNo = New MiteRio.Ctl_GcColorText()
        Me.lblFbfl = New System.Windows.Forms.Label()
        Me.cboFbTakoFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboFbFuriHouFl = New MiteRio.Ctl_GcColorCombo()
        Me.lblFbTesuryo = New System.Windows.Forms.Label()
        Me.txtFbTesuryo = New MiteRio.Ctl_GcColorNum()
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.pnlItiran = New System.Windows.Forms.Panel()
        Me.pnlKobetu = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblInpman = New System.Windows.Forms.Label()
        Me.txtNm1 = New MiteRio.Ctl_GcColorText()
        Me.txtFaxno = New MiteRio.Ctl_GcColorText()
        Me.txtTelno = New MiteRio.Ctl_GcColorText()
        Me.txtAdr2 = New MiteRio.Ctl_GcColorText()
        Me.txtAdr1 = New MiteRio.Ctl_GcColorText()
        Me.txtPostNo = New MiteRio.Ctl_GcColorText()
        Me.txtKm = New MiteRio.Ctl_GcColorText()
        Me.txtRm = New MiteRio.Ctl_GcColorText()
        Me.txtNm2 = New MiteRio.Ctl_GcColorText()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.lblTikuRm = New System.Windows.Forms.Label()
        Me.txtUrl = New MiteRio.Ctl_GcColorText()
        Me.txtMail = New MiteRio.Ctl_GcColorText()
        Me.txtEigTntCd = New MiteRio.Ctl_GcCdBox()
        Me.txtTikuCd = New MiteRio.Ctl_GcCdBox()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.txtKeisyoNm = New MiteRio.Ctl_GcColorText()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblMntYmd = New System.Windows.Forms.Label()
        Me.ImeComp = New GrapeCity.Win.Editors.GcIme(Me.components)
        Me.txtCd = New MiteRio.Ctl_GcCdBox()
        Me.pnlKobetuBody = New System.Windows.Forms.Panel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtItiranMstCd = New MiteRio.Ctl_GcCdBox()
        Me.spdMaster = New FarPoint.Win.Spread.FpSpread()
        Me.spdMaster_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.txtItiranStr = New MiteRio.Ctl_GcColorText()
        Me.txtItiranCd = New MiteRio.Ctl_GcColorText()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.pnlItiranHead = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtJoken = New MiteRio.Ctl_GcColorText()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtYayoiHjo = New MiteRio.Ctl_GcColorText()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.cboTesuuryoFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboSimeYmd3 = New MiteRio.Ctl_GcColorCombo()
        Me.cboSimeYmd2 = New MiteRio.Ctl_GcColorCombo()
        Me.cboSimeYmd1 = New MiteRio.Ctl_GcColorCombo()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.pnlSime = New System.Windows.Forms.Panel()
        Me.cboTaxProcFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboGenkakeFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboTaxHsuFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboTkaSyurui = New MiteRio.Ctl_GcColorCombo()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.SpinButton2 = New GrapeCity.Win.Editors.SpinButton()
        Me.txtTkaKakeRate = New MiteRio.Ctl_GcColorNum()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.cboSokudenFl = New MiteRio.Ctl_GcColorCombo()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.cboChuPrnFl = New MiteRio.Ctl_GcColorCombo()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboKngHsuFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo()
        Me.cboItiranJigyou = New MiteRio.Ctl_GcColorCombo()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.radSimeTuki = New MiteRio.Ctl_ColorRadio()
        Me.radSimeSyu = New MiteRio.Ctl_ColorRadio()
        Me.radSimeTudo = New MiteRio.Ctl_ColorRadio()
        Me.txtKozaCd = New MiteRio.Ctl_GcCdBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblKozaNm = New System.Windows.Forms.Label()
        Me.radSearchCd = New MiteRio.Ctl_ColorRadio()
        Me.radSearchNm = New MiteRio.Ctl_ColorRadio()
        Me.cboFbTesuryoFl = New MiteRio.Ctl_GcColorCombo()
        Me.txtFbKozaKn = New MiteRio.Ctl_GcColorText()
        Me.lblFbBankCd = New System.Windows.Forms.Label()
        Me.cboFbKozaSyu = New MiteRio.Ctl_GcColorCombo()
        Me.lblFbBankNm = New System.Windows.Forms.Label()
        Me.txtFbSitenKn = New MiteRio.Ctl_GcColorText()
        Me.lblFbSitenCd = New System.Windows.Forms.Label()
        Me.txtFbSitenNm = New MiteRio.Ctl_GcColorText()
        Me.lblFbSitenNm = New System.Windows.Forms.Label()
        Me.txtFbSitenCd = New MiteRio.Ctl_GcColorText()
        Me.lblFbKozaNo = New System.Windows.Forms.Label()
        Me.txtFbBankkn = New MiteRio.Ctl_GcColorText()
        Me.lblFbKozaKn = New System.Windows.Forms.Label()
        Me.txtFbBankNm = New MiteRio.Ctl_GcColorText()
        Me.lblFbTesuryoFl = New System.Windows.Forms.Label()
        Me.txtFbBankCd = New MiteRio.Ctl_GcColorText()
        Me.chkFbFl = New MiteRio.Ctl_ColorCheck()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.lblFbBankkn = New System.Windows.Forms.Label()
        Me.lblFbFuriHouFl = New System.Windows.Forms.Label()
        Me.lblFbSitenKn = New System.Windows.Forms.Label()
        Me.lblFbKozaSyu = New System.Windows.Forms.Label()
        Me.pnlKobetu_Fb = New System.Windows.Forms.Panel()
        Me.txtBikou2 = New MiteRio.Ctl_GcColorText()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtBikou3 = New MiteRio.Ctl_GcColorText()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.btnHyoji.Name = "btnHyoji"
        Me.lblCurrentName.Name = "lblCurrentName"
        Me.btnUrl.Name = "btnUrl"
        Me.btnMail.Name = "btnMail"
        Me.txtItiranKm.Name = "txtItiranKm"
        Me.Label26.Name = "Label26"
        Me.txtBikou.Name = "txtBikou"
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.txtSirskBnrCd.Name = "txtSirskBnrCd"
        Me.lblSirskBnrNm.Name = "lblSirskBnrNm"
        Me.cboSirskSyubetu.Name = "cboSirskSyubetu"
        Me.txtSirskKbn5.Name = "txtSirskKbn5"
        Me.txtSirskKbn4.Name = "txtSirskKbn4"
        Me.txtSirskKbn3.Name = "txtSirskKbn3"
        Me.txtSirskKbn2.Name = "txtSirskKbn2"
        Me.txtSirskKbn1.Name = "txtSirskKbn1"
        Me.txtSihskCd.Name = "txtSihskCd"
        Me.lblSihskRm.Name = "lblSihskRm"
        Me.lblShaSim.Name = "lblShaSim"
        Me.Panel2.Name = "Panel2"
        Me.Label6.Name = "Label6"
        Me.Label5.Name = "Label5"
        Me.Label4.Name = "Label4"
        Me.Label43.Name = "Label43"
        Me.Label9.Name = "Label9"
        Me.Label7.Name = "Label7"
        Me.Label14.Name = "Label14"
        Me.Label27.Name = "Label27"
        Me.Label23.Name = "Label23"
        Me.Label22.Name = "Label22"
        Me.Label10.Name = "Label10"
        Me.lblSirskKbn5.Name = "lblSirskKbn5"
        Me.lblSirskKbn4.Name = "lblSirskKbn4"
        Me.lblSirskKbn3.Name = "lblSirskKbn3"
        Me.lblSirskKbn2.Name = "lblSirskKbn2"
        Me.lblSirskKbn1.Name = "lblSirskKbn1"
        Me.Label36.Name = "Label36"
        Me.Label8.Name = "Label8"
        Me.Label28.Name = "Label28"
        Me.Label12.Name = "Label12"
        Me.Label11.Name = "Label11"
        Me.Label13.Name = "Label13"
        Me.Label42.Name = "Label42"
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranDate.Name = "txtItiranDate"
        Me.cboItiranCombo.Name = "cboItiranCombo"
        Me.lblCnter.Name = "lblCnter"
        Me.txtTegataSite.Name = "txtTegataSite"
        Me.lblYayoiHjo.Name = "lblYayoiHjo"
        Me.radSearchKm.Name = "radSearchKm"
        Me.cboItiranKeisyoNm.Name = "cboItiranKeisyoNm"
        Me.cboKeisyoNm.Name = "cboKeisyoNm"
        Me.Label77.Name = "Label77"
        Me.txtItiranBugyoHjo.Name = "txtItiranBugyoHjo"
        Me.txtItiranYayoiHjo.Name = "txtItiranYayoiHjo"
        Me.lblBugyoTorisk.Name = "lblBugyoTorisk"
        Me.txtBugyoTorisk.Name = "txtBugyoTorisk"
        Me.txtItiranBugyoTorisk.Name = "txtItiranBugyoTorisk"
        Me.txtKaisyuCd3.Name = "txtKaisyuCd3"
        Me.txtKaisyuCd2.Name = "txtKaisyuCd2"
        Me.txtKaisyuCd1.Name = "txtKaisyuCd1"
        Me.Label47.Name = "Label47"
        Me.Label46.Name = "Label46"
        Me.btnYoteiKakunin.Name = "btnYoteiKakunin"
        Me.Label80.Name = "Label80"
        Me.txtSousaiTokskCd.Name = "txtSousaiTokskCd"
        Me.lblSousaiTokskRm.Name = "lblSousaiTokskRm"
        Me.chkOyaFl.Name = "chkOyaFl"
        Me.Label31.Name = "Label31"
        Me.cboKakouPrnFl.Name = "cboKakouPrnFl"
        Me.txtKaisyuCdTudo.Name = "txtKaisyuCdTudo"
        Me.lblKaisyuTudo.Name = "lblKaisyuTudo"
        Me.cboSiyoKbn.Name = "cboSiyoKbn"
        Me.txtItiranDaijinHjo.Name = "txtItiranDaijinHjo"
        Me.lblDaijinHjo.Name = "lblDaijinHjo"
        Me.txtDaijinHjo.Name = "txtDaijinHjo"
        Me.txtFbKozaNo.Name = "txtFbKozaNo"
        Me.lblFbfl.Name = "lblFbfl"
        Me.cboFbTakoFl.Name = "cboFbTakoFl"
        Me.cboFbFuriHouFl.Name = "cboFbFuriHouFl"
        Me.lblFbTesuryo.Name = "lblFbTesuryo"
        Me.txtFbTesuryo.Name = "txtFbTesuryo"
        Me.pnlItiran.Name = "pnlItiran"
        Me.pnlKobetu.Name = "pnlKobetu"
        Me.Label2.Name = "Label2"
        Me.Label1.Name = "Label1"
        Me.lblInpman.Name = "lblInpman"
        Me.txtNm1.Name = "txtNm1"
        Me.txtFaxno.Name = "txtFaxno"
        Me.txtTelno.Name = "txtTelno"
        Me.txtAdr2.Name = "txtAdr2"
        Me.txtAdr1.Name = "txtAdr1"
        Me.txtPostNo.Name = "txtPostNo"
        Me.txtKm.Name = "txtKm"
        Me.txtRm.Name = "txtRm"
        Me.txtNm2.Name = "txtNm2"
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTikuRm.Name = "lblTikuRm"
        Me.txtUrl.Name = "txtUrl"
        Me.txtMail.Name = "txtMail"
        Me.txtEigTntCd.Name = "txtEigTntCd"
        Me.txtTikuCd.Name = "txtTikuCd"
        Me.lblMode.Name = "lblMode"
        Me.txtKeisyoNm.Name = "txtKeisyoNm"
        Me.Label24.Name = "Label24"
        Me.Label18.Name = "Label18"
        Me.lblMntYmd.Name = "lblMntYmd"
        Me.txtCd.Name = "txtCd"
        Me.pnlKobetuBody.Name = "pnlKobetuBody"
        Me.Label25.Name = "Label25"
        Me.txtItiranMstCd.Name = "txtItiranMstCd"
        Me.spdMaster.Name = "spdMaster"
        Me.txtItiranStr.Name = "txtItiranStr"
        Me.txtItiranCd.Name = "txtItiranCd"
        Me.lblSetumei.Name = "lblSetumei"
        Me.pnlItiranHead.Name = "pnlItiranHead"
        Me.Label17.Name = "Label17"
        Me.txtJoken.Name = "txtJoken"
        Me.Label19.Name = "Label19"
        Me.Label3.Name = "Label3"
        Me.txtYayoiHjo.Name = "txtYayoiHjo"
        Me.Label73.Name = "Label73"
        Me.Label71.Name = "Label71"
        Me.cboTesuuryoFl.Name = "cboTesuuryoFl"
        Me.cboSimeYmd3.Name = "cboSimeYmd3"
        Me.cboSimeYmd2.Name = "cboSimeYmd2"
        Me.cboSimeYmd1.Name = "cboSimeYmd1"
        Me.Label45.Name = "Label45"
        Me.pnlSime.Name = "pnlSime"
        Me.cboTaxProcFl.Name = "cboTaxProcFl"
        Me.cboGenkakeFl.Name = "cboGenkakeFl"
        Me.cboTaxHsuFl.Name = "cboTaxHsuFl"
        Me.cboTkaSyurui.Name = "cboTkaSyurui"
        Me.Label34.Name = "Label34"
        Me.Label38.Name = "Label38"
        Me.Label39.Name = "Label39"
        Me.Label40.Name = "Label40"
        Me.Label41.Name = "Label41"
        Me.Label20.Name = "Label20"
        Me.txtTkaKakeRate.Name = "txtTkaKakeRate"
        Me.Label49.Name = "Label49"
        Me.Label50.Name = "Label50"
        Me.Label51.Name = "Label51"
        Me.Label44.Name = "Label44"
        Me.cboSokudenFl.Name = "cboSokudenFl"
        Me.Label64.Name = "Label64"
        Me.cboChuPrnFl.Name = "cboChuPrnFl"
        Me.Label65.Name = "Label65"
        Me.Label15.Name = "Label15"
        Me.Label16.Name = "Label16"
        Me.Label21.Name = "Label21"
        Me.cboKngHsuFl.Name = "cboKngHsuFl"
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboItiranJigyou.Name = "cboItiranJigyou"
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.radSimeTuki.Name = "radSimeTuki"
        Me.radSimeSyu.Name = "radSimeSyu"
        Me.radSimeTudo.Name = "radSimeTudo"
        Me.txtKozaCd.Name = "txtKozaCd"
        Me.Label32.Name = "Label32"
        Me.lblKozaNm.Name = "lblKozaNm"
        Me.radSearchCd.Name = "radSearchCd"
        Me.radSearchNm.Name = "radSearchNm"
        Me.cboFbTesuryoFl.Name = "cboFbTesuryoFl"
        Me.txtFbKozaKn.Name = "txtFbKozaKn"
        Me.lblFbBankCd.Name = "lblFbBankCd"
        Me.cboFbKozaSyu.Name = "cboFbKozaSyu"
        Me.lblFbBankNm.Name = "lblFbBankNm"
        Me.txtFbSitenKn.Name = "txtFbSitenKn"
        Me.lblFbSitenCd.Name = "lblFbSitenCd"
        Me.txtFbSitenNm.Name = "txtFbSitenNm"
        Me.lblFbSitenNm.Name = "lblFbSitenNm"
        Me.txtFbSitenCd.Name = "txtFbSitenCd"
        Me.lblFbKozaNo.Name = "lblFbKozaNo"
        Me.txtFbBankkn.Name = "txtFbBankkn"
        Me.lblFbKozaKn.Name = "lblFbKozaKn"
        Me.txtFbBankNm.Name = "txtFbBankNm"
        Me.lblFbTesuryoFl.Name = "lblFbTesuryoFl"
        Me.txtFbBankCd.Name = "txtFbBankCd"
        Me.chkFbFl.Name = "chkFbFl"
        Me.Label35.Name = "Label35"
        Me.lblFbBankkn.Name = "lblFbBankkn"
        Me.lblFbFuriHouFl.Name = "lblFbFuriHouFl"
        Me.lblFbSitenKn.Name = "lblFbSitenKn"
        Me.lblFbKozaSyu.Name = "lblFbKozaSyu"
        Me.pnlKobetu_Fb.Name = "pnlKobetu_Fb"
        Me.txtBikou2.Name = "txtBikou2"
        Me.Label37.Name = "Label37"
        Me.txtBikou3.Name = "txtBikou3"
        Me.Label48.Name = "Label48"
        Me.Panel3.Name = "Panel3"
        Me.Panel1.Name = "Panel1"
        Me.Panel4.Name = "Panel4"
        Me.Panel5.Name = "Panel5"
        Me.Panel6.Name = "Panel6"
        Me.Label29.Name = "Label29"
        Me.SuspendLayout()
        Me.bgWorkerHyoji.WorkerReportsProgress = True
        Me.bgWorkerKousin.WorkerReportsProgress = True
        Me.lblFrmTitle.Text = "仕入先登録"
        '一覧パネル
        Me.spdMaster.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMaster_Sheet1})
        Me.spdMaster_Sheet1.SheetName = "Sheet1"
        Me.spdMaster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItiranHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranHead.Height = 34
        Me.Label17.SetBounds(4, 6, 60, 22)
        Me.Label17.Text = "検索条件"
        Me.pnlItiranHead.Controls.Add(Me.Label17)
        Me.txtJoken.SetBounds(70, 6, 200, 22)
        Me.pnlItiranHead.Controls.Add(Me.txtJoken)
        Me.Label19.SetBounds(276, 6, 10, 22)
        Me.pnlItiranHead.Controls.Add(Me.Label19)
        Me.radSearchCd.SetBounds(292, 6, 80, 22)
        Me.radSearchCd.Text = "コード"
        Me.pnlItiranHead.Controls.Add(Me.radSearchCd)
        Me.radSearchNm.SetBounds(378, 6, 80, 22)
        Me.radSearchNm.Text = "名称"
        Me.pnlItiranHead.Controls.Add(Me.radSearchNm)
        Me.radSearchKm.SetBounds(464, 6, 80, 22)
        Me.radSearchKm.Text = "カナ"
        Me.pnlItiranHead.Controls.Add(Me.radSearchKm)
        Me.Label3.SetBounds(550, 6, 60, 22)
        Me.Label3.Text = "事業所"
        Me.pnlItiranHead.Controls.Add(Me.Label3)
        Me.cboItiranJigyou.SetBounds(616, 6, 160, 22)
        Me.pnlItiranHead.Controls.Add(Me.cboItiranJigyou)
        Me.btnHyoji.SetBounds(782, 6, 80, 22)
        Me.btnHyoji.Text = "表示"
        Me.pnlItiranHead.Controls.Add(Me.btnHyoji)
        Me.radSearchCd.Checked = True
        Me.txtItiranKm.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranKm)
        Me.txtItiranNum.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranNum)
        Me.txtItiranDate.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranDate)
        Me.cboItiranCombo.Visible = False
        Me.pnlItiran.Controls.Add(Me.cboItiranCombo)
        Me.cboItiranKeisyoNm.Visible = False
        Me.pnlItiran.Controls.Add(Me.cboItiranKeisyoNm)
        Me.txtItiranBugyoHjo.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranBugyoHjo)
        Me.txtItiranYayoiHjo.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranYayoiHjo)
        Me.txtItiranBugyoTorisk.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranBugyoTorisk)
        Me.txtItiranDaijinHjo.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranDaijinHjo)
        Me.txtItiranMstCd.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranMstCd)
        Me.txtItiranStr.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranStr)
        Me.txtItiranCd.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranCd)
        Me.pnlItiran.Controls.Add(Me.spdMaster)
        Me.pnlItiran.Controls.Add(Me.pnlItiranHead)
        '説明パネル
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Height = 24
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        '個別パネル
        Me.pnlKobetuBody.AutoScroll = True
        Me.pnlKobetuBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKobetu.Controls.Add(Me.pnlKobetuBody)
        Me.pnlKobetu.Visible = False
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Height = 34
        Me.pnlKobetu.Controls.Add(Me.Panel2)
        Me.lblMode.SetBounds(4, 6, 250, 22)
        Me.Panel2.Controls.Add(Me.lblMode)
        Me.Label26.Text = "ｺｰﾄﾞ"
        Me.Label26.SetBounds(264, 9, 110, 20)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.txtCd.SetBounds(376, 6, 90, 22)
        Me.Panel2.Controls.Add(Me.txtCd)
        Me.lblCurrentName.SetBounds(524, 6, 250, 22)
        Me.Panel2.Controls.Add(Me.lblCurrentName)
        Me.lblCnter.SetBounds(784, 6, 250, 22)
        Me.Panel2.Controls.Add(Me.lblCnter)
        Me.lblMntYmd.SetBounds(1044, 6, 250, 22)
        Me.Panel2.Controls.Add(Me.lblMntYmd)
        Me.lblInpman.SetBounds(4, 34, 250, 22)
        Me.Panel2.Controls.Add(Me.lblInpman)
        Me.radSimeTuki.Text = "月締"
        Me.radSimeTuki.SetBounds(4, 4, 290, 22)
        Me.pnlSime.Controls.Add(Me.radSimeTuki)
        Me.radSimeSyu.Text = "週締"
        Me.radSimeSyu.SetBounds(304, 4, 290, 22)
        Me.pnlSime.Controls.Add(Me.radSimeSyu)
        Me.radSimeTudo.Text = "都度"
        Me.radSimeTudo.SetBounds(604, 4, 290, 22)
        Me.pnlSime.Controls.Add(Me.radSimeTudo)
        Me.Label6.Text = "締日1"
        Me.Label6.SetBounds(4, 35, 110, 20)
        Me.pnlSime.Controls.Add(Me.Label6)
        Me.cboSimeYmd1.SetBounds(116, 32, 180, 22)
        Me.pnlSime.Controls.Add(Me.cboSimeYmd1)
        Me.Label5.Text = "支払方法1"
        Me.Label5.SetBounds(304, 35, 110, 20)
        Me.pnlSime.Controls.Add(Me.Label5)
        Me.txtKaisyuCd1.SetBounds(416, 32, 100, 22)
        Me.pnlSime.Controls.Add(Me.txtKaisyuCd1)
        Me.Label4.Text = "締日2"
        Me.Label4.SetBounds(604, 35, 110, 20)
        Me.pnlSime.Controls.Add(Me.Label4)
        Me.cboSimeYmd2.SetBounds(716, 32, 180, 22)
        Me.pnlSime.Controls.Add(Me.cboSimeYmd2)
        Me.Label43.Text = "支払方法2"
        Me.Label43.SetBounds(4, 63, 110, 20)
        Me.pnlSime.Controls.Add(Me.Label43)
        Me.txtKaisyuCd2.SetBounds(116, 60, 100, 22)
        Me.pnlSime.Controls.Add(Me.txtKaisyuCd2)
        Me.Label9.Text = "締日3"
        Me.Label9.SetBounds(304, 63, 110, 20)
        Me.pnlSime.Controls.Add(Me.Label9)
        Me.cboSimeYmd3.SetBounds(416, 60, 180, 22)
        Me.pnlSime.Controls.Add(Me.cboSimeYmd3)
        Me.Label7.Text = "支払方法3"
        Me.Label7.SetBounds(604, 63, 110, 20)
        Me.pnlSime.Controls.Add(Me.Label7)
        Me.txtKaisyuCd3.SetBounds(716, 60, 100, 22)
        Me.pnlSime.Controls.Add(Me.txtKaisyuCd3)
        Me.Label14.Text = "支払方法(都度)"
        Me.Label14.SetBounds(4, 91, 110, 20)
        Me.pnlSime.Controls.Add(Me.Label14)
        Me.txtKaisyuCdTudo.SetBounds(116, 88, 100, 22)
        Me.lblKaisyuTudo.SetBounds(220, 91, 80, 20)
        Me.pnlSime.Controls.Add(Me.lblKaisyuTudo)
        Me.pnlSime.Controls.Add(Me.txtKaisyuCdTudo)
        Me.pnlSime.Size = New System.Drawing.Size(910, 120)
        Me.lblFbfl.SetBounds(220, 7, 80, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbfl)
        Me.chkFbFl.Text = "FB作成"
        Me.chkFbFl.SetBounds(4, 4, 290, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.chkFbFl)
        Me.lblFbBankCd.Text = "FB取引銀行番号"
        Me.lblFbBankCd.SetBounds(304, 7, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbBankCd)
        Me.txtFbBankCd.SetBounds(416, 4, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbBankCd)
        Me.lblFbBankNm.Text = "FB銀行名"
        Me.lblFbBankNm.SetBounds(604, 7, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbBankNm)
        Me.txtFbBankNm.SetBounds(716, 4, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbBankNm)
        Me.lblFbBankkn.Text = "FB銀行カナ"
        Me.lblFbBankkn.SetBounds(4, 35, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbBankkn)
        Me.txtFbBankkn.SetBounds(116, 32, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbBankkn)
        Me.lblFbSitenCd.Text = "FB銀行支店番号"
        Me.lblFbSitenCd.SetBounds(304, 35, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbSitenCd)
        Me.txtFbSitenCd.SetBounds(416, 32, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbSitenCd)
        Me.lblFbSitenNm.Text = "FB銀行支店名"
        Me.lblFbSitenNm.SetBounds(604, 35, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbSitenNm)
        Me.txtFbSitenNm.SetBounds(716, 32, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbSitenNm)
        Me.lblFbSitenKn.Text = "FB銀行支店カナ"
        Me.lblFbSitenKn.SetBounds(4, 63, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbSitenKn)
        Me.txtFbSitenKn.SetBounds(116, 60, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbSitenKn)
        Me.lblFbKozaNo.Text = "FB口座番号"
        Me.lblFbKozaNo.SetBounds(304, 63, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbKozaNo)
        Me.txtFbKozaNo.SetBounds(416, 60, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbKozaNo)
        Me.lblFbKozaSyu.Text = "FB口座種別"
        Me.lblFbKozaSyu.SetBounds(604, 63, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbKozaSyu)
        Me.cboFbKozaSyu.SetBounds(716, 60, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.cboFbKozaSyu)
        Me.lblFbKozaKn.Text = "FB口座名義カナ"
        Me.lblFbKozaKn.SetBounds(4, 91, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbKozaKn)
        Me.txtFbKozaKn.SetBounds(116, 88, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbKozaKn)
        Me.Label27.Text = "自社口座との関係"
        Me.Label27.SetBounds(304, 91, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.Label27)
        Me.cboFbTakoFl.SetBounds(416, 88, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.cboFbTakoFl)
        Me.lblFbTesuryoFl.Text = "FB手数料計算区分"
        Me.lblFbTesuryoFl.SetBounds(604, 91, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbTesuryoFl)
        Me.cboFbTesuryoFl.SetBounds(716, 88, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.cboFbTesuryoFl)
        Me.lblFbTesuryo.Text = "FB手数料"
        Me.lblFbTesuryo.SetBounds(4, 119, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbTesuryo)
        Me.txtFbTesuryo.SetBounds(116, 116, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbTesuryo)
        Me.lblFbFuriHouFl.Text = "FB振込方法"
        Me.lblFbFuriHouFl.SetBounds(304, 119, 110, 20)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbFuriHouFl)
        Me.cboFbFuriHouFl.SetBounds(416, 116, 180, 22)
        Me.pnlKobetu_Fb.Controls.Add(Me.cboFbFuriHouFl)
        Me.pnlKobetu_Fb.Size = New System.Drawing.Size(910, 148)
        Me.pnlSime.Location = New System.Drawing.Point(4, 484)
        Me.pnlKobetuBody.Controls.Add(Me.pnlSime)
        Me.pnlKobetu_Fb.Location = New System.Drawing.Point(4, 612)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu_Fb)
        Me.lblShaSim.SetBounds(4, 4, 290, 22)
        Me.pnlKobetuBody.Controls.Add(Me.lblShaSim)
        Me.Label23.Text = "名称１"
        Me.Label23.SetBounds(304, 7, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label23)
        Me.txtNm1.SetBounds(416, 4, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtNm1)
        Me.Label22.Text = "名称２"
        Me.Label22.SetBounds(604, 7, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label22)
        Me.txtNm2.SetBounds(716, 4, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtNm2)
        Me.Label10.Text = "敬称"
        Me.Label10.SetBounds(4, 35, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label10)
        Me.cboKeisyoNm.SetBounds(116, 32, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboKeisyoNm)
        Me.Label36.Text = "敬称"
        Me.Label36.SetBounds(304, 35, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label36)
        Me.txtKeisyoNm.SetBounds(416, 32, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtKeisyoNm)
        Me.Label8.Text = "略名"
        Me.Label8.SetBounds(604, 35, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label8)
        Me.txtRm.SetBounds(716, 32, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtRm)
        Me.Label28.Text = "カナ"
        Me.Label28.SetBounds(4, 63, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label28)
        Me.txtKm.SetBounds(116, 60, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtKm)
        Me.Label12.Text = "郵便番号"
        Me.Label12.SetBounds(304, 63, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label12)
        Me.txtPostNo.SetBounds(416, 60, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtPostNo)
        Me.Label11.Text = "住所１"
        Me.Label11.SetBounds(604, 63, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label11)
        Me.txtAdr1.SetBounds(716, 60, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtAdr1)
        Me.Label13.Text = "住所２"
        Me.Label13.SetBounds(4, 91, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label13)
        Me.txtAdr2.SetBounds(116, 88, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtAdr2)
        Me.Label42.Text = "電話番号"
        Me.Label42.SetBounds(304, 91, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label42)
        Me.txtTelno.SetBounds(416, 88, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTelno)
        Me.Label77.Text = "FAX"
        Me.Label77.SetBounds(604, 91, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label77)
        Me.txtFaxno.SetBounds(716, 88, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtFaxno)
        Me.Label47.Text = "メール"
        Me.Label47.SetBounds(4, 119, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label47)
        Me.txtMail.SetBounds(116, 116, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtMail)
        Me.Label46.Text = "URL"
        Me.Label46.SetBounds(304, 119, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label46)
        Me.txtUrl.SetBounds(416, 116, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtUrl)
        Me.Label80.Text = "備考"
        Me.Label80.SetBounds(604, 119, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label80)
        Me.txtBikou.SetBounds(716, 116, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtBikou)
        Me.Label31.Text = "備考2"
        Me.Label31.SetBounds(4, 147, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label31)
        Me.txtBikou2.SetBounds(116, 144, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtBikou2)
        Me.Label2.Text = "備考3"
        Me.Label2.SetBounds(304, 147, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label2)
        Me.txtBikou3.SetBounds(416, 144, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtBikou3)
        Me.lblSirskKbn1.Text = "仕入先区分1"
        Me.lblSirskKbn1.SetBounds(604, 147, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSirskKbn1)
        Me.txtSirskKbn1.SetBounds(716, 144, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtSirskKbn1)
        Me.lblSirskKbn2.Text = "仕入先区分2"
        Me.lblSirskKbn2.SetBounds(4, 175, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSirskKbn2)
        Me.txtSirskKbn2.SetBounds(116, 172, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtSirskKbn2)
        Me.lblSirskKbn3.Text = "仕入先区分3"
        Me.lblSirskKbn3.SetBounds(304, 175, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSirskKbn3)
        Me.txtSirskKbn3.SetBounds(416, 172, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtSirskKbn3)
        Me.lblSirskKbn4.Text = "仕入先区分4"
        Me.lblSirskKbn4.SetBounds(604, 175, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSirskKbn4)
        Me.txtSirskKbn4.SetBounds(716, 172, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtSirskKbn4)
        Me.lblSirskKbn5.Text = "仕入先区分5"
        Me.lblSirskKbn5.SetBounds(4, 203, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSirskKbn5)
        Me.txtSirskKbn5.SetBounds(116, 200, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtSirskKbn5)
        Me.Label1.Text = "事業所"
        Me.Label1.SetBounds(304, 203, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label1)
        Me.cboJigyou.SetBounds(416, 200, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboJigyou)
        Me.Label24.Text = "仕入先分類"
        Me.Label24.SetBounds(604, 203, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label24)
        Me.txtSirskBnrCd.SetBounds(716, 200, 100, 22)
        Me.lblSirskBnrNm.SetBounds(820, 203, 80, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSirskBnrNm)
        Me.pnlKobetuBody.Controls.Add(Me.txtSirskBnrCd)
        Me.Label18.Text = "営業担当"
        Me.Label18.SetBounds(4, 231, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label18)
        Me.txtEigTntCd.SetBounds(116, 228, 100, 22)
        Me.lblTanRm.SetBounds(220, 231, 80, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTanRm)
        Me.pnlKobetuBody.Controls.Add(Me.txtEigTntCd)
        Me.Label25.Text = "仕入先種別"
        Me.Label25.SetBounds(304, 231, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label25)
        Me.cboSirskSyubetu.SetBounds(416, 228, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboSirskSyubetu)
        Me.Label73.Text = "地区"
        Me.Label73.SetBounds(604, 231, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label73)
        Me.txtTikuCd.SetBounds(716, 228, 100, 22)
        Me.lblTikuRm.SetBounds(820, 231, 80, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTikuRm)
        Me.pnlKobetuBody.Controls.Add(Me.txtTikuCd)
        Me.chkOyaFl.Text = "支払先として使用"
        Me.chkOyaFl.SetBounds(4, 256, 290, 22)
        Me.pnlKobetuBody.Controls.Add(Me.chkOyaFl)
        Me.Label71.Text = "支払先"
        Me.Label71.SetBounds(304, 259, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label71)
        Me.txtSihskCd.SetBounds(416, 256, 100, 22)
        Me.lblSihskRm.SetBounds(520, 259, 80, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSihskRm)
        Me.pnlKobetuBody.Controls.Add(Me.txtSihskCd)
        Me.Label45.Text = "税処理区分"
        Me.Label45.SetBounds(604, 259, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label45)
        Me.cboTaxProcFl.SetBounds(716, 256, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboTaxProcFl)
        Me.Label34.Text = "現掛区分"
        Me.Label34.SetBounds(4, 287, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label34)
        Me.cboGenkakeFl.SetBounds(116, 284, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboGenkakeFl)
        Me.Label38.Text = "税端数区分"
        Me.Label38.SetBounds(304, 287, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label38)
        Me.cboTaxHsuFl.SetBounds(416, 284, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboTaxHsuFl)
        Me.Label39.Text = "金額端数区分"
        Me.Label39.SetBounds(604, 287, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label39)
        Me.cboKngHsuFl.SetBounds(716, 284, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboKngHsuFl)
        Me.Label40.Text = "単価種類"
        Me.Label40.SetBounds(4, 315, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label40)
        Me.cboTkaSyurui.SetBounds(116, 312, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboTkaSyurui)
        Me.Label41.Text = "単価掛率"
        Me.Label41.SetBounds(304, 315, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label41)
        Me.txtTkaKakeRate.SetBounds(416, 312, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTkaKakeRate)
        Me.Label20.Text = "発注加工指示書種類"
        Me.Label20.SetBounds(604, 315, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label20)
        Me.cboKakouPrnFl.SetBounds(716, 312, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboKakouPrnFl)
        Me.Label49.Text = "注文書種類"
        Me.Label49.SetBounds(4, 343, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label49)
        Me.cboChuPrnFl.SetBounds(116, 340, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboChuPrnFl)
        Me.Label50.Text = "即時発行区分"
        Me.Label50.SetBounds(304, 343, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label50)
        Me.cboSokudenFl.SetBounds(416, 340, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboSokudenFl)
        Me.Label51.Text = "手数料"
        Me.Label51.SetBounds(604, 343, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label51)
        Me.cboTesuuryoFl.SetBounds(716, 340, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboTesuuryoFl)
        Me.Label44.Text = "手形ｻｲﾄ"
        Me.Label44.SetBounds(4, 371, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label44)
        Me.txtTegataSite.SetBounds(116, 368, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTegataSite)
        Me.Label64.Text = "取引口座"
        Me.Label64.SetBounds(304, 371, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label64)
        Me.txtKozaCd.SetBounds(416, 368, 100, 22)
        Me.lblKozaNm.SetBounds(520, 371, 80, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblKozaNm)
        Me.pnlKobetuBody.Controls.Add(Me.txtKozaCd)
        Me.Label65.Text = "相殺得意先"
        Me.Label65.SetBounds(604, 371, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label65)
        Me.txtSousaiTokskCd.SetBounds(716, 368, 100, 22)
        Me.lblSousaiTokskRm.SetBounds(820, 371, 80, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSousaiTokskRm)
        Me.pnlKobetuBody.Controls.Add(Me.txtSousaiTokskCd)
        Me.lblYayoiHjo.Text = "弥生補助"
        Me.lblYayoiHjo.SetBounds(4, 399, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblYayoiHjo)
        Me.txtYayoiHjo.SetBounds(116, 396, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtYayoiHjo)
        Me.lblDaijinHjo.Text = "大臣補助"
        Me.lblDaijinHjo.SetBounds(304, 399, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblDaijinHjo)
        Me.txtDaijinHjo.SetBounds(416, 396, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtDaijinHjo)
        Me.lblBugyoTorisk.Text = "奉行取引先"
        Me.lblBugyoTorisk.SetBounds(604, 399, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblBugyoTorisk)
        Me.txtBugyoTorisk.SetBounds(716, 396, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtBugyoTorisk)
        Me.Label15.Text = "使用区分"
        Me.Label15.SetBounds(4, 427, 110, 20)
        Me.pnlKobetuBody.Controls.Add(Me.Label15)
        Me.cboSiyoKbn.SetBounds(116, 424, 180, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboSiyoKbn)
        Me.btnUrl.Text = "URL"
        Me.btnUrl.SetBounds(304, 424, 290, 22)
        Me.pnlKobetuBody.Controls.Add(Me.btnUrl)
        Me.btnMail.Text = "メール"
        Me.btnMail.SetBounds(604, 424, 290, 22)
        Me.pnlKobetuBody.Controls.Add(Me.btnMail)
        Me.btnYoteiKakunin.Text = "予定確認"
        Me.btnYoteiKakunin.SetBounds(4, 452, 290, 22)
        Me.pnlKobetuBody.Controls.Add(Me.btnYoteiKakunin)
        Me.Panel3.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel3)
        Me.Panel1.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel1)
        Me.Panel4.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel4)
        Me.Panel5.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel5)
        Me.Panel6.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel6)
        Me.Label16.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label16)
        Me.Label21.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label21)
        Me.Label32.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label32)
        Me.Label35.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label35)
        Me.Label37.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label37)
        Me.Label48.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label48)
        Me.Label29.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label29)
        Me.txtCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtCd.orgNeedValidCheck = False
        Me.txtEigTntCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtEigTntCd.orgLabelRm = Me.lblTanRm
        Me.txtTikuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tiku
        Me.txtTikuCd.orgLabelRm = Me.lblTikuRm
        Me.txtSirskBnrCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.SirskBnr
        Me.txtSirskBnrCd.orgLabelRm = Me.lblSirskBnrNm
        Me.txtSihskCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Sihsk
        Me.txtSihskCd.orgLabelRm = Me.lblSihskRm
        Me.txtKozaCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Koza
        Me.txtKozaCd.orgLabelRm = Me.lblKozaNm
        Me.txtSousaiTokskCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtSousaiTokskCd.orgLabelRm = Me.lblSousaiTokskRm
        Me.txtKaisyuCd1.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd2.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd3.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCdTudo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCdTudo.orgLabelRm = Me.lblKaisyuTudo
        Me.Ani_ProgressRev1.Visible = False
        'フォーム
        Me.ClientSize = New System.Drawing.Size(1260, 760)
        Me.pnl1.Controls.Add(Me.pnlItiran)
        Me.Controls.Add(Me.pnlKobetu)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Controls.Add(Me.Ani_ProgressRev1)
        Me.Name = "FRM_M42_001"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
