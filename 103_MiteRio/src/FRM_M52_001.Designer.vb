Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim StyleInfo14 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CheckBoxCellType14 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim StyleInfo17 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(C_STYLENAME_TEXT)
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.pnlItiran = New System.Windows.Forms.Panel()
        Me.txtItiranDaijinHjo = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtItiranDaijinKmk = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtItiranYayoiHjo = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtItiranBugyoHjo = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtItiranBugyoKmk = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.cboItiranGTankaKbnNm = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.cboItiranTankaKbnNm = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.cboItiranSurTaniNm = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.cboItiranCombo = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.txtItiranDate = New LornefenControls.Ctl_GcColorDate(Me.components)
        Me.txtItiranNum = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.txtItiranKm = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtItiranMstCd = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.txtItiranStr = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtItiranCd = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.spdMaster = New FarPoint.Win.Spread.FpSpread()
        Me.spdMaster_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.pnlKobetu = New System.Windows.Forms.Panel()
        Me.pnlKobetuBody = New System.Windows.Forms.Panel()
        Me.lblMetuke = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.txtHyoumenCd = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblHyoumen = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.txtSunpou_4_Tani = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label80 = New System.Windows.Forms.Label()
        Me.txtSunpou_3_Tani = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.lblSunpou3_Tani_Title = New System.Windows.Forms.Label()
        Me.txtSunpou_2_Tani = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtSunpou_1_Tani = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label75 = New System.Windows.Forms.Label()
        Me.chkKanseihinFl = New LornefenControls.Ctl_ColorCheck()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.txtBikou3 = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label68 = New System.Windows.Forms.Label()
        Me.txtBikou2 = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label66 = New System.Windows.Forms.Label()
        Me.txtBikou = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label65 = New System.Windows.Forms.Label()
        Me.cboHinSyuCdPrd = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboJigyou = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.txtSunpou4 = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton34 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSunpou3 = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton33 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHinBnrCd6 = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm6 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd5 = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm5 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd4 = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm4 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd3 = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm3 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd2 = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm2 = New System.Windows.Forms.Label()
        Me.cboSurTaniNm = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.txtHinBnrCd1 = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm1 = New System.Windows.Forms.Label()
        Me.txtNm2 = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtRm = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtKeijouCd = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblKeijouNm = New System.Windows.Forms.Label()
        Me.txtKousyuCd = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblKousyuNm = New System.Windows.Forms.Label()
        Me.txtSunpou1 = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtTaniJur = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton21 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtNm1 = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtKm = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.chkSunpouInjiFL = New LornefenControls.Ctl_ColorCheck()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.txtJurZaiTnk = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton22 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurZaiTnk = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton23 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurHgenTnkNuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurHgenTnkNuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton15 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurHuriTnkNuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurHuriTnkNuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton17 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurUriTnk1_Nuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtChgTnkYmd = New LornefenControls.Ctl_GcColorDate(Me.components)
        Me.txtSurUriTnk2_Nuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurUriTnk4_Nuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurUriTnk3_Nuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurUriTnk3_Nuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurUriTnk4_Nuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurUriTnk2_Nuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton10 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurUriTnk1_Nuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurHsirTnkNuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurHsirTnkNuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton19 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurUriTnk4_Nuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton12 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurUriTnk3_Nuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton13 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurUriTnk2_Nuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton14 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurUriTnk1_Nuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton30 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurUriTnk1_Nuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton16 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurUriTnk2_Nuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton29 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurHuriTnkNuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton18 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurUriTnk3_Nuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton28 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurHuriTnkNuki_Bf = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton20 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJurUriTnk4_Nuki = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton27 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.lblJurTanka = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.chkSyokeihiFl = New LornefenControls.Ctl_ColorCheck()
        Me.lblSyokeihiTitle = New System.Windows.Forms.Label()
        Me.pnlKobetu4_Kamoku = New System.Windows.Forms.Panel()
        Me.txtDaijinKariHjo = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtDaijinKariKmk = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtBugyoKariHjo = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtYayoiKariHjo = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtBugyoKariKmk = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtYayoiKariKmk = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.chkKariHjoFl = New LornefenControls.Ctl_ColorCheck()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.cboJurHsuFl = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblTitolLotFl = New System.Windows.Forms.Label()
        Me.pnlLotFl = New System.Windows.Forms.Panel()
        Me.radLotFl_Normal = New LornefenControls.Ctl_ColorRadio()
        Me.radLotFl_Lot = New LornefenControls.Ctl_ColorRadio()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.lblSunpou3_Title = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtSunpou2 = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.DropDownButton32 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.lblJurEndsDay = New System.Windows.Forms.Label()
        Me.lblJurEnduDay = New System.Windows.Forms.Label()
        Me.cboGTankaKbn = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboTankaKbn = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label49 = New System.Windows.Forms.Label()
        Me.cboSurKanriKbn = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label41 = New System.Windows.Forms.Label()
        Me.lblHinBnr5 = New System.Windows.Forms.Label()
        Me.lblHinBnr4 = New System.Windows.Forms.Label()
        Me.lblHinBnr6 = New System.Windows.Forms.Label()
        Me.lblHinBnr3 = New System.Windows.Forms.Label()
        Me.lblHinBnr2 = New System.Windows.Forms.Label()
        Me.lblJurEndsTnkNuki = New System.Windows.Forms.Label()
        Me.lblCnter = New System.Windows.Forms.Label()
        Me.lblSurEndsTnkNuki = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.lblJurEnduTnkNuki = New System.Windows.Forms.Label()
        Me.lblSurEnduTnkNuki = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtSirskCd = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblSirskRm = New System.Windows.Forms.Label()
        Me.lblEndsDay = New System.Windows.Forms.Label()
        Me.lblEnduDay = New System.Windows.Forms.Label()
        Me.txtTokskCd = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblTokskRm = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cboGenkaHou = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cboTanaHou = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboKakerituYouhi = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboYoteiSurYouhi = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.cboZaikoYouhi = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboKngHsuFl = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.cboHinSyuCdNsk = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cboHinSyuCdUri = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cboHinSyuCdJyu = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cboHinSyuCdSir = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cboHinSyuCdHtu = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.cboKazeiSircd = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboKazeiUricd = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.txtLeadTime = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.SpinButton3 = New GrapeCity.Win.Editors.SpinButton()
        Me.txtYoteiSur = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.SpinButton1 = New GrapeCity.Win.Editors.SpinButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtHinKbn4 = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtHinKbn3 = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtHinKbn2 = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.txtHinKbn1 = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblHinKbn5 = New System.Windows.Forms.Label()
        Me.lblHinKbn4 = New System.Windows.Forms.Label()
        Me.lblHinKbn3 = New System.Windows.Forms.Label()
        Me.lblHinKbn2 = New System.Windows.Forms.Label()
        Me.lblHinKbn1 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblHinBnr1 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblKikakuTitle = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtHinKbn5 = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblMntYmd = New System.Windows.Forms.Label()
        Me.lblInpman = New System.Windows.Forms.Label()
        Me.txtSurTaniNm = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.radSiyoOn = New LornefenControls.Ctl_ColorRadio()
        Me.radSiyoOff = New LornefenControls.Ctl_ColorRadio()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtCd = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.ImeComp = New GrapeCity.Win.Editors.GcIme()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.pnlItiranHead = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lblCurrentName = New System.Windows.Forms.Label()
        Me.pnlItiranJoken = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnJokenSyosai = New System.Windows.Forms.Button()
        Me.grpJokenSyosai = New System.Windows.Forms.GroupBox()
        Me.txtFindSunpou1 = New LornefenControls.Ctl_GcColorNum(Me.components)
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.chkFindSiyoOff = New LornefenControls.Ctl_ColorCheck()
        Me.chkFindSiyoOn = New LornefenControls.Ctl_ColorCheck()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.chkFindLotFl_Lot = New LornefenControls.Ctl_ColorCheck()
        Me.chkFindLotFl_Normal = New LornefenControls.Ctl_ColorCheck()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.chkFindZaikoHi = New LornefenControls.Ctl_ColorCheck()
        Me.chkFindZaikoYou = New LornefenControls.Ctl_ColorCheck()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txtFindKeijouCd = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.txtFindKousyuCd = New LornefenControls.Ctl_GcCdBox(Me.components)
        Me.lblItiranHinBnr4 = New System.Windows.Forms.Label()
        Me.lblItiranHinBnr3 = New System.Windows.Forms.Label()
        Me.lblItiranHinBnr2 = New System.Windows.Forms.Label()
        Me.lblItiranHinBnr1 = New System.Windows.Forms.Label()
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtJoken = New LornefenControls.Ctl_GcColorText(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.radSort_KouSun = New LornefenControls.Ctl_ColorRadio()
        Me.radSort_Cd = New LornefenControls.Ctl_ColorRadio()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.radSearchKm = New LornefenControls.Ctl_ColorRadio()
        Me.cboItiranJigyou = New LornefenControls.Ctl_GcColorCombo(Me.components)
        Me.radSearchNm = New LornefenControls.Ctl_ColorRadio()
        Me.btnSoukoTouroku = New System.Windows.Forms.Button()
        Me.radSearchCd = New LornefenControls.Ctl_ColorRadio()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.Ani_ProgressRev1 = New LornefenControls.Ani_ProgressRev()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlItiran.SuspendLayout()
        CType(Me.txtItiranDaijinHjo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDaijinKmk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranYayoiHjo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranBugyoHjo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranBugyoKmk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranGTankaKbnNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranTankaKbnNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranSurTaniNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranKm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKobetu.SuspendLayout()
        Me.pnlKobetuBody.SuspendLayout()
        CType(Me.txtHyoumenCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_4_Tani, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_3_Tani, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_2_Tani, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_1_Tani, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHinSyuCdPrd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSurTaniNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTaniJur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.txtJurZaiTnk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurZaiTnk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurHgenTnkNuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurHgenTnkNuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurHuriTnkNuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurHuriTnkNuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurUriTnk1_Nuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChgTnkYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurUriTnk2_Nuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurUriTnk4_Nuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurUriTnk3_Nuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurUriTnk3_Nuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurUriTnk4_Nuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurUriTnk2_Nuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurUriTnk1_Nuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurHsirTnkNuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurHsirTnkNuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurUriTnk4_Nuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurUriTnk3_Nuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurUriTnk2_Nuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurUriTnk1_Nuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurUriTnk1_Nuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurUriTnk2_Nuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurHuriTnkNuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurUriTnk3_Nuki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurHuriTnkNuki_Bf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurUriTnk4_Nuki, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKobetu4_Kamoku.SuspendLayout()
        CType(Me.txtDaijinKariHjo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDaijinKariKmk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBugyoKariHjo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYayoiKariHjo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBugyoKariKmk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYayoiKariKmk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJurHsuFl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLotFl.SuspendLayout()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGTankaKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTankaKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSurKanriKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGenkaHou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTanaHou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKakerituYouhi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboYoteiSurYouhi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboZaikoYouhi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKngHsuFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHinSyuCdNsk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHinSyuCdUri, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHinSyuCdJyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHinSyuCdSir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHinSyuCdHtu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKazeiSircd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKazeiUricd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLeadTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYoteiSur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurTaniNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.txtCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlItiranHead.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.pnlItiranJoken.SuspendLayout()
        Me.grpJokenSyosai.SuspendLayout()
        CType(Me.txtFindSunpou1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.txtFindKeijouCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFindKousyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.cboItiranJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 666)
        Me.pnlFoot.Size = New System.Drawing.Size(962, 42)
        Me.pnlFoot.TabIndex = 2
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = "複写"
        '
        'btnF8
        '
        Me.btnF8.Text = "表示変更"
        '
        'btnF10
        '
        Me.btnF10.Text = "印刷､出力"
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(962, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "商品登録"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.pnlItiran)
        Me.pnl1.Controls.Add(Me.pnlItiranHead)
        Me.pnl1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.pnl1.Location = New System.Drawing.Point(13, 255)
        Me.pnl1.Size = New System.Drawing.Size(896, 287)
        Me.pnl1.TabIndex = 1
        '
        'pnlItiran
        '
        Me.pnlItiran.Controls.Add(Me.txtItiranDaijinHjo)
        Me.pnlItiran.Controls.Add(Me.txtItiranDaijinKmk)
        Me.pnlItiran.Controls.Add(Me.txtItiranYayoiHjo)
        Me.pnlItiran.Controls.Add(Me.txtItiranBugyoHjo)
        Me.pnlItiran.Controls.Add(Me.txtItiranBugyoKmk)
        Me.pnlItiran.Controls.Add(Me.cboItiranGTankaKbnNm)
        Me.pnlItiran.Controls.Add(Me.cboItiranTankaKbnNm)
        Me.pnlItiran.Controls.Add(Me.cboItiranSurTaniNm)
        Me.pnlItiran.Controls.Add(Me.cboItiranCombo)
        Me.pnlItiran.Controls.Add(Me.txtItiranDate)
        Me.pnlItiran.Controls.Add(Me.txtItiranNum)
        Me.pnlItiran.Controls.Add(Me.txtItiranKm)
        Me.pnlItiran.Controls.Add(Me.txtItiranMstCd)
        Me.pnlItiran.Controls.Add(Me.txtItiranStr)
        Me.pnlItiran.Controls.Add(Me.txtItiranCd)
        Me.pnlItiran.Controls.Add(Me.spdMaster)
        Me.pnlItiran.Location = New System.Drawing.Point(28, 208)
        Me.pnlItiran.Name = "pnlItiran"
        Me.pnlItiran.Size = New System.Drawing.Size(867, 187)
        Me.pnlItiran.TabIndex = 1
        '
        'txtItiranDaijinHjo
        '
        Me.txtItiranDaijinHjo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranDaijinHjo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranDaijinHjo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranDaijinHjo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDaijinHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranDaijinHjo.DropDown.AllowDrop = False
        Me.txtItiranDaijinHjo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranDaijinHjo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranDaijinHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranDaijinHjo.HighlightText = True
        Me.txtItiranDaijinHjo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranDaijinHjo.Location = New System.Drawing.Point(722, 31)
        Me.txtItiranDaijinHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranDaijinHjo.Name = "txtItiranDaijinHjo"
        Me.GcShortcut1.SetShortcuts(Me.txtItiranDaijinHjo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranDaijinHjo}, New String() {"SwitchDropDown"}))
        Me.txtItiranDaijinHjo.Size = New System.Drawing.Size(57, 19)
        Me.txtItiranDaijinHjo.TabIndex = 15
        Me.txtItiranDaijinHjo.Text = "1234"
        Me.txtItiranDaijinHjo.Visible = False
        '
        'txtItiranDaijinKmk
        '
        Me.txtItiranDaijinKmk.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranDaijinKmk.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranDaijinKmk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranDaijinKmk.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDaijinKmk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranDaijinKmk.DropDown.AllowDrop = False
        Me.txtItiranDaijinKmk.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranDaijinKmk.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranDaijinKmk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranDaijinKmk.HighlightText = True
        Me.txtItiranDaijinKmk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranDaijinKmk.Location = New System.Drawing.Point(785, 32)
        Me.txtItiranDaijinKmk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranDaijinKmk.Name = "txtItiranDaijinKmk"
        Me.txtItiranDaijinKmk.Size = New System.Drawing.Size(57, 19)
        Me.txtItiranDaijinKmk.TabIndex = 16
        Me.txtItiranDaijinKmk.Text = "1234"
        Me.txtItiranDaijinKmk.Visible = False
        '
        'txtItiranYayoiHjo
        '
        Me.txtItiranYayoiHjo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranYayoiHjo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranYayoiHjo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranYayoiHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranYayoiHjo.DropDown.AllowDrop = False
        Me.txtItiranYayoiHjo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranYayoiHjo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranYayoiHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranYayoiHjo.HighlightText = True
        Me.txtItiranYayoiHjo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranYayoiHjo.Location = New System.Drawing.Point(633, -2)
        Me.txtItiranYayoiHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranYayoiHjo.Name = "txtItiranYayoiHjo"
        Me.GcShortcut1.SetShortcuts(Me.txtItiranYayoiHjo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranYayoiHjo}, New String() {"SwitchDropDown"}))
        Me.txtItiranYayoiHjo.Size = New System.Drawing.Size(199, 19)
        Me.txtItiranYayoiHjo.TabIndex = 12
        Me.txtItiranYayoiHjo.Text = "弥生補助ＱＫＫＫＫＱＫＫ"
        Me.txtItiranYayoiHjo.Visible = False
        '
        'txtItiranBugyoHjo
        '
        Me.txtItiranBugyoHjo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranBugyoHjo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranBugyoHjo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranBugyoHjo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranBugyoHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranBugyoHjo.DropDown.AllowDrop = False
        Me.txtItiranBugyoHjo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranBugyoHjo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranBugyoHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranBugyoHjo.HighlightText = True
        Me.txtItiranBugyoHjo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranBugyoHjo.Location = New System.Drawing.Point(631, 19)
        Me.txtItiranBugyoHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranBugyoHjo.Name = "txtItiranBugyoHjo"
        Me.GcShortcut1.SetShortcuts(Me.txtItiranBugyoHjo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranBugyoHjo}, New String() {"SwitchDropDown"}))
        Me.txtItiranBugyoHjo.Size = New System.Drawing.Size(57, 19)
        Me.txtItiranBugyoHjo.TabIndex = 13
        Me.txtItiranBugyoHjo.Text = "1234"
        Me.txtItiranBugyoHjo.Visible = False
        '
        'txtItiranBugyoKmk
        '
        Me.txtItiranBugyoKmk.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranBugyoKmk.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranBugyoKmk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranBugyoKmk.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranBugyoKmk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranBugyoKmk.DropDown.AllowDrop = False
        Me.txtItiranBugyoKmk.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranBugyoKmk.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranBugyoKmk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranBugyoKmk.HighlightText = True
        Me.txtItiranBugyoKmk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranBugyoKmk.Location = New System.Drawing.Point(694, 20)
        Me.txtItiranBugyoKmk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranBugyoKmk.Name = "txtItiranBugyoKmk"
        Me.txtItiranBugyoKmk.Size = New System.Drawing.Size(57, 19)
        Me.txtItiranBugyoKmk.TabIndex = 14
        Me.txtItiranBugyoKmk.Text = "1234"
        Me.txtItiranBugyoKmk.Visible = False
        '
        'cboItiranGTankaKbnNm
        '
        Me.cboItiranGTankaKbnNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboItiranGTankaKbnNm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranGTankaKbnNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranGTankaKbnNm.DropDown.AllowResize = False
        Me.cboItiranGTankaKbnNm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranGTankaKbnNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboItiranGTankaKbnNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboItiranGTankaKbnNm.ListHeaderPane.Visible = False
        Me.cboItiranGTankaKbnNm.Location = New System.Drawing.Point(554, 25)
        Me.cboItiranGTankaKbnNm.Name = "cboItiranGTankaKbnNm"
        Me.cboItiranGTankaKbnNm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranGTankaKbnNm, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranGTankaKbnNm}, New String() {"SwitchDropDown"}))
        Me.cboItiranGTankaKbnNm.Size = New System.Drawing.Size(55, 19)
        Me.cboItiranGTankaKbnNm.Spin.SpinOnKeys = False
        Me.cboItiranGTankaKbnNm.TabIndex = 11
        '
        'cboItiranTankaKbnNm
        '
        Me.cboItiranTankaKbnNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboItiranTankaKbnNm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranTankaKbnNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranTankaKbnNm.DropDown.AllowResize = False
        Me.cboItiranTankaKbnNm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranTankaKbnNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboItiranTankaKbnNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboItiranTankaKbnNm.ListHeaderPane.Visible = False
        Me.cboItiranTankaKbnNm.Location = New System.Drawing.Point(460, 7)
        Me.cboItiranTankaKbnNm.Name = "cboItiranTankaKbnNm"
        Me.cboItiranTankaKbnNm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranTankaKbnNm, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranTankaKbnNm}, New String() {"SwitchDropDown"}))
        Me.cboItiranTankaKbnNm.Size = New System.Drawing.Size(55, 19)
        Me.cboItiranTankaKbnNm.Spin.SpinOnKeys = False
        Me.cboItiranTankaKbnNm.TabIndex = 9
        '
        'cboItiranSurTaniNm
        '
        Me.cboItiranSurTaniNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboItiranSurTaniNm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranSurTaniNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranSurTaniNm.DropDown.AllowResize = False
        Me.cboItiranSurTaniNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboItiranSurTaniNm.HighlightText = True
        Me.cboItiranSurTaniNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboItiranSurTaniNm.ListHeaderPane.Visible = False
        Me.cboItiranSurTaniNm.Location = New System.Drawing.Point(360, 3)
        Me.cboItiranSurTaniNm.Name = "cboItiranSurTaniNm"
        Me.cboItiranSurTaniNm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranSurTaniNm, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranSurTaniNm}, New String() {"SwitchDropDown"}))
        Me.cboItiranSurTaniNm.Size = New System.Drawing.Size(55, 19)
        Me.cboItiranSurTaniNm.Spin.SpinOnKeys = False
        Me.cboItiranSurTaniNm.TabIndex = 0
        Me.cboItiranSurTaniNm.Text = "ＫＫ"
        '
        'cboItiranCombo
        '
        Me.cboItiranCombo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboItiranCombo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranCombo.DropDown.AllowResize = False
        Me.cboItiranCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranCombo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboItiranCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranCombo.ListHeaderPane.Visible = False
        Me.cboItiranCombo.Location = New System.Drawing.Point(12, 3)
        Me.cboItiranCombo.Name = "cboItiranCombo"
        Me.cboItiranCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranCombo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranCombo}, New String() {"SwitchDropDown"}))
        Me.cboItiranCombo.Size = New System.Drawing.Size(62, 19)
        Me.cboItiranCombo.Spin.SpinOnKeys = False
        Me.cboItiranCombo.TabIndex = 0
        Me.cboItiranCombo.Visible = False
        '
        'txtItiranDate
        '
        Me.txtItiranDate.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranDate.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranDate.Location = New System.Drawing.Point(117, 26)
        Me.txtItiranDate.Name = "txtItiranDate"
        Me.txtItiranDate.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranDate.orgMaxValue = "9999/12/31"
        Me.txtItiranDate.orgMinValue = "0001/01/01"
        Me.txtItiranDate.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtItiranDate.Size = New System.Drawing.Size(70, 21)
        Me.txtItiranDate.Spin.Wrap = False
        Me.txtItiranDate.TabIndex = 6
        Me.txtItiranDate.Value = New Date(2010, 6, 29, 11, 10, 24, 0)
        Me.txtItiranDate.Visible = False
        '
        'txtItiranNum
        '
        Me.txtItiranNum.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranNum.BackColor = System.Drawing.Color.White
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum.Location = New System.Drawing.Point(95, 5)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = True
        Me.txtItiranNum.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtItiranNum.Size = New System.Drawing.Size(56, 15)
        Me.txtItiranNum.Spin.AllowSpin = False
        Me.txtItiranNum.Spin.SpinOnKeys = False
        Me.txtItiranNum.TabIndex = 1
        Me.txtItiranNum.Visible = False
        '
        'txtItiranKm
        '
        Me.txtItiranKm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranKm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranKm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranKm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranKm.DropDown.AllowDrop = False
        Me.txtItiranKm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranKm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranKm.Format = "aA9K"
        Me.txtItiranKm.HighlightText = True
        Me.txtItiranKm.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtItiranKm.Location = New System.Drawing.Point(207, 27)
        Me.txtItiranKm.MaxLength = 30
        Me.txtItiranKm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranKm.Name = "txtItiranKm"
        Me.txtItiranKm.Size = New System.Drawing.Size(221, 20)
        Me.txtItiranKm.TabIndex = 1
        Me.txtItiranKm.Text = "KKKKQKKKKQKKKKQKKKKQKKKKQKKKKQ"
        Me.txtItiranKm.Visible = False
        '
        'txtItiranMstCd
        '
        Me.txtItiranMstCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranMstCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranMstCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranMstCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranMstCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranMstCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranMstCd.Format = "Aa9#"
        Me.txtItiranMstCd.HighlightText = True
        Me.txtItiranMstCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranMstCd.Location = New System.Drawing.Point(12, 28)
        Me.txtItiranMstCd.MaxLength = 14
        Me.txtItiranMstCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranMstCd.Name = "txtItiranMstCd"
        Me.txtItiranMstCd.orgInvalidCdClear = True
        Me.txtItiranMstCd.orgLabelNm1 = Nothing
        Me.txtItiranMstCd.orgLabelNm2 = Nothing
        Me.txtItiranMstCd.orgLabelRm = Nothing
        Me.txtItiranMstCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranMstCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranMstCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtItiranMstCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtItiranMstCd.orgNeedKeyDownSansyo = True
        Me.txtItiranMstCd.orgNeedValidCheck = False
        Me.txtItiranMstCd.orgNeedZaikoYou = False
        Me.txtItiranMstCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranMstCd.orgTargetMaster = LornefenControls.Ctl_GcCdBox.CdBoxMstType.Nounyu
        Me.txtItiranMstCd.Size = New System.Drawing.Size(80, 20)
        Me.txtItiranMstCd.TabIndex = 5
        Me.txtItiranMstCd.Text = "1234567"
        Me.txtItiranMstCd.Visible = False
        '
        'txtItiranStr
        '
        Me.txtItiranStr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranStr.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranStr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranStr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranStr.DropDown.AllowDrop = False
        Me.txtItiranStr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranStr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranStr.HighlightText = True
        Me.txtItiranStr.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranStr.Location = New System.Drawing.Point(261, 7)
        Me.txtItiranStr.MaxLength = 20
        Me.txtItiranStr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranStr.Name = "txtItiranStr"
        Me.txtItiranStr.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranStr.TabIndex = 3
        Me.txtItiranStr.Text = "分類名"
        Me.txtItiranStr.Visible = False
        '
        'txtItiranCd
        '
        Me.txtItiranCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd.DropDown.AllowDrop = False
        Me.txtItiranCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranCd.Format = "Aa9"
        Me.txtItiranCd.HighlightText = True
        Me.txtItiranCd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranCd.Location = New System.Drawing.Point(170, 5)
        Me.txtItiranCd.MaxLength = 4
        Me.txtItiranCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranCd.Name = "txtItiranCd"
        Me.txtItiranCd.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranCd.TabIndex = 2
        Me.txtItiranCd.Text = "9999"
        Me.txtItiranCd.Visible = False
        '
        'spdMaster
        '
        Me.spdMaster.AccessibleDescription = "spdMaster, Bnr, Row 0, Column 0"
        Me.spdMaster.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdMaster.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdMaster.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMaster.Location = New System.Drawing.Point(12, 56)
        Me.spdMaster.Name = "spdMaster"
        StyleInfo14.BackColor = System.Drawing.Color.Empty
        StyleInfo14.CellType = CheckBoxCellType14
        StyleInfo14.ForeColor = System.Drawing.Color.Empty
        StyleInfo14.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        StyleInfo14.Locked = False
        StyleInfo14.Renderer = CheckBoxCellType14
        StyleInfo17.BackColor = System.Drawing.Color.Empty
        StyleInfo17.CellType = TextCellType7
        StyleInfo17.ForeColor = System.Drawing.Color.Empty
        StyleInfo17.Locked = True
        StyleInfo17.Renderer = TextCellType7
        StyleInfo17.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {StyleInfo14, StyleInfo17})
        Call Me.InitializeComponentPart2()
        Call Me.InitializeComponentPart3()
        Call Me.InitializeComponentPart4()
        Call Me.InitializeComponentPart5()
        Call Me.InitializeComponentPart6()
    End Sub

End Class
