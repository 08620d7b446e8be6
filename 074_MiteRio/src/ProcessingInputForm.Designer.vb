Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.txtSirskNm2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtSirskNm1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtSirskCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblSirsk_Title = New System.Windows.Forms.Label()
        Me.CustomerNameLabel = New System.Windows.Forms.Label()
        Me.lblJyuTokskTitle = New System.Windows.Forms.Label()
        Me.DeliveryDateLabel = New System.Windows.Forms.Label()
        Me.lblJyuNoukiTitle = New System.Windows.Forms.Label()
        Me.OrderNoTextBox = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblJyuTitle = New System.Windows.Forms.Label()
        Me.txtDenNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblDenNo_Title = New System.Windows.Forms.Label()
        Me.grpHd = New System.Windows.Forms.GroupBox()
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.chkScrapJurGenkaPlus = New MiteRio.Ctl_ColorCheck()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtNounyuNm2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtNounyuNm1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtNounyuCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton10 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblNounyu_Title = New System.Windows.Forms.Label()
        Me.pnlHdLine_3 = New System.Windows.Forms.Panel()
        Me.lblGotantou_Sama = New System.Windows.Forms.Label()
        Me.lblJigyouRm = New System.Windows.Forms.Label()
        Me.txtGotantou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTanto_Title = New System.Windows.Forms.Label()
        Me.lblGotantou_Title = New System.Windows.Forms.Label()
        Me.txtTanCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblJigyou_Title = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.chkScrapKinGenkaMinus = New MiteRio.Ctl_ColorCheck()
        Me.pnlHdLine_2 = New System.Windows.Forms.Panel()
        Me.txtFinYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.DeliveryDateBox = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlHdLine_1 = New System.Windows.Forms.Panel()
        Me.txtDenYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.InventoryTypePanel = New System.Windows.Forms.Panel()
        Me.radZaiSyuFl_Chin = New MiteRio.Ctl_ColorRadio()
        Me.InventoryTypeOwnRadio = New MiteRio.Ctl_ColorRadio()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ProcessTypeNameLabel = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtKakouSyuCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.KakouFlPanel = New System.Windows.Forms.Panel()
        Me.radKakouFl_Jisseki = New MiteRio.Ctl_ColorRadio()
        Me.radKakouFl_Irai = New MiteRio.Ctl_ColorRadio()
        Me.lblDenYmd_Title = New System.Windows.Forms.Label()
        Me.bgwKousin = New System.ComponentModel.BackgroundWorker()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.mnuSpd = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuZaiko = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRowCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRowIns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRowUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRowDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHint = New System.Windows.Forms.ToolStripMenuItem()
        Me.bgwKick = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtZai_Genka_5 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_5 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_5 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_5 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_5 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_5 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_5 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Genka_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Genka_3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Genka_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Genka_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gno_5 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gno_4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gno_3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gno_2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtZai_Gno_1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.lblDenpyoInfo = New System.Windows.Forms.Label()
        Me.StockGroup = New System.Windows.Forms.GroupBox()
        Me.StockPanel = New System.Windows.Forms.Panel()
        Me.Ctl_GcColorText2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_HinCd_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton14 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_HinCd_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton13 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_HinCd_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton12 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_HinCd_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_HinCd_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_SoukoCd_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton19 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_SoukoCd_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton18 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_SoukoCd_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton17 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_SoukoCd_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton16 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_SoukoCd_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton15 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Ctl_GcColorText16 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText11 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.SpecificationBox = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton24 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_LineNo_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_Kikaku_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton23 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_LineNo_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.SpecificationThird = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton22 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_LineNo_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.SpecificationSecond = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton21 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_LineNo_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText67 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText66 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText65 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText64 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText63 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText62 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText61 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText10 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText8 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText7 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_Kikaku_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton20 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtZai_LineNo_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.pnlBd_Total = New System.Windows.Forms.Panel()
        Me.txtScrapGenka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtScrapGentanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton25 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblTotal_ScrapKin_Title = New System.Windows.Forms.Label()
        Me.lblTotal_ZaiJur = New System.Windows.Forms.Label()
        Me.lblTotal_ZaiJur_Title = New System.Windows.Forms.Label()
        Me.lblTotal_ZaiInsu = New System.Windows.Forms.Label()
        Me.lblTotal_ZaiInsu_Title = New System.Windows.Forms.Label()
        Me.lblTotal_ScrapTnk_Title = New System.Windows.Forms.Label()
        Me.lblTotal_ScrapJur = New System.Windows.Forms.Label()
        Me.lblTotal_ScrapJur_Title = New System.Windows.Forms.Label()
        Me.lblTotal_MeiJur = New System.Windows.Forms.Label()
        Me.lblTotal_MeiJur_Title = New System.Windows.Forms.Label()
        Me.lblTotal_MeiInsu = New System.Windows.Forms.Label()
        Me.lblTotal_MeiInsu_Title = New System.Windows.Forms.Label()
        Me.BundleSpeedPanel = New System.Windows.Forms.Panel()
        Me.txtEditorStr_Cd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        Me.cboEditor_Tani = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboEditor_Hinsyu = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboEditor_Denku = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtEditorYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtEditorNum = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtEditorStr_Nm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.DetailSpread = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.BundleGroup = New System.Windows.Forms.GroupBox()
        Me.pnlSokuden = New System.Windows.Forms.Panel()
        Me.chkSokudenSijisyo = New MiteRio.Ctl_ColorCheck()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.pnlKey.SuspendLayout()
        CType(Me.txtSirskNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderNoTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHd.SuspendLayout()
        Me.pnlHd.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtNounyuNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNounyuNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNounyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_3.SuspendLayout()
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_2.SuspendLayout()
        CType(Me.txtFinYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DeliveryDateBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_1.SuspendLayout()
        CType(Me.txtDenYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InventoryTypePanel.SuspendLayout()
        CType(Me.txtKakouSyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KakouFlPanel.SuspendLayout()
        Me.mnuSpd.SuspendLayout()
        CType(Me.txtZai_Genka_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gentanka_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Jur_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Insu_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou4_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou2_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou1_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Genka_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gentanka_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Jur_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Insu_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou4_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou2_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou1_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Genka_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gentanka_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Jur_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Insu_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou4_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou2_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou1_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Genka_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gentanka_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Jur_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Insu_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou4_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou2_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou1_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Genka_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gentanka_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Jur_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Insu_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou4_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Sunpou1_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gno_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gno_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gno_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gno_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gno_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StockGroup.SuspendLayout()
        Me.StockPanel.SuspendLayout()
        CType(Me.Ctl_GcColorText2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinCd_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinCd_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinCd_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinCd_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinCd_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoCd_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoCd_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoCd_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoCd_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoCd_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotRenban_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoRm_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Bikou_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_GtankaKbn_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpecificationBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinNm_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotNo_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LineNo_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotRenban_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoRm_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Bikou_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_GtankaKbn_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Kikaku_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinNm_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotNo_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LineNo_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotRenban_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoRm_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Bikou_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_GtankaKbn_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpecificationThird, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinNm_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotNo_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LineNo_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotRenban_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoRm_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Bikou_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_GtankaKbn_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpecificationSecond, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinNm_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotNo_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LineNo_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText67, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotRenban_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText66, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoRm_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText65, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Bikou_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText64, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText63, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText62, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_GtankaKbn_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText61, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Kikaku_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinNm_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotNo_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LineNo_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBd_Total.SuspendLayout()
        CType(Me.txtScrapGenka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScrapGentanka, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BundleSpeedPanel.SuspendLayout()
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Tani, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Hinsyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Denku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BundleGroup.SuspendLayout()
        Me.pnlSokuden.SuspendLayout()
        Me.pnlSetumei.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Controls.Add(Me.lblDenpyoInfo)
        Me.pnlFoot.Location = New System.Drawing.Point(0, 654)
        Me.pnlFoot.Size = New System.Drawing.Size(1630, 42)
        Me.pnlFoot.TabIndex = 3
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF6, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF7, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF8, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF9, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF10, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF11, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF12, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF5, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF9, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF10, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF8, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF11, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF7, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF12, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF6, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF5, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblDenpyoInfo, 0)
        '
        'btnF5
        '
        Me.btnF5.Text = "更新"
        '
        'btnF11
        '
        Me.btnF11.Text = "　"
        '
        'btnF8
        '
        Me.btnF8.Text = "修正"
        '
        'btnF10
        '
        Me.btnF10.Text = "複写"
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblMode)
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1630, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblMode, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = C_GAMEN_NAME
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.BundleGroup)
        Me.pnl1.Controls.Add(Me.StockGroup)
        Me.pnl1.Controls.Add(Me.grpHd)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1630, 567)
        Me.pnl1.TabIndex = 1
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(442, 3)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(80, 10)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 1
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'grpKey
        '
        Me.grpKey.BackColor = System.Drawing.Color.Transparent
        Me.grpKey.Controls.Add(Me.pnlKey)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(1628, 64)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "伝票指定"
        '
        'pnlKey
        '
        Me.pnlKey.Controls.Add(Me.txtSirskNm2)
        Me.pnlKey.Controls.Add(Me.txtSirskNm1)
        Me.pnlKey.Controls.Add(Me.txtSirskCd)
        Me.pnlKey.Controls.Add(Me.lblSirsk_Title)
        Me.pnlKey.Controls.Add(Me.CustomerNameLabel)
        Me.pnlKey.Controls.Add(Me.lblJyuTokskTitle)
        Me.pnlKey.Controls.Add(Me.DeliveryDateLabel)
        Me.pnlKey.Controls.Add(Me.lblJyuNoukiTitle)
        Me.pnlKey.Controls.Add(Me.OrderNoTextBox)
        Me.pnlKey.Controls.Add(Me.lblJyuTitle)
        Me.pnlKey.Controls.Add(Me.txtDenNo)
        Me.pnlKey.Controls.Add(Me.lblDenNo_Title)
        Me.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKey.Location = New System.Drawing.Point(3, 16)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1622, 45)
        Me.pnlKey.TabIndex = 0
        '
        'txtSirskNm2
        '
        Me.txtSirskNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskNm2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskNm2.HighlightText = True
        Me.txtSirskNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSirskNm2.Location = New System.Drawing.Point(523, 22)
        Me.txtSirskNm2.MaxLength = 40
        Me.txtSirskNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSirskNm2.Name = "txtSirskNm2"
        Me.txtSirskNm2.Size = New System.Drawing.Size(290, 19)
        Me.txtSirskNm2.TabIndex = 27
        Me.txtSirskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtSirskNm1
        '
        Me.txtSirskNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskNm1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskNm1.HighlightText = True
        Me.txtSirskNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSirskNm1.Location = New System.Drawing.Point(227, 22)
        Me.txtSirskNm1.MaxLength = 40
        Me.txtSirskNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSirskNm1.Name = "txtSirskNm1"
        Me.txtSirskNm1.Size = New System.Drawing.Size(295, 19)
        Me.txtSirskNm1.TabIndex = 26
        Me.txtSirskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtSirskCd
        '
        Me.txtSirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskCd.BackColor = System.Drawing.Color.White
        Me.txtSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskCd.ForeColor = System.Drawing.Color.Black
        Me.txtSirskCd.Format = "Aa9"
        Me.txtSirskCd.HighlightText = True
        Me.txtSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskCd.Location = New System.Drawing.Point(91, 22)
        Me.txtSirskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtSirskCd.MaxLength = 14
        Me.txtSirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSirskCd.Name = "txtSirskCd"
        Me.txtSirskCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtSirskCd.Size = New System.Drawing.Size(136, 19)
        Me.txtSirskCd.TabIndex = 25
        Me.txtSirskCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'lblSirsk_Title
        '
        Me.lblSirsk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSirsk_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSirsk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSirsk_Title.Location = New System.Drawing.Point(0, 22)
        Me.lblSirsk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirsk_Title.Name = "lblSirsk_Title"
        Me.lblSirsk_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblSirsk_Title.TabIndex = 24
        Me.lblSirsk_Title.Text = "加工先"
        Me.lblSirsk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CustomerNameLabel
        '
        Me.CustomerNameLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.CustomerNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CustomerNameLabel.ForeColor = System.Drawing.Color.Black
        Me.CustomerNameLabel.Location = New System.Drawing.Point(767, 1)
        Me.CustomerNameLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.CustomerNameLabel.Name = "lblJyuTokskNm"
        Me.CustomerNameLabel.Size = New System.Drawing.Size(314, 19)
        Me.CustomerNameLabel.TabIndex = 23
        Me.CustomerNameLabel.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.CustomerNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblJyuTokskTitle
        '
        Me.lblJyuTokskTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuTokskTitle.ForeColor = System.Drawing.Color.Black
        Me.lblJyuTokskTitle.Location = New System.Drawing.Point(677, 1)
        Me.lblJyuTokskTitle.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuTokskTitle.Name = "lblJyuTokskTitle"
        Me.lblJyuTokskTitle.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuTokskTitle.TabIndex = 22
        Me.lblJyuTokskTitle.Text = "受注得意先"
        Me.lblJyuTokskTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DeliveryDateLabel
        '
        Me.DeliveryDateLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.DeliveryDateLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DeliveryDateLabel.ForeColor = System.Drawing.Color.Black
        Me.DeliveryDateLabel.Location = New System.Drawing.Point(543, 1)
        Me.DeliveryDateLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.DeliveryDateLabel.Name = "lblJyuNouki"
        Me.DeliveryDateLabel.Size = New System.Drawing.Size(102, 19)
        Me.DeliveryDateLabel.TabIndex = 21
        Me.DeliveryDateLabel.Text = "9999/99/99"
        Me.DeliveryDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyuNoukiTitle
        '
        Me.lblJyuNoukiTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNoukiTitle.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNoukiTitle.Location = New System.Drawing.Point(453, 1)
        Me.lblJyuNoukiTitle.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNoukiTitle.Name = "lblJyuNoukiTitle"
        Me.lblJyuNoukiTitle.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuNoukiTitle.TabIndex = 4
        Me.lblJyuNoukiTitle.Text = "受注納期"
        Me.lblJyuNoukiTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OrderNoTextBox
        '
        Me.OrderNoTextBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.OrderNoTextBox.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.OrderNoTextBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.OrderNoTextBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.OrderNoTextBox.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.OrderNoTextBox.DisabledForeColor = System.Drawing.Color.Black
        Me.OrderNoTextBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.OrderNoTextBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.OrderNoTextBox.Format = "9"
        Me.OrderNoTextBox.HighlightText = True
        Me.OrderNoTextBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.OrderNoTextBox.Location = New System.Drawing.Point(323, 1)
        Me.OrderNoTextBox.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.OrderNoTextBox.MaxLength = 9
        Me.OrderNoTextBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.OrderNoTextBox.Name = "txtJyuNo"
        Me.OrderNoTextBox.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.OrderNoTextBox.Size = New System.Drawing.Size(99, 19)
        Me.OrderNoTextBox.TabIndex = 3
        Me.OrderNoTextBox.Text = "999999999"
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'lblJyuTitle
        '
        Me.lblJyuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuTitle.ForeColor = System.Drawing.Color.Black
        Me.lblJyuTitle.Location = New System.Drawing.Point(232, 1)
        Me.lblJyuTitle.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuTitle.Name = "lblJyuTitle"
        Me.lblJyuTitle.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuTitle.TabIndex = 2
        Me.lblJyuTitle.Text = "受注No"
        Me.lblJyuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNo
        '
        Me.txtDenNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenNo.Format = "9"
        Me.txtDenNo.HighlightText = True
        Me.txtDenNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo.Location = New System.Drawing.Point(91, 1)
        Me.txtDenNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo.MaxLength = 9
        Me.txtDenNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtDenNo.Name = "txtDenNo"
        Me.txtDenNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtDenNo.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNo.TabIndex = 1
        Me.txtDenNo.Text = "999999999"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'lblDenNo_Title
        '
        Me.lblDenNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenNo_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblDenNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenNo_Title.Name = "lblDenNo_Title"
        Me.lblDenNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenNo_Title.TabIndex = 0
        Me.lblDenNo_Title.Text = "伝票No"
        Me.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpHd
        '
        Me.grpHd.BackColor = System.Drawing.Color.Transparent
        Me.grpHd.Controls.Add(Me.pnlHd)
        Me.grpHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpHd.Location = New System.Drawing.Point(0, 64)
        Me.grpHd.Name = "grpHd"
        Me.grpHd.Size = New System.Drawing.Size(1628, 131)
        Me.grpHd.TabIndex = 2
        Me.grpHd.TabStop = False
        Me.grpHd.Text = "基本情報"
        '
        'pnlHd
        '
        Me.pnlHd.AutoScroll = True
        Me.pnlHd.Controls.Add(Me.btnSyosai)
        Me.pnlHd.Controls.Add(Me.chkScrapJurGenkaPlus)
        Me.pnlHd.Controls.Add(Me.Panel1)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_3)
        Me.pnlHd.Controls.Add(Me.chkScrapKinGenkaMinus)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_2)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_1)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHd.Location = New System.Drawing.Point(3, 16)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(1622, 112)
        Me.pnlHd.TabIndex = 0
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(821, 84)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(127, 26)
        Me.btnSyosai.TabIndex = 8
        Me.btnSyosai.Text = "詳細情報入力"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'chkScrapJurGenkaPlus
        '
        Me.chkScrapJurGenkaPlus.AutoSize = True
        Me.chkScrapJurGenkaPlus.Location = New System.Drawing.Point(3, 90)
        Me.chkScrapJurGenkaPlus.Name = "chkScrapJurGenkaPlus"
        Me.chkScrapJurGenkaPlus.Size = New System.Drawing.Size(306, C_ZAIFIELD_COLS)
        Me.chkScrapJurGenkaPlus.TabIndex = 7
        Me.chkScrapJurGenkaPlus.Text = "スクラップ重量分の原価を製品原価へ加える"
        Me.chkScrapJurGenkaPlus.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtNounyuNm2)
        Me.Panel1.Controls.Add(Me.txtNounyuNm1)
        Me.Panel1.Controls.Add(Me.txtNounyuCd)
        Me.Panel1.Controls.Add(Me.lblNounyu_Title)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 63)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1622, 21)
        Me.Panel1.TabIndex = 6
        '
        'txtNounyuNm2
        '
        Me.txtNounyuNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtNounyuNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtNounyuNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNounyuNm2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtNounyuNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtNounyuNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNounyuNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtNounyuNm2.HighlightText = True
        Me.txtNounyuNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNounyuNm2.Location = New System.Drawing.Point(556, 1)
        Me.txtNounyuNm2.MaxLength = 40
        Me.txtNounyuNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtNounyuNm2.Name = "txtNounyuNm2"
        Me.txtNounyuNm2.Size = New System.Drawing.Size(265, 19)
        Me.txtNounyuNm2.TabIndex = 7
        Me.txtNounyuNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtNounyuNm1
        '
        Me.txtNounyuNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtNounyuNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtNounyuNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNounyuNm1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtNounyuNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtNounyuNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNounyuNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtNounyuNm1.HighlightText = True
        Me.txtNounyuNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNounyuNm1.Location = New System.Drawing.Point(227, 1)
        Me.txtNounyuNm1.MaxLength = 40
        Me.txtNounyuNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtNounyuNm1.Name = "txtNounyuNm1"
        Me.txtNounyuNm1.Size = New System.Drawing.Size(326, 19)
        Me.txtNounyuNm1.TabIndex = 6
        Me.txtNounyuNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtNounyuCd
        '
        Me.txtNounyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtNounyuCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtNounyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtNounyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNounyuCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtNounyuCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtNounyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNounyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtNounyuCd.Format = "Aa9"
        Me.txtNounyuCd.HighlightText = True
        Me.txtNounyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNounyuCd.Location = New System.Drawing.Point(91, 1)
        Me.txtNounyuCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtNounyuCd.MaxLength = 14
        Me.txtNounyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtNounyuCd.Name = "txtNounyuCd"
        Me.txtNounyuCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtNounyuCd.Size = New System.Drawing.Size(136, 19)
        Me.txtNounyuCd.TabIndex = 5
        Me.txtNounyuCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'lblNounyu_Title
        '
        Me.lblNounyu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNounyu_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNounyu_Title.ForeColor = System.Drawing.Color.Black
        Me.lblNounyu_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblNounyu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNounyu_Title.Name = "lblNounyu_Title"
        Me.lblNounyu_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblNounyu_Title.TabIndex = 4
        Me.lblNounyu_Title.Text = "納入先"
        Me.lblNounyu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_3
        '
        Me.pnlHdLine_3.Controls.Add(Me.lblGotantou_Sama)
        Me.pnlHdLine_3.Controls.Add(Me.lblJigyouRm)
        Me.pnlHdLine_3.Controls.Add(Me.txtGotantou)
        Me.pnlHdLine_3.Controls.Add(Me.lblTanto_Title)
        Me.pnlHdLine_3.Controls.Add(Me.lblGotantou_Title)
        Me.pnlHdLine_3.Controls.Add(Me.txtTanCd)
        Me.pnlHdLine_3.Controls.Add(Me.lblJigyou_Title)
        Me.pnlHdLine_3.Controls.Add(Me.lblTanRm)
        Me.pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_3.Location = New System.Drawing.Point(0, 42)
        Me.pnlHdLine_3.Name = "pnlHdLine_3"
        Me.pnlHdLine_3.Size = New System.Drawing.Size(1622, 21)
        Me.pnlHdLine_3.TabIndex = 5
        '
        'lblGotantou_Sama
        '
        Me.lblGotantou_Sama.BackColor = System.Drawing.Color.Transparent
        Me.lblGotantou_Sama.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
    End Sub

End Class
