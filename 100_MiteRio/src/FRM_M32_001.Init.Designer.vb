''' <summary>
''' FRM_M32_001 のデザイナ部（フォームのコントロールを作り、一覧パネル・個別パネルに並べる）
''' </summary>
Partial Public Class FRM_M32_001

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnUrl = New System.Windows.Forms.Button()
        Me.btnMail = New System.Windows.Forms.Button()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.txtItiranKm = New MiteRio.Ctl_GcColorText()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtBikou = New MiteRio.Ctl_GcColorText()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.txtTokskBnrCd = New MiteRio.Ctl_GcCdBox()
        Me.lblTokskBnrNm = New System.Windows.Forms.Label()
        Me.cboTokskSyubetu = New MiteRio.Ctl_GcColorCombo()
        Me.txtTokskKbn5 = New MiteRio.Ctl_GcColorText()
        Me.txtTokskKbn4 = New MiteRio.Ctl_GcColorText()
        Me.txtTokskKbn3 = New MiteRio.Ctl_GcColorText()
        Me.txtTokskKbn2 = New MiteRio.Ctl_GcColorText()
        Me.txtTokskKbn1 = New MiteRio.Ctl_GcColorText()
        Me.txtSeqskCd = New MiteRio.Ctl_GcCdBox()
        Me.lblSeqskRm = New System.Windows.Forms.Label()
        Me.lblSeiqSim = New System.Windows.Forms.Label()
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
        Me.lblTokskKbn5 = New System.Windows.Forms.Label()
        Me.lblTokskKbn4 = New System.Windows.Forms.Label()
        Me.lblTokskKbn3 = New System.Windows.Forms.Label()
        Me.lblTokskKbn2 = New System.Windows.Forms.Label()
        Me.lblTokskKbn1 = New System.Windows.Forms.Label()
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
        Me.cboTaxProcFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboGenkakeFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboTaxHsuFl = New MiteRio.Ctl_GcColorCombo()
        Me.radSimeSyu = New MiteRio.Ctl_ColorRadio()
        Me.radSimeTudo = New MiteRio.Ctl_ColorRadio()
        Me.radSearchKm = New MiteRio.Ctl_ColorRadio()
        Me.radSearchCd = New MiteRio.Ctl_ColorRadio()
        Me.radSearchNm = New MiteRio.Ctl_ColorRadio()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.cboKeisyoNm = New MiteRio.Ctl_GcColorCombo()
        Me.cboItiranKeisyoNm = New MiteRio.Ctl_GcColorCombo()
        Me.lblCnter = New System.Windows.Forms.Label()
        Me.cboChuketM = New MiteRio.Ctl_GcColorCombo()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cboChuketD = New MiteRio.Ctl_GcColorCombo()
        Me.cboHonketD = New MiteRio.Ctl_GcColorCombo()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.cboHonketM = New MiteRio.Ctl_GcColorCombo()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtItiranBugyoHjo = New MiteRio.Ctl_GcColorText()
        Me.txtItiranYayoiHjo = New MiteRio.Ctl_GcColorText()
        Me.txtBugyoTorisk = New MiteRio.Ctl_GcColorText()
        Me.lblBugyoTorisk = New System.Windows.Forms.Label()
        Me.txtItiranBugyoTorisk = New MiteRio.Ctl_GcColorText()
        Me.txtKaisyuCd1 = New MiteRio.Ctl_GcCdBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.txtSousaiSirskCd = New MiteRio.Ctl_GcCdBox()
        Me.lblSousaiSirskRm = New System.Windows.Forms.Label()
        Me.txtKaisyuCd3 = New MiteRio.Ctl_GcCdBox()
        Me.txtKaisyuCd2 = New MiteRio.Ctl_GcCdBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtHonketKaisyuCd = New MiteRio.Ctl_GcCdBox()
        Me.txtChuketKaisyuCd = New MiteRio.Ctl_GcCdBox()
        Me.btnYoteiKakunin = New System.Windows.Forms.Button()
        Me.txtYsn_t_gak = New MiteRio.Ctl_GcColorNum()
        Me.txtYsn_r_gak = New MiteRio.Ctl_GcColorNum()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtYsn_r_day = New MiteRio.Ctl_GcColorDate()
        Me.txtYsn_t_day = New MiteRio.Ctl_GcColorDate()
        Me.txtItiranYmd = New MiteRio.Ctl_GcColorDate()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.Label57 = New System.Windows.Forms.Label()
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.chkOyaFl = New MiteRio.Ctl_ColorCheck()
        Me.lblKaisyuTudo = New System.Windows.Forms.Label()
        Me.txtKaisyuCdTudo = New MiteRio.Ctl_GcCdBox()
        Me.cboSiyoKbn = New MiteRio.Ctl_GcColorCombo()
        Me.lblSeiqKakutei = New System.Windows.Forms.Label()
        Me.cboNyukinGrpKbn = New MiteRio.Ctl_GcColorCombo()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.cboItiranNyukinGrpKbn = New MiteRio.Ctl_GcColorCombo()
        Me.lblDaijinHjo = New System.Windows.Forms.Label()
        Me.txtDaijinHjo = New MiteRio.Ctl_GcColorText()
        Me.txtItiranDaijinHjo = New MiteRio.Ctl_GcColorText()
        Me.txtTokskRankCd = New MiteRio.Ctl_GcCdBox()
        Me.lblTokskRank = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtBikou3 = New MiteRio.Ctl_GcColorText()
        Me.txtBikou2 = New MiteRio.Ctl_GcColorText()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.pnlFurikae = New System.Windows.Forms.Panel()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.chkJidoHikiYouhi = New MiteRio.Ctl_ColorCheck()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.pnlJidoHikiKozaFl = New System.Windows.Forms.Panel()
        Me.radJidoHikiKozaFl_KozaCd = New MiteRio.Ctl_ColorRadio()
        Me.radJidoHikiKozaFl_Toksk = New MiteRio.Ctl_ColorRadio()
        Me.pnlJidoKozaSyu = New System.Windows.Forms.Panel()
        Me.radJidoKozaSyu_Toza = New MiteRio.Ctl_ColorRadio()
        Me.radJidoKozaSyu_Futu = New MiteRio.Ctl_ColorRadio()
        Me.Label85 = New System.Windows.Forms.Label()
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
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.lblCurrentName = New System.Windows.Forms.Label()
        Me.cboKngHsuFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboTkaSyurui = New MiteRio.Ctl_GcColorCombo()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.lblSoufu = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtSoufuCd = New MiteRio.Ctl_GcCdBox()
        Me.lblSoufuRm = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtTkaKakeRate = New MiteRio.Ctl_GcColorNum()
        Me.lblUnsou = New System.Windows.Forms.Label()
        Me.txtTegataSite = New MiteRio.Ctl_GcColorNum()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.lblYayoiHjo = New System.Windows.Forms.Label()
        Me.cboSokudenFl = New MiteRio.Ctl_GcColorCombo()
        Me.txtYayoiHjo = New MiteRio.Ctl_GcColorText()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.cboNhnPrnFl = New MiteRio.Ctl_GcColorCombo()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.cboSekPrnFl = New MiteRio.Ctl_GcColorCombo()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.cboTesuuryoFl = New MiteRio.Ctl_GcColorCombo()
        Me.cboSimeYmd3 = New MiteRio.Ctl_GcColorCombo()
        Me.cboSimeYmd2 = New MiteRio.Ctl_GcColorCombo()
        Me.cboSimeYmd1 = New MiteRio.Ctl_GcColorCombo()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.pnlSime = New System.Windows.Forms.Panel()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtUnsouCd = New MiteRio.Ctl_GcCdBox()
        Me.lblUnsouRm = New System.Windows.Forms.Label()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.txtKeisyoNm = New MiteRio.Ctl_GcColorText()
        Me.cboItiranJigyou = New MiteRio.Ctl_GcColorCombo()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo()
        Me.txtKozaCd = New MiteRio.Ctl_GcCdBox()
        Me.lblKozaNm = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.radSimeTuki = New MiteRio.Ctl_ColorRadio()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txtJidoMeigi = New MiteRio.Ctl_GcColorText()
        Me.txtJidoKozaNo = New MiteRio.Ctl_GcColorText()
        Me.txtJidoSitenNm = New MiteRio.Ctl_GcColorText()
        Me.txtJidoSitenCd = New MiteRio.Ctl_GcColorText()
        Me.txtJidoBankNm = New MiteRio.Ctl_GcColorText()
        Me.txtJidoBankCd = New MiteRio.Ctl_GcColorText()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.txtIraininNm = New MiteRio.Ctl_GcColorText()
        Me.lblTitle_IraininNm = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnUrl.Name = "btnUrl"
        Me.btnMail.Name = "btnMail"
        Me.txtItiranKm.Name = "txtItiranKm"
        Me.Label26.Name = "Label26"
        Me.txtBikou.Name = "txtBikou"
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.txtTokskBnrCd.Name = "txtTokskBnrCd"
        Me.lblTokskBnrNm.Name = "lblTokskBnrNm"
        Me.cboTokskSyubetu.Name = "cboTokskSyubetu"
        Me.txtTokskKbn5.Name = "txtTokskKbn5"
        Me.txtTokskKbn4.Name = "txtTokskKbn4"
        Me.txtTokskKbn3.Name = "txtTokskKbn3"
        Me.txtTokskKbn2.Name = "txtTokskKbn2"
        Me.txtTokskKbn1.Name = "txtTokskKbn1"
        Me.txtSeqskCd.Name = "txtSeqskCd"
        Me.lblSeqskRm.Name = "lblSeqskRm"
        Me.lblSeiqSim.Name = "lblSeiqSim"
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
        Me.lblTokskKbn5.Name = "lblTokskKbn5"
        Me.lblTokskKbn4.Name = "lblTokskKbn4"
        Me.lblTokskKbn3.Name = "lblTokskKbn3"
        Me.lblTokskKbn2.Name = "lblTokskKbn2"
        Me.lblTokskKbn1.Name = "lblTokskKbn1"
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
        Me.cboTaxProcFl.Name = "cboTaxProcFl"
        Me.cboGenkakeFl.Name = "cboGenkakeFl"
        Me.cboTaxHsuFl.Name = "cboTaxHsuFl"
        Me.radSimeSyu.Name = "radSimeSyu"
        Me.radSimeTudo.Name = "radSimeTudo"
        Me.radSearchKm.Name = "radSearchKm"
        Me.radSearchCd.Name = "radSearchCd"
        Me.radSearchNm.Name = "radSearchNm"
        Me.Label32.Name = "Label32"
        Me.cboKeisyoNm.Name = "cboKeisyoNm"
        Me.cboItiranKeisyoNm.Name = "cboItiranKeisyoNm"
        Me.lblCnter.Name = "lblCnter"
        Me.cboChuketM.Name = "cboChuketM"
        Me.Label35.Name = "Label35"
        Me.Label37.Name = "Label37"
        Me.cboChuketD.Name = "cboChuketD"
        Me.cboHonketD.Name = "cboHonketD"
        Me.Label77.Name = "Label77"
        Me.Label78.Name = "Label78"
        Me.cboHonketM.Name = "cboHonketM"
        Me.Label79.Name = "Label79"
        Me.txtItiranBugyoHjo.Name = "txtItiranBugyoHjo"
        Me.txtItiranYayoiHjo.Name = "txtItiranYayoiHjo"
        Me.txtBugyoTorisk.Name = "txtBugyoTorisk"
        Me.lblBugyoTorisk.Name = "lblBugyoTorisk"
        Me.txtItiranBugyoTorisk.Name = "txtItiranBugyoTorisk"
        Me.txtKaisyuCd1.Name = "txtKaisyuCd1"
        Me.Label80.Name = "Label80"
        Me.txtSousaiSirskCd.Name = "txtSousaiSirskCd"
        Me.lblSousaiSirskRm.Name = "lblSousaiSirskRm"
        Me.txtKaisyuCd3.Name = "txtKaisyuCd3"
        Me.txtKaisyuCd2.Name = "txtKaisyuCd2"
        Me.Label47.Name = "Label47"
        Me.Label46.Name = "Label46"
        Me.Label54.Name = "Label54"
        Me.Label48.Name = "Label48"
        Me.txtHonketKaisyuCd.Name = "txtHonketKaisyuCd"
        Me.txtChuketKaisyuCd.Name = "txtChuketKaisyuCd"
        Me.btnYoteiKakunin.Name = "btnYoteiKakunin"
        Me.txtYsn_t_gak.Name = "txtYsn_t_gak"
        Me.txtYsn_r_gak.Name = "txtYsn_r_gak"
        Me.Label31.Name = "Label31"
        Me.Label56.Name = "Label56"
        Me.Label55.Name = "Label55"
        Me.txtYsn_r_day.Name = "txtYsn_r_day"
        Me.txtYsn_t_day.Name = "txtYsn_t_day"
        Me.txtItiranYmd.Name = "txtItiranYmd"
        Me.Label57.Name = "Label57"
        Me.Label58.Name = "Label58"
        Me.chkOyaFl.Name = "chkOyaFl"
        Me.lblKaisyuTudo.Name = "lblKaisyuTudo"
        Me.txtKaisyuCdTudo.Name = "txtKaisyuCdTudo"
        Me.cboSiyoKbn.Name = "cboSiyoKbn"
        Me.lblSeiqKakutei.Name = "lblSeiqKakutei"
        Me.cboNyukinGrpKbn.Name = "cboNyukinGrpKbn"
        Me.Label75.Name = "Label75"
        Me.cboItiranNyukinGrpKbn.Name = "cboItiranNyukinGrpKbn"
        Me.lblDaijinHjo.Name = "lblDaijinHjo"
        Me.txtDaijinHjo.Name = "txtDaijinHjo"
        Me.txtItiranDaijinHjo.Name = "txtItiranDaijinHjo"
        Me.txtTokskRankCd.Name = "txtTokskRankCd"
        Me.lblTokskRank.Name = "lblTokskRank"
        Me.Label59.Name = "Label59"
        Me.txtBikou3.Name = "txtBikou3"
        Me.txtBikou2.Name = "txtBikou2"
        Me.Label61.Name = "Label61"
        Me.Label60.Name = "Label60"
        Me.pnlFurikae.Name = "pnlFurikae"
        Me.Label82.Name = "Label82"
        Me.chkJidoHikiYouhi.Name = "chkJidoHikiYouhi"
        Me.Label92.Name = "Label92"
        Me.pnlJidoHikiKozaFl.Name = "pnlJidoHikiKozaFl"
        Me.radJidoHikiKozaFl_KozaCd.Name = "radJidoHikiKozaFl_KozaCd"
        Me.radJidoHikiKozaFl_Toksk.Name = "radJidoHikiKozaFl_Toksk"
        Me.pnlJidoKozaSyu.Name = "pnlJidoKozaSyu"
        Me.radJidoKozaSyu_Toza.Name = "radJidoKozaSyu_Toza"
        Me.radJidoKozaSyu_Futu.Name = "radJidoKozaSyu_Futu"
        Me.Label85.Name = "Label85"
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
        Me.btnHyoji.Name = "btnHyoji"
        Me.lblCurrentName.Name = "lblCurrentName"
        Me.cboKngHsuFl.Name = "cboKngHsuFl"
        Me.cboTkaSyurui.Name = "cboTkaSyurui"
        Me.Label34.Name = "Label34"
        Me.lblSoufu.Name = "lblSoufu"
        Me.Label38.Name = "Label38"
        Me.Label39.Name = "Label39"
        Me.txtSoufuCd.Name = "txtSoufuCd"
        Me.lblSoufuRm.Name = "lblSoufuRm"
        Me.Label40.Name = "Label40"
        Me.Label41.Name = "Label41"
        Me.Label20.Name = "Label20"
        Me.txtTkaKakeRate.Name = "txtTkaKakeRate"
        Me.lblUnsou.Name = "lblUnsou"
        Me.txtTegataSite.Name = "txtTegataSite"
        Me.Label44.Name = "Label44"
        Me.lblYayoiHjo.Name = "lblYayoiHjo"
        Me.cboSokudenFl.Name = "cboSokudenFl"
        Me.txtYayoiHjo.Name = "txtYayoiHjo"
        Me.Label64.Name = "Label64"
        Me.cboNhnPrnFl.Name = "cboNhnPrnFl"
        Me.Label65.Name = "Label65"
        Me.cboSekPrnFl.Name = "cboSekPrnFl"
        Me.Label66.Name = "Label66"
        Me.Label73.Name = "Label73"
        Me.Label71.Name = "Label71"
        Me.cboTesuuryoFl.Name = "cboTesuuryoFl"
        Me.cboSimeYmd3.Name = "cboSimeYmd3"
        Me.cboSimeYmd2.Name = "cboSimeYmd2"
        Me.cboSimeYmd1.Name = "cboSimeYmd1"
        Me.Label45.Name = "Label45"
        Me.pnlSime.Name = "pnlSime"
        Me.Label49.Name = "Label49"
        Me.Label50.Name = "Label50"
        Me.Label53.Name = "Label53"
        Me.Label51.Name = "Label51"
        Me.Label52.Name = "Label52"
        Me.Label15.Name = "Label15"
        Me.Label16.Name = "Label16"
        Me.Label29.Name = "Label29"
        Me.txtUnsouCd.Name = "txtUnsouCd"
        Me.lblUnsouRm.Name = "lblUnsouRm"
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.txtKeisyoNm.Name = "txtKeisyoNm"
        Me.cboItiranJigyou.Name = "cboItiranJigyou"
        Me.cboJigyou.Name = "cboJigyou"
        Me.txtKozaCd.Name = "txtKozaCd"
        Me.lblKozaNm.Name = "lblKozaNm"
        Me.Label33.Name = "Label33"
        Me.radSimeTuki.Name = "radSimeTuki"
        Me.Label86.Name = "Label86"
        Me.Label87.Name = "Label87"
        Me.Label88.Name = "Label88"
        Me.Label76.Name = "Label76"
        Me.Label89.Name = "Label89"
        Me.Label90.Name = "Label90"
        Me.Label91.Name = "Label91"
        Me.txtJidoMeigi.Name = "txtJidoMeigi"
        Me.txtJidoKozaNo.Name = "txtJidoKozaNo"
        Me.txtJidoSitenNm.Name = "txtJidoSitenNm"
        Me.txtJidoSitenCd.Name = "txtJidoSitenCd"
        Me.txtJidoBankNm.Name = "txtJidoBankNm"
        Me.txtJidoBankCd.Name = "txtJidoBankCd"
        Me.Label81.Name = "Label81"
        Me.Panel5.Name = "Panel5"
        Me.Panel4.Name = "Panel4"
        Me.Panel3.Name = "Panel3"
        Me.Panel1.Name = "Panel1"
        Me.Panel6.Name = "Panel6"
        Me.txtIraininNm.Name = "txtIraininNm"
        Me.lblTitle_IraininNm.Name = "lblTitle_IraininNm"
        Me.Label30.Name = "Label30"
        Me.Label21.Name = "Label21"
        Me.SuspendLayout()
        Me.bgWorkerHyoji.WorkerReportsProgress = True
        Me.bgWorkerKousin.WorkerReportsProgress = True
        Me.lblFrmTitle.Text = "得意先登録"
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
        Me.radSearchCd.SetBounds(276, 6, 80, 22)
        Me.radSearchCd.Text = "コード"
        Me.pnlItiranHead.Controls.Add(Me.radSearchCd)
        Me.radSearchNm.SetBounds(362, 6, 80, 22)
        Me.radSearchNm.Text = "名称"
        Me.pnlItiranHead.Controls.Add(Me.radSearchNm)
        Me.radSearchKm.SetBounds(448, 6, 80, 22)
        Me.radSearchKm.Text = "カナ"
        Me.pnlItiranHead.Controls.Add(Me.radSearchKm)
        Me.Label3.SetBounds(534, 6, 60, 22)
        Me.Label3.Text = "事業所"
        Me.pnlItiranHead.Controls.Add(Me.Label3)
        Me.cboItiranJigyou.SetBounds(600, 6, 160, 22)
        Me.pnlItiranHead.Controls.Add(Me.cboItiranJigyou)
        Me.btnHyoji.SetBounds(766, 6, 80, 22)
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
        Me.txtItiranYmd.Visible = False
        Me.pnlItiran.Controls.Add(Me.txtItiranYmd)
        Me.cboItiranNyukinGrpKbn.Visible = False
        Me.pnlItiran.Controls.Add(Me.cboItiranNyukinGrpKbn)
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
        'コード・モード欄（コードを入れるまで本体は隠れる）
        Dim pnlKobetuHead As New System.Windows.Forms.Panel With {.Dock = System.Windows.Forms.DockStyle.Top, .Height = 56}
        Me.pnlKobetu.Controls.Add(pnlKobetuHead)
        Me.pnlKobetu.Visible = False
        Me.radSimeTuki.Text = "月締"
        Me.radSimeTuki.SetBounds(4, 2, 110, 22)
        Me.pnlSime.Controls.Add(Me.radSimeTuki)
        Me.radSimeSyu.Text = "週締"
        Me.radSimeSyu.SetBounds(118, 2, 110, 22)
        Me.pnlSime.Controls.Add(Me.radSimeSyu)
        Me.radSimeTudo.Text = "都度"
        Me.radSimeTudo.SetBounds(232, 2, 110, 22)
        Me.pnlSime.Controls.Add(Me.radSimeTudo)
        Me.pnlSime.SetBounds(4, 4, 350, 26)
        Me.pnlKobetuBody.Controls.Add(Me.pnlSime)
        Me.radJidoHikiKozaFl_Toksk.Text = "得意先口座"
        Me.radJidoHikiKozaFl_Toksk.SetBounds(4, 2, 110, 22)
        Me.pnlJidoHikiKozaFl.Controls.Add(Me.radJidoHikiKozaFl_Toksk)
        Me.radJidoHikiKozaFl_KozaCd.Text = "口座コード"
        Me.radJidoHikiKozaFl_KozaCd.SetBounds(118, 2, 110, 22)
        Me.pnlJidoHikiKozaFl.Controls.Add(Me.radJidoHikiKozaFl_KozaCd)
        Me.pnlJidoHikiKozaFl.SetBounds(4, 34, 236, 26)
        Me.pnlKobetuBody.Controls.Add(Me.pnlJidoHikiKozaFl)
        Me.radJidoKozaSyu_Futu.Text = "普通"
        Me.radJidoKozaSyu_Futu.SetBounds(4, 2, 110, 22)
        Me.pnlJidoKozaSyu.Controls.Add(Me.radJidoKozaSyu_Futu)
        Me.radJidoKozaSyu_Toza.Text = "当座"
        Me.radJidoKozaSyu_Toza.SetBounds(118, 2, 110, 22)
        Me.pnlJidoKozaSyu.Controls.Add(Me.radJidoKozaSyu_Toza)
        Me.pnlJidoKozaSyu.SetBounds(4, 64, 236, 26)
        Me.pnlKobetuBody.Controls.Add(Me.pnlJidoKozaSyu)
        Dim lbl_txtBikou As New System.Windows.Forms.Label() With {.Text = "備考"}
        lbl_txtBikou.SetBounds(4, 97, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtBikou)
        Me.txtBikou.SetBounds(108, 94, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtBikou)
        Dim lbl_txtTokskBnrCd As New System.Windows.Forms.Label() With {.Text = "得意先分類"}
        lbl_txtTokskBnrCd.SetBounds(334, 97, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTokskBnrCd)
        Me.txtTokskBnrCd.SetBounds(438, 94, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTokskBnrCd)
        Dim lbl_cboTokskSyubetu As New System.Windows.Forms.Label() With {.Text = "得意先種別"}
        lbl_cboTokskSyubetu.SetBounds(664, 97, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboTokskSyubetu)
        Me.cboTokskSyubetu.SetBounds(768, 94, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboTokskSyubetu)
        Dim lbl_txtTokskKbn5 As New System.Windows.Forms.Label() With {.Text = "txtTokskKbn5"}
        lbl_txtTokskKbn5.SetBounds(4, 125, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTokskKbn5)
        Me.txtTokskKbn5.SetBounds(108, 122, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTokskKbn5)
        Dim lbl_txtTokskKbn4 As New System.Windows.Forms.Label() With {.Text = "txtTokskKbn4"}
        lbl_txtTokskKbn4.SetBounds(334, 125, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTokskKbn4)
        Me.txtTokskKbn4.SetBounds(438, 122, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTokskKbn4)
        Dim lbl_txtTokskKbn3 As New System.Windows.Forms.Label() With {.Text = "txtTokskKbn3"}
        lbl_txtTokskKbn3.SetBounds(664, 125, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTokskKbn3)
        Me.txtTokskKbn3.SetBounds(768, 122, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTokskKbn3)
        Dim lbl_txtTokskKbn2 As New System.Windows.Forms.Label() With {.Text = "txtTokskKbn2"}
        lbl_txtTokskKbn2.SetBounds(4, 153, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTokskKbn2)
        Me.txtTokskKbn2.SetBounds(108, 150, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTokskKbn2)
        Dim lbl_txtTokskKbn1 As New System.Windows.Forms.Label() With {.Text = "txtTokskKbn1"}
        lbl_txtTokskKbn1.SetBounds(334, 153, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTokskKbn1)
        Me.txtTokskKbn1.SetBounds(438, 150, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTokskKbn1)
        Dim lbl_txtSeqskCd As New System.Windows.Forms.Label() With {.Text = "請求先"}
        lbl_txtSeqskCd.SetBounds(664, 153, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtSeqskCd)
        Me.txtSeqskCd.SetBounds(768, 150, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtSeqskCd)
        Dim lbl_cboTaxProcFl As New System.Windows.Forms.Label() With {.Text = "税処理区分"}
        lbl_cboTaxProcFl.SetBounds(4, 181, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboTaxProcFl)
        Me.cboTaxProcFl.SetBounds(108, 178, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboTaxProcFl)
        Dim lbl_cboGenkakeFl As New System.Windows.Forms.Label() With {.Text = "現掛区分"}
        lbl_cboGenkakeFl.SetBounds(334, 181, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboGenkakeFl)
        Me.cboGenkakeFl.SetBounds(438, 178, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboGenkakeFl)
        Dim lbl_cboTaxHsuFl As New System.Windows.Forms.Label() With {.Text = "税端数"}
        lbl_cboTaxHsuFl.SetBounds(664, 181, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboTaxHsuFl)
        Me.cboTaxHsuFl.SetBounds(768, 178, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboTaxHsuFl)
        Dim lbl_cboKeisyoNm As New System.Windows.Forms.Label() With {.Text = "敬称"}
        lbl_cboKeisyoNm.SetBounds(4, 209, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboKeisyoNm)
        Me.cboKeisyoNm.SetBounds(108, 206, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboKeisyoNm)
        Dim lbl_cboChuketM As New System.Windows.Forms.Label() With {.Text = "中決月"}
        lbl_cboChuketM.SetBounds(334, 209, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboChuketM)
        Me.cboChuketM.SetBounds(438, 206, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboChuketM)
        Dim lbl_cboChuketD As New System.Windows.Forms.Label() With {.Text = "中決日"}
        lbl_cboChuketD.SetBounds(664, 209, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboChuketD)
        Me.cboChuketD.SetBounds(768, 206, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboChuketD)
        Dim lbl_cboHonketD As New System.Windows.Forms.Label() With {.Text = "本決日"}
        lbl_cboHonketD.SetBounds(4, 237, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboHonketD)
        Me.cboHonketD.SetBounds(108, 234, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboHonketD)
        Dim lbl_cboHonketM As New System.Windows.Forms.Label() With {.Text = "本決月"}
        lbl_cboHonketM.SetBounds(334, 237, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboHonketM)
        Me.cboHonketM.SetBounds(438, 234, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboHonketM)
        Dim lbl_txtBugyoTorisk As New System.Windows.Forms.Label() With {.Text = "奉行取引先"}
        lbl_txtBugyoTorisk.SetBounds(664, 237, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtBugyoTorisk)
        Me.txtBugyoTorisk.SetBounds(768, 234, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtBugyoTorisk)
        Dim lbl_txtKaisyuCd1 As New System.Windows.Forms.Label() With {.Text = "回収1"}
        lbl_txtKaisyuCd1.SetBounds(4, 265, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtKaisyuCd1)
        Me.txtKaisyuCd1.SetBounds(108, 262, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtKaisyuCd1)
        Dim lbl_txtSousaiSirskCd As New System.Windows.Forms.Label() With {.Text = "相殺仕入先"}
        lbl_txtSousaiSirskCd.SetBounds(334, 265, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtSousaiSirskCd)
        Me.txtSousaiSirskCd.SetBounds(438, 262, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtSousaiSirskCd)
        Dim lbl_txtKaisyuCd3 As New System.Windows.Forms.Label() With {.Text = "回収3"}
        lbl_txtKaisyuCd3.SetBounds(664, 265, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtKaisyuCd3)
        Me.txtKaisyuCd3.SetBounds(768, 262, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtKaisyuCd3)
        Dim lbl_txtKaisyuCd2 As New System.Windows.Forms.Label() With {.Text = "回収2"}
        lbl_txtKaisyuCd2.SetBounds(4, 293, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtKaisyuCd2)
        Me.txtKaisyuCd2.SetBounds(108, 290, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtKaisyuCd2)
        Dim lbl_txtHonketKaisyuCd As New System.Windows.Forms.Label() With {.Text = "本決回収"}
        lbl_txtHonketKaisyuCd.SetBounds(334, 293, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtHonketKaisyuCd)
        Me.txtHonketKaisyuCd.SetBounds(438, 290, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtHonketKaisyuCd)
        Dim lbl_txtChuketKaisyuCd As New System.Windows.Forms.Label() With {.Text = "中決回収"}
        lbl_txtChuketKaisyuCd.SetBounds(664, 293, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtChuketKaisyuCd)
        Me.txtChuketKaisyuCd.SetBounds(768, 290, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtChuketKaisyuCd)
        Dim lbl_txtYsn_t_gak As New System.Windows.Forms.Label() With {.Text = "与信常備限度額"}
        lbl_txtYsn_t_gak.SetBounds(4, 321, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtYsn_t_gak)
        Me.txtYsn_t_gak.SetBounds(108, 318, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtYsn_t_gak)
        Dim lbl_txtYsn_r_gak As New System.Windows.Forms.Label() With {.Text = "与信臨時限度額"}
        lbl_txtYsn_r_gak.SetBounds(334, 321, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtYsn_r_gak)
        Me.txtYsn_r_gak.SetBounds(438, 318, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtYsn_r_gak)
        Dim lbl_txtYsn_r_day As New System.Windows.Forms.Label() With {.Text = "与信臨時終了日"}
        lbl_txtYsn_r_day.SetBounds(664, 321, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtYsn_r_day)
        Me.txtYsn_r_day.SetBounds(768, 318, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtYsn_r_day)
        Dim lbl_txtYsn_t_day As New System.Windows.Forms.Label() With {.Text = "与信常備終了日"}
        lbl_txtYsn_t_day.SetBounds(4, 349, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtYsn_t_day)
        Me.txtYsn_t_day.SetBounds(108, 346, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtYsn_t_day)
        Dim lbl_chkOyaFl As New System.Windows.Forms.Label() With {.Text = "親"}
        lbl_chkOyaFl.SetBounds(334, 349, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_chkOyaFl)
        Me.chkOyaFl.SetBounds(438, 346, 140, 22)
        Me.chkOyaFl.Text = "親"
        Me.pnlKobetuBody.Controls.Add(Me.chkOyaFl)
        Dim lbl_txtKaisyuCdTudo As New System.Windows.Forms.Label() With {.Text = "回収(都度)"}
        lbl_txtKaisyuCdTudo.SetBounds(664, 349, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtKaisyuCdTudo)
        Me.txtKaisyuCdTudo.SetBounds(768, 346, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtKaisyuCdTudo)
        Dim lbl_cboSiyoKbn As New System.Windows.Forms.Label() With {.Text = "使用区分"}
        lbl_cboSiyoKbn.SetBounds(4, 377, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboSiyoKbn)
        Me.cboSiyoKbn.SetBounds(108, 374, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboSiyoKbn)
        Dim lbl_cboNyukinGrpKbn As New System.Windows.Forms.Label() With {.Text = "入金グループ"}
        lbl_cboNyukinGrpKbn.SetBounds(334, 377, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboNyukinGrpKbn)
        Me.cboNyukinGrpKbn.SetBounds(438, 374, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboNyukinGrpKbn)
        Dim lbl_txtDaijinHjo As New System.Windows.Forms.Label() With {.Text = "大臣補助"}
        lbl_txtDaijinHjo.SetBounds(664, 377, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtDaijinHjo)
        Me.txtDaijinHjo.SetBounds(768, 374, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtDaijinHjo)
        Dim lbl_txtTokskRankCd As New System.Windows.Forms.Label() With {.Text = "ランク"}
        lbl_txtTokskRankCd.SetBounds(4, 405, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTokskRankCd)
        Me.txtTokskRankCd.SetBounds(108, 402, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTokskRankCd)
        Dim lbl_txtBikou3 As New System.Windows.Forms.Label() With {.Text = "備考3"}
        lbl_txtBikou3.SetBounds(334, 405, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtBikou3)
        Me.txtBikou3.SetBounds(438, 402, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtBikou3)
        Dim lbl_txtBikou2 As New System.Windows.Forms.Label() With {.Text = "備考2"}
        lbl_txtBikou2.SetBounds(664, 405, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtBikou2)
        Me.txtBikou2.SetBounds(768, 402, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtBikou2)
        Dim lbl_chkJidoHikiYouhi As New System.Windows.Forms.Label() With {.Text = "自動引落"}
        lbl_chkJidoHikiYouhi.SetBounds(4, 433, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_chkJidoHikiYouhi)
        Me.chkJidoHikiYouhi.SetBounds(108, 430, 140, 22)
        Me.chkJidoHikiYouhi.Text = "自動引落"
        Me.pnlKobetuBody.Controls.Add(Me.chkJidoHikiYouhi)
        Dim lbl_txtNm1 As New System.Windows.Forms.Label() With {.Text = "名称１"}
        lbl_txtNm1.SetBounds(334, 433, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtNm1)
        Me.txtNm1.SetBounds(438, 430, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtNm1)
        Dim lbl_txtFaxno As New System.Windows.Forms.Label() With {.Text = "FAX"}
        lbl_txtFaxno.SetBounds(664, 433, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtFaxno)
        Me.txtFaxno.SetBounds(768, 430, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtFaxno)
        Dim lbl_txtTelno As New System.Windows.Forms.Label() With {.Text = "電話番号"}
        lbl_txtTelno.SetBounds(4, 461, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTelno)
        Me.txtTelno.SetBounds(108, 458, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTelno)
        Dim lbl_txtAdr2 As New System.Windows.Forms.Label() With {.Text = "住所２"}
        lbl_txtAdr2.SetBounds(334, 461, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtAdr2)
        Me.txtAdr2.SetBounds(438, 458, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtAdr2)
        Dim lbl_txtAdr1 As New System.Windows.Forms.Label() With {.Text = "住所１"}
        lbl_txtAdr1.SetBounds(664, 461, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtAdr1)
        Me.txtAdr1.SetBounds(768, 458, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtAdr1)
        Dim lbl_txtPostNo As New System.Windows.Forms.Label() With {.Text = "郵便番号"}
        lbl_txtPostNo.SetBounds(4, 489, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtPostNo)
        Me.txtPostNo.SetBounds(108, 486, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtPostNo)
        Dim lbl_txtKm As New System.Windows.Forms.Label() With {.Text = "カナ"}
        lbl_txtKm.SetBounds(334, 489, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtKm)
        Me.txtKm.SetBounds(438, 486, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtKm)
        Dim lbl_txtRm As New System.Windows.Forms.Label() With {.Text = "略名"}
        lbl_txtRm.SetBounds(664, 489, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtRm)
        Me.txtRm.SetBounds(768, 486, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtRm)
        Dim lbl_txtNm2 As New System.Windows.Forms.Label() With {.Text = "名称２"}
        lbl_txtNm2.SetBounds(4, 517, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtNm2)
        Me.txtNm2.SetBounds(108, 514, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtNm2)
        Dim lbl_txtUrl As New System.Windows.Forms.Label() With {.Text = "URL"}
        lbl_txtUrl.SetBounds(334, 517, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtUrl)
        Me.txtUrl.SetBounds(438, 514, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtUrl)
        Dim lbl_txtMail As New System.Windows.Forms.Label() With {.Text = "メール"}
        lbl_txtMail.SetBounds(664, 517, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtMail)
        Me.txtMail.SetBounds(768, 514, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtMail)
        Dim lbl_txtEigTntCd As New System.Windows.Forms.Label() With {.Text = "営業担当"}
        lbl_txtEigTntCd.SetBounds(4, 545, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtEigTntCd)
        Me.txtEigTntCd.SetBounds(108, 542, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtEigTntCd)
        Dim lbl_txtTikuCd As New System.Windows.Forms.Label() With {.Text = "地区"}
        lbl_txtTikuCd.SetBounds(334, 545, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTikuCd)
        Me.txtTikuCd.SetBounds(438, 542, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTikuCd)
        Dim lbl_txtCd As New System.Windows.Forms.Label() With {.Text = "コード"}
        lbl_txtCd.SetBounds(4, 7, 100, 20)
        pnlKobetuHead.Controls.Add(lbl_txtCd)
        Me.txtCd.SetBounds(108, 4, 140, 22)
        pnlKobetuHead.Controls.Add(Me.txtCd)
        Dim lbl_cboKngHsuFl As New System.Windows.Forms.Label() With {.Text = "金額端数"}
        lbl_cboKngHsuFl.SetBounds(4, 573, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboKngHsuFl)
        Me.cboKngHsuFl.SetBounds(108, 570, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboKngHsuFl)
        Dim lbl_cboTkaSyurui As New System.Windows.Forms.Label() With {.Text = "単価種類"}
        lbl_cboTkaSyurui.SetBounds(334, 573, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboTkaSyurui)
        Me.cboTkaSyurui.SetBounds(438, 570, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboTkaSyurui)
        Dim lbl_txtSoufuCd As New System.Windows.Forms.Label() With {.Text = "送付元"}
        lbl_txtSoufuCd.SetBounds(664, 573, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtSoufuCd)
        Me.txtSoufuCd.SetBounds(768, 570, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtSoufuCd)
        Dim lbl_txtTkaKakeRate As New System.Windows.Forms.Label() With {.Text = "単価掛率"}
        lbl_txtTkaKakeRate.SetBounds(4, 601, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTkaKakeRate)
        Me.txtTkaKakeRate.SetBounds(108, 598, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTkaKakeRate)
        Dim lbl_txtTegataSite As New System.Windows.Forms.Label() With {.Text = "手形サイト"}
        lbl_txtTegataSite.SetBounds(334, 601, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtTegataSite)
        Me.txtTegataSite.SetBounds(438, 598, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtTegataSite)
        Dim lbl_cboSokudenFl As New System.Windows.Forms.Label() With {.Text = "即時発行"}
        lbl_cboSokudenFl.SetBounds(664, 601, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboSokudenFl)
        Me.cboSokudenFl.SetBounds(768, 598, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboSokudenFl)
        Dim lbl_txtYayoiHjo As New System.Windows.Forms.Label() With {.Text = "弥生補助"}
        lbl_txtYayoiHjo.SetBounds(4, 629, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtYayoiHjo)
        Me.txtYayoiHjo.SetBounds(108, 626, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtYayoiHjo)
        Dim lbl_cboNhnPrnFl As New System.Windows.Forms.Label() With {.Text = "納品書種類"}
        lbl_cboNhnPrnFl.SetBounds(334, 629, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboNhnPrnFl)
        Me.cboNhnPrnFl.SetBounds(438, 626, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboNhnPrnFl)
        Dim lbl_cboSekPrnFl As New System.Windows.Forms.Label() With {.Text = "請求書種類"}
        lbl_cboSekPrnFl.SetBounds(664, 629, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboSekPrnFl)
        Me.cboSekPrnFl.SetBounds(768, 626, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboSekPrnFl)
        Dim lbl_cboTesuuryoFl As New System.Windows.Forms.Label() With {.Text = "手数料負担"}
        lbl_cboTesuuryoFl.SetBounds(4, 657, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboTesuuryoFl)
        Me.cboTesuuryoFl.SetBounds(108, 654, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboTesuuryoFl)
        Dim lbl_cboSimeYmd3 As New System.Windows.Forms.Label() With {.Text = "締日3"}
        lbl_cboSimeYmd3.SetBounds(334, 657, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboSimeYmd3)
        Me.cboSimeYmd3.SetBounds(438, 654, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboSimeYmd3)
        Dim lbl_cboSimeYmd2 As New System.Windows.Forms.Label() With {.Text = "締日2"}
        lbl_cboSimeYmd2.SetBounds(664, 657, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboSimeYmd2)
        Me.cboSimeYmd2.SetBounds(768, 654, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboSimeYmd2)
        Dim lbl_cboSimeYmd1 As New System.Windows.Forms.Label() With {.Text = "締日1"}
        lbl_cboSimeYmd1.SetBounds(4, 685, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboSimeYmd1)
        Me.cboSimeYmd1.SetBounds(108, 682, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboSimeYmd1)
        Dim lbl_txtUnsouCd As New System.Windows.Forms.Label() With {.Text = "運送会社"}
        lbl_txtUnsouCd.SetBounds(334, 685, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtUnsouCd)
        Me.txtUnsouCd.SetBounds(438, 682, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtUnsouCd)
        Dim lbl_txtKeisyoNm As New System.Windows.Forms.Label() With {.Text = "敬称"}
        lbl_txtKeisyoNm.SetBounds(664, 685, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtKeisyoNm)
        Me.txtKeisyoNm.SetBounds(768, 682, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtKeisyoNm)
        Dim lbl_cboJigyou As New System.Windows.Forms.Label() With {.Text = "事業所"}
        lbl_cboJigyou.SetBounds(4, 713, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_cboJigyou)
        Me.cboJigyou.SetBounds(108, 710, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.cboJigyou)
        Dim lbl_txtKozaCd As New System.Windows.Forms.Label() With {.Text = "取引口座"}
        lbl_txtKozaCd.SetBounds(334, 713, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtKozaCd)
        Me.txtKozaCd.SetBounds(438, 710, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtKozaCd)
        Dim lbl_txtJidoMeigi As New System.Windows.Forms.Label() With {.Text = "引落口座名義"}
        lbl_txtJidoMeigi.SetBounds(664, 713, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtJidoMeigi)
        Me.txtJidoMeigi.SetBounds(768, 710, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtJidoMeigi)
        Dim lbl_txtJidoKozaNo As New System.Windows.Forms.Label() With {.Text = "引落口座番号"}
        lbl_txtJidoKozaNo.SetBounds(4, 741, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtJidoKozaNo)
        Me.txtJidoKozaNo.SetBounds(108, 738, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtJidoKozaNo)
        Dim lbl_txtJidoSitenNm As New System.Windows.Forms.Label() With {.Text = "引落支店名"}
        lbl_txtJidoSitenNm.SetBounds(334, 741, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtJidoSitenNm)
        Me.txtJidoSitenNm.SetBounds(438, 738, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtJidoSitenNm)
        Dim lbl_txtJidoSitenCd As New System.Windows.Forms.Label() With {.Text = "引落支店ｺｰﾄﾞ"}
        lbl_txtJidoSitenCd.SetBounds(664, 741, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtJidoSitenCd)
        Me.txtJidoSitenCd.SetBounds(768, 738, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtJidoSitenCd)
        Dim lbl_txtJidoBankNm As New System.Windows.Forms.Label() With {.Text = "引落銀行名"}
        lbl_txtJidoBankNm.SetBounds(4, 769, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtJidoBankNm)
        Me.txtJidoBankNm.SetBounds(108, 766, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtJidoBankNm)
        Dim lbl_txtJidoBankCd As New System.Windows.Forms.Label() With {.Text = "引落銀行ｺｰﾄﾞ"}
        lbl_txtJidoBankCd.SetBounds(334, 769, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtJidoBankCd)
        Me.txtJidoBankCd.SetBounds(438, 766, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtJidoBankCd)
        Dim lbl_txtIraininNm As New System.Windows.Forms.Label() With {.Text = "振込依頼人名"}
        lbl_txtIraininNm.SetBounds(664, 769, 100, 20)
        Me.pnlKobetuBody.Controls.Add(lbl_txtIraininNm)
        Me.txtIraininNm.SetBounds(768, 766, 140, 22)
        Me.pnlKobetuBody.Controls.Add(Me.txtIraininNm)
        Me.btnUrl.SetBounds(4, 798, 100, 24)
        Me.btnUrl.Text = "URL"
        Me.pnlKobetuBody.Controls.Add(Me.btnUrl)
        Me.btnMail.SetBounds(110, 798, 100, 24)
        Me.btnMail.Text = "メール"
        Me.pnlKobetuBody.Controls.Add(Me.btnMail)
        Me.btnYoteiKakunin.SetBounds(216, 798, 100, 24)
        Me.btnYoteiKakunin.Text = "予定額確認"
        Me.pnlKobetuBody.Controls.Add(Me.btnYoteiKakunin)
        Me.lblTokskBnrNm.SetBounds(4, 828, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTokskBnrNm)
        Me.lblSeqskRm.SetBounds(254, 828, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSeqskRm)
        Me.lblSeiqSim.SetBounds(504, 828, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSeiqSim)
        Me.lblTokskKbn5.SetBounds(754, 828, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTokskKbn5)
        Me.lblTokskKbn4.SetBounds(4, 852, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTokskKbn4)
        Me.lblTokskKbn3.SetBounds(254, 852, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTokskKbn3)
        Me.lblTokskKbn2.SetBounds(504, 852, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTokskKbn2)
        Me.lblTokskKbn1.SetBounds(754, 852, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTokskKbn1)
        Me.lblCnter.SetBounds(830, 4, 100, 20)
        pnlKobetuHead.Controls.Add(Me.lblCnter)
        Me.lblBugyoTorisk.SetBounds(254, 876, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblBugyoTorisk)
        Me.lblSousaiSirskRm.SetBounds(504, 876, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSousaiSirskRm)
        Me.lblKaisyuTudo.SetBounds(754, 876, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblKaisyuTudo)
        Me.lblSeiqKakutei.SetBounds(4, 900, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSeiqKakutei)
        Me.lblDaijinHjo.SetBounds(254, 900, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblDaijinHjo)
        Me.lblTokskRank.SetBounds(504, 900, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTokskRank)
        Me.lblInpman.SetBounds(620, 4, 200, 20)
        pnlKobetuHead.Controls.Add(Me.lblInpman)
        Me.lblTanRm.SetBounds(4, 924, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTanRm)
        Me.lblTikuRm.SetBounds(254, 924, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTikuRm)
        Me.lblMode.SetBounds(260, 4, 100, 20)
        pnlKobetuHead.Controls.Add(Me.lblMode)
        Me.lblMntYmd.SetBounds(370, 4, 240, 20)
        pnlKobetuHead.Controls.Add(Me.lblMntYmd)
        Me.lblCurrentName.SetBounds(4, 948, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblCurrentName)
        Me.lblSoufu.SetBounds(254, 948, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSoufu)
        Me.lblSoufuRm.SetBounds(504, 948, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblSoufuRm)
        Me.lblUnsou.SetBounds(754, 948, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblUnsou)
        Me.lblYayoiHjo.SetBounds(4, 972, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblYayoiHjo)
        Me.lblUnsouRm.SetBounds(254, 972, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblUnsouRm)
        Me.lblKozaNm.SetBounds(504, 972, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblKozaNm)
        Me.lblTitle_IraininNm.SetBounds(754, 972, 240, 20)
        Me.pnlKobetuBody.Controls.Add(Me.lblTitle_IraininNm)
        Me.Label26.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label26)
        Me.Panel2.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel2)
        Me.Label6.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label6)
        Me.Label5.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label5)
        Me.Label4.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label4)
        Me.Label43.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label43)
        Me.Label9.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label9)
        Me.Label7.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label7)
        Me.Label14.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label14)
        Me.Label27.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label27)
        Me.Label23.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label23)
        Me.Label22.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label22)
        Me.Label10.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label10)
        Me.Label36.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label36)
        Me.Label8.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label8)
        Me.Label28.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label28)
        Me.Label12.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label12)
        Me.Label11.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label11)
        Me.Label13.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label13)
        Me.Label42.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label42)
        Me.Label32.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label32)
        Me.Label35.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label35)
        Me.Label37.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label37)
        Me.Label77.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label77)
        Me.Label78.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label78)
        Me.Label79.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label79)
        Me.Label80.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label80)
        Me.Label47.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label47)
        Me.Label46.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label46)
        Me.Label54.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label54)
        Me.Label48.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label48)
        Me.Label31.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label31)
        Me.Label56.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label56)
        Me.Label55.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label55)
        Me.Label57.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label57)
        Me.Label58.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label58)
        Me.Label75.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label75)
        Me.Label59.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label59)
        Me.Label61.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label61)
        Me.Label60.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label60)
        Me.pnlFurikae.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.pnlFurikae)
        Me.Label82.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label82)
        Me.Label92.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label92)
        Me.Label85.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label85)
        Me.Label2.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label2)
        Me.Label1.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label1)
        Me.Label24.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label24)
        Me.Label18.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label18)
        Me.Label25.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label25)
        Me.Label19.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label19)
        Me.Label34.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label34)
        Me.Label38.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label38)
        Me.Label39.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label39)
        Me.Label40.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label40)
        Me.Label41.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label41)
        Me.Label20.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label20)
        Me.Label44.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label44)
        Me.Label64.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label64)
        Me.Label65.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label65)
        Me.Label66.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label66)
        Me.Label73.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label73)
        Me.Label71.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label71)
        Me.Label45.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label45)
        Me.Label49.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label49)
        Me.Label50.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label50)
        Me.Label53.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label53)
        Me.Label51.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label51)
        Me.Label52.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label52)
        Me.Label15.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label15)
        Me.Label16.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label16)
        Me.Label29.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label29)
        Me.Label33.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label33)
        Me.Label86.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label86)
        Me.Label87.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label87)
        Me.Label88.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label88)
        Me.Label76.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label76)
        Me.Label89.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label89)
        Me.Label90.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label90)
        Me.Label91.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label91)
        Me.Label81.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label81)
        Me.Panel5.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel5)
        Me.Panel4.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel4)
        Me.Panel3.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel3)
        Me.Panel1.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel1)
        Me.Panel6.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Panel6)
        Me.Label30.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label30)
        Me.Label21.Visible = False
        Me.pnlKobetuBody.Controls.Add(Me.Label21)
        Me.txtCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtCd.orgNeedValidCheck = False
        Me.txtEigTntCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTikuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tiku
        Me.txtTokskBnrCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.TokskBnr
        Me.txtSeqskCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Seqsk
        Me.txtKozaCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Koza
        Me.txtSousaiSirskCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtKaisyuCd1.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd2.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd3.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCdTudo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtChuketKaisyuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtHonketKaisyuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtUnsouCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Unsou
        Me.txtSoufuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Soufu
        Me.txtTokskRankCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.TokskRank
        Me.txtEigTntCd.orgLabelRm = Me.lblTanRm
        Me.txtTikuCd.orgLabelRm = Me.lblTikuRm
        Me.txtTokskBnrCd.orgLabelRm = Me.lblTokskBnrNm
        Me.txtSeqskCd.orgLabelRm = Me.lblSeqskRm
        Me.txtKozaCd.orgLabelRm = Me.lblKozaNm
        Me.txtSousaiSirskCd.orgLabelRm = Me.lblSousaiSirskRm
        Me.txtKaisyuCdTudo.orgLabelRm = Me.lblKaisyuTudo
        Me.txtUnsouCd.orgLabelRm = Me.lblUnsouRm
        Me.txtSoufuCd.orgLabelRm = Me.lblSoufuRm
        Me.txtTokskRankCd.orgLabelRm = Me.lblTokskRank
        '中決・本決の月日（先頭は空白＝なし）
        For Each cbo As MiteRio.Ctl_GcColorCombo In New MiteRio.Ctl_GcColorCombo() {Me.cboChuketM, Me.cboHonketM}
            cbo.Items.Add("")
            For i As Integer = 1 To 12
                cbo.Items.Add(i.ToString("00"))
            Next
        Next
        For Each cbo As MiteRio.Ctl_GcColorCombo In New MiteRio.Ctl_GcColorCombo() {Me.cboChuketD, Me.cboHonketD}
            cbo.Items.Add("")
            For i As Integer = 1 To 31
                cbo.Items.Add(i.ToString("00"))
            Next
        Next
        Me.Ani_ProgressRev1.Visible = False
        'フォーム
        Me.ClientSize = New System.Drawing.Size(1260, 760)
        Me.pnl1.Controls.Add(Me.pnlItiran)
        Me.Controls.Add(Me.pnlKobetu)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Controls.Add(Me.Ani_ProgressRev1)
        Me.Name = "FRM_M32_001"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
