Partial Class PurchaseHistoryForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Ani_ProgressRev1 = New Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.lblSirskNm2 = New System.Windows.Forms.Label()
        Me.lblSirskNm1 = New System.Windows.Forms.Label()
        Me.OrderNoLabel = New System.Windows.Forms.Label()
        Me.lblHtuNo_Title = New System.Windows.Forms.Label()
        Me.lblSirskCd = New System.Windows.Forms.Label()
        Me.lblSirsk_Title = New System.Windows.Forms.Label()
        Me.txtDenNo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblDenNo_Title = New System.Windows.Forms.Label()
        Me.HeaderGroup = New System.Windows.Forms.GroupBox()
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.chkScrapJurGenkaPlus = New Ctl_ColorCheck()
        Me.chkScrapFl = New Ctl_ColorCheck()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlHdLine_4 = New System.Windows.Forms.Panel()
        Me.DeliverySupplierName2Label = New System.Windows.Forms.Label()
        Me.lblChokuso_Title = New System.Windows.Forms.Label()
        Me.DeliverySupplierCodeLabel = New System.Windows.Forms.Label()
        Me.DeliverySupplierName1Label = New System.Windows.Forms.Label()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.pnlHdLine_3 = New System.Windows.Forms.Panel()
        Me.lblGotantou = New System.Windows.Forms.Label()
        Me.lblTanto_Title = New System.Windows.Forms.Label()
        Me.BusinessRemarksLabel = New System.Windows.Forms.Label()
        Me.lblTanCd = New System.Windows.Forms.Label()
        Me.lblGotantou_Title = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.lblJigyou_Title = New System.Windows.Forms.Label()
        Me.lblGotantou_Sama = New System.Windows.Forms.Label()
        Me.pnlHdLine_2 = New System.Windows.Forms.Panel()
        Me.FinishDateLabel = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ProcessDeliveryLabel = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pnlHdLine_1 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProcessCodeLabel = New System.Windows.Forms.Label()
        Me.ProcessNameLabel = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlKakouFl = New System.Windows.Forms.Panel()
        Me.radKakouFl_Jisseki = New Ctl_ColorRadio()
        Me.radKakouFl_Irai = New Ctl_ColorRadio()
        Me.SlipDateLabel = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.grpBd = New System.Windows.Forms.GroupBox()
        Me.pnlBd_Spd = New System.Windows.Forms.Panel()
        Me.Spread = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.pnlBd_Total = New System.Windows.Forms.Panel()
        Me.lblScrapGenka = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblScrapGentanka = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblScrapJur = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblSeiJurSum = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.lblZaiJurSum = New System.Windows.Forms.Label()
        Me.lblSeiInsuSum = New System.Windows.Forms.Label()
        Me.lblGokeiKin_Title = New System.Windows.Forms.Label()
        Me.lblZeiSum_Title = New System.Windows.Forms.Label()
        Me.lblZaiInsuSum = New System.Windows.Forms.Label()
        Me.lblInpKinSum_Title = New System.Windows.Forms.Label()
        Me.pnlRireki = New System.Windows.Forms.Panel()
        Me.btnMoveLast = New System.Windows.Forms.Button()
        Me.btnMoveNext = New System.Windows.Forms.Button()
        Me.lblLogFl = New System.Windows.Forms.Label()
        Me.MaintenanceDateLabel = New System.Windows.Forms.Label()
        Me.InputPersonRemarksLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblRirekiCnt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblRirekiPos = New System.Windows.Forms.Label()
        Me.btnMovePrevious = New System.Windows.Forms.Button()
        Me.btnMoveFirst = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtZai_Gno_5 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Gno_4 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Gno_3 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Gno_2 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Gno_1 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Genka_5 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_5 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_5 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_5 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_5 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_5 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_5 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Genka_4 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_4 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_4 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_4 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_4 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_4 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_4 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Genka_3 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_3 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_3 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_3 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_3 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_3 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_3 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Genka_2 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_2 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_2 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_2 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_2 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_2 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_2 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Genka_1 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Gentanka_1 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Jur_1 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Insu_1 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou4_1 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou2_1 = New Ctl_GcColorNum(Me.components)
        Me.txtZai_Sunpou1_1 = New Ctl_GcColorNum(Me.components)
        Me.MaintenanceProgramIdLabel = New System.Windows.Forms.Label()
        Me.MaintenancePcNameLabel = New System.Windows.Forms.Label()
        Me.StockGroupBox = New System.Windows.Forms.GroupBox()
        Me.StockPanel = New System.Windows.Forms.Panel()
        Me.txtZai_HinCd_5 = New Ctl_GcColorText(Me.components)
        Me.txtZai_HinCd_4 = New Ctl_GcColorText(Me.components)
        Me.txtZai_HinCd_3 = New Ctl_GcColorText(Me.components)
        Me.txtZai_HinCd_2 = New Ctl_GcColorText(Me.components)
        Me.txtZai_HinCd_1 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoCd_5 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoCd_4 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoCd_3 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoCd_2 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoCd_1 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText16 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText11 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_5 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_5 = New Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_5 = New Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_5 = New Ctl_GcColorText(Me.components)
        Me.Row5Specification = New Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_5 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_5 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LineNo_5 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_4 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_4 = New Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_4 = New Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_4 = New Ctl_GcColorText(Me.components)
        Me.Row4Specification = New Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_4 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_4 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LineNo_4 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_3 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_3 = New Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_3 = New Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_3 = New Ctl_GcColorText(Me.components)
        Me.Row3Specification = New Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_3 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_3 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LineNo_3 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_2 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_2 = New Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_2 = New Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_2 = New Ctl_GcColorText(Me.components)
        Me.SpecBox2 = New Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_2 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_2 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LineNo_2 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText67 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotRenban_1 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText66 = New Ctl_GcColorText(Me.components)
        Me.txtZai_SoukoRm_1 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText65 = New Ctl_GcColorText(Me.components)
        Me.txtZai_Bikou_1 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText64 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText63 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText62 = New Ctl_GcColorText(Me.components)
        Me.txtZai_GtankaKbn_1 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText61 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText10 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText8 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText7 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText5 = New Ctl_GcColorText(Me.components)
        Me.SpecBox1 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText4 = New Ctl_GcColorText(Me.components)
        Me.txtZai_HinNm_1 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText3 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText2 = New Ctl_GcColorText(Me.components)
        Me.Ctl_GcColorText1 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LotNo_1 = New Ctl_GcColorText(Me.components)
        Me.txtZai_LineNo_1 = New Ctl_GcColorText(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.pnlKey.SuspendLayout()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HeaderGroup.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.pnlHdLine_4.SuspendLayout()
        Me.pnlHdLine_3.SuspendLayout()
        Me.pnlHdLine_2.SuspendLayout()
        Me.pnlHdLine_1.SuspendLayout()
        Me.pnlKakouFl.SuspendLayout()
        Me.pnlSetumei.SuspendLayout()
        Me.grpBd.SuspendLayout()
        Me.pnlBd_Spd.SuspendLayout()
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBd_Total.SuspendLayout()
        Me.pnlRireki.SuspendLayout()
        CType(Me.txtZai_Gno_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gno_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gno_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gno_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Gno_1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.StockGroupBox.SuspendLayout()
        Me.StockPanel.SuspendLayout()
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
        CType(Me.Row5Specification, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinNm_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotNo_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LineNo_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotRenban_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoRm_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Bikou_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_GtankaKbn_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Row4Specification, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinNm_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotNo_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LineNo_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotRenban_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoRm_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Bikou_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_GtankaKbn_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Row3Specification, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinNm_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotNo_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LineNo_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotRenban_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_SoukoRm_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_Bikou_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_GtankaKbn_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpecBox2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.SpecBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_HinNm_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ctl_GcColorText1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LotNo_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZai_LineNo_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Controls.Add(Me.MaintenanceProgramIdLabel)
        Me.pnlFoot.Controls.Add(Me.MaintenancePcNameLabel)
        Me.pnlFoot.Controls.Add(Me.pnlRireki)
        Me.pnlFoot.Location = New System.Drawing.Point(0, 612)
        Me.pnlFoot.Size = New System.Drawing.Size(1477, 42)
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
        Me.pnlFoot.Controls.SetChildIndex(Me.pnlRireki, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.MaintenancePcNameLabel, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.MaintenanceProgramIdLabel, 0)
        '
        'btnF5
        '
        Me.btnF5.Enabled = False
        Me.btnF5.Text = ""
        Me.btnF5.Visible = False
        '
        'btnF7
        '
        Me.btnF7.Enabled = False
        Me.btnF7.Text = ""
        Me.btnF7.Visible = False
        '
        'btnF11
        '
        Me.btnF11.Enabled = False
        Me.btnF11.Text = ""
        Me.btnF11.Visible = False
        '
        'btnF8
        '
        Me.btnF8.Enabled = False
        Me.btnF8.Text = ""
        Me.btnF8.Visible = False
        '
        'btnF10
        '
        Me.btnF10.Enabled = False
        Me.btnF10.Text = ""
        Me.btnF10.Visible = False
        '
        'btnF9
        '
        Me.btnF9.Enabled = False
        Me.btnF9.Text = ""
        Me.btnF9.Visible = False
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1477, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblF5
        '
        Me.lblF5.Visible = False
        '
        'lblF11
        '
        Me.lblF11.Visible = False
        '
        'lblF10
        '
        Me.lblF10.Visible = False
        '
        'lblF9
        '
        Me.lblF9.Visible = False
        '
        'lblF8
        '
        Me.lblF8.Visible = False
        '
        'lblF7
        '
        Me.lblF7.Visible = False
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = "加工更新履歴照会"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.grpBd)
        Me.pnl1.Controls.Add(Me.StockGroupBox)
        Me.pnl1.Controls.Add(Me.HeaderGroup)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1477, 551)
        Me.pnl1.TabIndex = 1
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(1365, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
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
        Me.grpKey.Size = New System.Drawing.Size(1475, 64)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "伝票指定"
        '
        'pnlKey
        '
        Me.pnlKey.Controls.Add(Me.lblSirskNm2)
        Me.pnlKey.Controls.Add(Me.lblSirskNm1)
        Me.pnlKey.Controls.Add(Me.OrderNoLabel)
        Me.pnlKey.Controls.Add(Me.lblHtuNo_Title)
        Me.pnlKey.Controls.Add(Me.lblSirskCd)
        Me.pnlKey.Controls.Add(Me.lblSirsk_Title)
        Me.pnlKey.Controls.Add(Me.txtDenNo)
        Me.pnlKey.Controls.Add(Me.lblDenNo_Title)
        Me.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKey.Location = New System.Drawing.Point(3, 16)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1469, 45)
        Me.pnlKey.TabIndex = 0
        '
        'lblSirskNm2
        '
        Me.lblSirskNm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSirskNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirskNm2.ForeColor = System.Drawing.Color.Black
        Me.lblSirskNm2.Location = New System.Drawing.Point(523, 22)
        Me.lblSirskNm2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirskNm2.Name = "lblSirskNm2"
        Me.lblSirskNm2.Size = New System.Drawing.Size(290, 19)
        Me.lblSirskNm2.TabIndex = 15
        Me.lblSirskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblSirskNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSirskNm2.UseMnemonic = False
        '
        'lblSirskNm1
        '
        Me.lblSirskNm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSirskNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirskNm1.ForeColor = System.Drawing.Color.Black
        Me.lblSirskNm1.Location = New System.Drawing.Point(227, 22)
        Me.lblSirskNm1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirskNm1.Name = "lblSirskNm1"
        Me.lblSirskNm1.Size = New System.Drawing.Size(295, 19)
        Me.lblSirskNm1.TabIndex = 14
        Me.lblSirskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblSirskNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSirskNm1.UseMnemonic = False
        '
        'OrderNoLabel
        '
        Me.OrderNoLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.OrderNoLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OrderNoLabel.ForeColor = System.Drawing.Color.Black
        Me.OrderNoLabel.Location = New System.Drawing.Point(318, 1)
        Me.OrderNoLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.OrderNoLabel.Name = "OrderNoLabel"
        Me.OrderNoLabel.Size = New System.Drawing.Size(101, 19)
        Me.OrderNoLabel.TabIndex = 9
        Me.OrderNoLabel.Text = "XXXXQXXXX"
        Me.OrderNoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHtuNo_Title
        '
        Me.lblHtuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHtuNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHtuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHtuNo_Title.Location = New System.Drawing.Point(227, 1)
        Me.lblHtuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHtuNo_Title.Name = "lblHtuNo_Title"
        Me.lblHtuNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblHtuNo_Title.TabIndex = 8
        Me.lblHtuNo_Title.Text = "受注No"
        Me.lblHtuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirskCd
        '
        Me.lblSirskCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSirskCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirskCd.ForeColor = System.Drawing.Color.Black
        Me.lblSirskCd.Location = New System.Drawing.Point(91, 22)
        Me.lblSirskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirskCd.Name = "lblSirskCd"
        Me.lblSirskCd.Size = New System.Drawing.Size(136, 19)
        Me.lblSirskCd.TabIndex = 7
        Me.lblSirskCd.Text = "XXXXQXXXXQXXXX"
        Me.lblSirskCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.lblSirsk_Title.TabIndex = 4
        Me.lblSirsk_Title.Text = "加工先"
        Me.lblSirsk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtDenNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenNo.Format = "9"
        Me.txtDenNo.HighlightText = True
        Me.txtDenNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo.Location = New System.Drawing.Point(91, 1)
        Me.txtDenNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo.MaxLength = 9
        Me.txtDenNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNo.Name = "txtDenNo"
        Me.txtDenNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtDenNo.Size = New System.Drawing.Size(101, 19)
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
        Me.lblDenNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenNo_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblDenNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenNo_Title.Name = "lblDenNo_Title"
        Me.lblDenNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenNo_Title.TabIndex = 0
        Me.lblDenNo_Title.Text = "伝票No"
        Me.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HeaderGroup
        '
        Me.HeaderGroup.BackColor = System.Drawing.Color.Transparent
        Me.HeaderGroup.Controls.Add(Me.HeaderPanel)
        Me.HeaderGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderGroup.Location = New System.Drawing.Point(0, 64)
        Me.HeaderGroup.Name = "HeaderGroup"
        Me.HeaderGroup.Size = New System.Drawing.Size(1475, 143)
        Me.HeaderGroup.TabIndex = 2
        Me.HeaderGroup.TabStop = False
        Me.HeaderGroup.Text = "基本情報"
        '
        'HeaderPanel
        '
        Me.HeaderPanel.AutoScroll = True
        Me.HeaderPanel.Controls.Add(Me.chkScrapJurGenkaPlus)
        Me.HeaderPanel.Controls.Add(Me.chkScrapFl)
        Me.HeaderPanel.Controls.Add(Me.Label5)
        Me.HeaderPanel.Controls.Add(Me.pnlHdLine_4)
        Me.HeaderPanel.Controls.Add(Me.btnSyosai)
        Me.HeaderPanel.Controls.Add(Me.pnlHdLine_3)
        Me.HeaderPanel.Controls.Add(Me.pnlHdLine_2)
        Me.HeaderPanel.Controls.Add(Me.pnlHdLine_1)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderPanel.Location = New System.Drawing.Point(3, 16)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Size = New System.Drawing.Size(1469, 124)
        Me.HeaderPanel.TabIndex = 0
        '
        'chkScrapJurGenkaPlus
        '
        Me.chkScrapJurGenkaPlus.AutoSize = True
        Me.chkScrapJurGenkaPlus.Enabled = False
        Me.chkScrapJurGenkaPlus.Location = New System.Drawing.Point(4, 108)
        Me.chkScrapJurGenkaPlus.Name = "chkScrapJurGenkaPlus"
        Me.chkScrapJurGenkaPlus.Size = New System.Drawing.Size(306, 17)
        Me.chkScrapJurGenkaPlus.TabIndex = 20
        Me.chkScrapJurGenkaPlus.Text = "スクラップ重量分の原価を製品原価へ加える"
        Me.chkScrapJurGenkaPlus.UseVisualStyleBackColor = True
        '
        'chkScrapFl
        '
        Me.chkScrapFl.AutoSize = True
        Me.chkScrapFl.Enabled = False
        Me.chkScrapFl.Location = New System.Drawing.Point(313, 108)
        Me.chkScrapFl.Name = "chkScrapFl"
        Me.chkScrapFl.Size = New System.Drawing.Size(278, 17)
        Me.chkScrapFl.TabIndex = 19
        Me.chkScrapFl.Text = "スクラップ金額を製品原価から差し引く"
        Me.chkScrapFl.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(0, 85)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(556, 19)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "スクラップを考慮した製品原価の自動計算は、LOT商品が対象となります。"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_4
        '
        Me.pnlHdLine_4.Controls.Add(Me.DeliverySupplierName2Label)
        Me.pnlHdLine_4.Controls.Add(Me.lblChokuso_Title)
        Me.pnlHdLine_4.Controls.Add(Me.DeliverySupplierCodeLabel)
        Me.pnlHdLine_4.Controls.Add(Me.DeliverySupplierName1Label)
        Me.pnlHdLine_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_4.Location = New System.Drawing.Point(0, 63)
        Me.pnlHdLine_4.Name = "pnlHdLine_4"
        Me.pnlHdLine_4.Size = New System.Drawing.Size(1452, 21)
        Me.pnlHdLine_4.TabIndex = 3
        '
        'DeliverySupplierName2Label
        '
        Me.DeliverySupplierName2Label.BackColor = System.Drawing.Color.White
        Me.DeliverySupplierName2Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DeliverySupplierName2Label.ForeColor = System.Drawing.Color.Black
        Me.DeliverySupplierName2Label.Location = New System.Drawing.Point(524, 2)
        Me.DeliverySupplierName2Label.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.DeliverySupplierName2Label.Name = "DeliverySupplierName2Label"
        Me.DeliverySupplierName2Label.Size = New System.Drawing.Size(265, 19)
        Me.DeliverySupplierName2Label.TabIndex = 17
        Me.DeliverySupplierName2Label.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.DeliverySupplierName2Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblChokuso_Title
        '
        Me.lblChokuso_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblChokuso_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblChokuso_Title.ForeColor = System.Drawing.Color.Black
        Me.lblChokuso_Title.Location = New System.Drawing.Point(0, 2)
        Me.lblChokuso_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblChokuso_Title.Name = "lblChokuso_Title"
        Me.lblChokuso_Title.Size = New System.Drawing.Size(95, 19)
        Me.lblChokuso_Title.TabIndex = 0
        Me.lblChokuso_Title.Text = "納入先"
        Me.lblChokuso_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DeliverySupplierCodeLabel
        '
        Me.DeliverySupplierCodeLabel.BackColor = System.Drawing.Color.White
        Me.DeliverySupplierCodeLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DeliverySupplierCodeLabel.ForeColor = System.Drawing.Color.Black
        Me.DeliverySupplierCodeLabel.Location = New System.Drawing.Point(95, 2)
        Me.DeliverySupplierCodeLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.DeliverySupplierCodeLabel.Name = "DeliverySupplierCodeLabel"
        Me.DeliverySupplierCodeLabel.Size = New System.Drawing.Size(101, 19)
        Me.DeliverySupplierCodeLabel.TabIndex = 15
        Me.DeliverySupplierCodeLabel.Text = "XXXXQXXXXQXXXX"
        Me.DeliverySupplierCodeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DeliverySupplierName1Label
        '
        Me.DeliverySupplierName1Label.BackColor = System.Drawing.Color.White
        Me.DeliverySupplierName1Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DeliverySupplierName1Label.ForeColor = System.Drawing.Color.Black
        Me.DeliverySupplierName1Label.Location = New System.Drawing.Point(199, 2)
        Me.DeliverySupplierName1Label.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.DeliverySupplierName1Label.Name = "DeliverySupplierName1Label"
        Me.DeliverySupplierName1Label.Size = New System.Drawing.Size(326, 19)
        Me.DeliverySupplierName1Label.TabIndex = 16
        Me.DeliverySupplierName1Label.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.DeliverySupplierName1Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(680, 100)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(109, 21)
        Me.btnSyosai.TabIndex = 4
        Me.btnSyosai.Text = "詳細情報"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'pnlHdLine_3
        '
        Me.pnlHdLine_3.Controls.Add(Me.lblGotantou)
        Me.pnlHdLine_3.Controls.Add(Me.lblTanto_Title)
        Me.pnlHdLine_3.Controls.Add(Me.BusinessRemarksLabel)
        Me.pnlHdLine_3.Controls.Add(Me.lblTanCd)
        Me.pnlHdLine_3.Controls.Add(Me.lblGotantou_Title)
        Me.pnlHdLine_3.Controls.Add(Me.lblTanRm)
        Me.pnlHdLine_3.Controls.Add(Me.lblJigyou_Title)
        Me.pnlHdLine_3.Controls.Add(Me.lblGotantou_Sama)
        Me.pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_3.Location = New System.Drawing.Point(0, 42)
        Me.pnlHdLine_3.Name = "pnlHdLine_3"
        Me.pnlHdLine_3.Size = New System.Drawing.Size(1452, 21)
        Me.pnlHdLine_3.TabIndex = 2
        '
        'lblGotantou
        '
        Me.lblGotantou.BackColor = System.Drawing.Color.White
        Me.lblGotantou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGotantou.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou.Location = New System.Drawing.Point(556, 0)
        Me.lblGotantou.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou.Name = "lblGotantou"
        Me.lblGotantou.Size = New System.Drawing.Size(150, 19)
        Me.lblGotantou.TabIndex = 15
        Me.lblGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblGotantou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanto_Title
        '
        Me.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTanto_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanto_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblTanto_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanto_Title.Name = "lblTanto_Title"
        Me.lblTanto_Title.Size = New System.Drawing.Size(95, 19)
        Me.lblTanto_Title.TabIndex = 0
        Me.lblTanto_Title.Text = "担当者"
        Me.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BusinessRemarksLabel
        '
        Me.BusinessRemarksLabel.AutoSize = True
        Me.BusinessRemarksLabel.ForeColor = System.Drawing.Color.Black
        Me.BusinessRemarksLabel.Location = New System.Drawing.Point(342, 4)
        Me.BusinessRemarksLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.BusinessRemarksLabel.Name = "BusinessRemarksLabel"
        Me.BusinessRemarksLabel.Size = New System.Drawing.Size(77, 13)
        Me.BusinessRemarksLabel.TabIndex = 4
        Me.BusinessRemarksLabel.Text = "ＫＫＫＫＱ"
        Me.BusinessRemarksLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanCd
        '
        Me.lblTanCd.BackColor = System.Drawing.Color.White
        Me.lblTanCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTanCd.ForeColor = System.Drawing.Color.Black
        Me.lblTanCd.Location = New System.Drawing.Point(95, 2)
        Me.lblTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanCd.Name = "lblTanCd"
        Me.lblTanCd.Size = New System.Drawing.Size(55, 19)
        Me.lblTanCd.TabIndex = 14
        Me.lblTanCd.Text = "XXXX"
        Me.lblTanCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGotantou_Title
        '
        Me.lblGotantou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGotantou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGotantou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou_Title.Location = New System.Drawing.Point(466, 0)
        Me.lblGotantou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou_Title.Name = "lblGotantou_Title"
        Me.lblGotantou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGotantou_Title.TabIndex = 5
        Me.lblGotantou_Title.Text = "ご担当者名"
        Me.lblGotantou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(151, 5)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblTanRm.TabIndex = 2
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblJigyou_Title
        '
        Me.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJigyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJigyou_Title.Location = New System.Drawing.Point(239, 1)
        Me.lblJigyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyou_Title.Name = "lblJigyou_Title"
        Me.lblJigyou_Title.Size = New System.Drawing.Size(98, 19)
        Me.lblJigyou_Title.TabIndex = 3
        Me.lblJigyou_Title.Text = "事業所"
        Me.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGotantou_Sama
        '
        Me.lblGotantou_Sama.BackColor = System.Drawing.Color.Transparent
        Me.lblGotantou_Sama.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGotantou_Sama.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou_Sama.Location = New System.Drawing.Point(714, 1)
        Me.lblGotantou_Sama.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou_Sama.Name = "lblGotantou_Sama"
        Me.lblGotantou_Sama.Size = New System.Drawing.Size(20, 19)
        Me.lblGotantou_Sama.TabIndex = 7
        Me.lblGotantou_Sama.Text = "様"
        Me.lblGotantou_Sama.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlHdLine_2
        '
        Me.pnlHdLine_2.Controls.Add(Me.FinishDateLabel)
        Me.pnlHdLine_2.Controls.Add(Me.Label10)
        Me.pnlHdLine_2.Controls.Add(Me.ProcessDeliveryLabel)
        Me.pnlHdLine_2.Controls.Add(Me.Label8)
        Me.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlHdLine_2.Name = "pnlHdLine_2"
        Me.pnlHdLine_2.Size = New System.Drawing.Size(1452, 21)
        Me.pnlHdLine_2.TabIndex = 1
        '
        'FinishDateLabel
        '
        Me.FinishDateLabel.BackColor = System.Drawing.Color.White
        Me.FinishDateLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FinishDateLabel.ForeColor = System.Drawing.Color.Black
        Me.FinishDateLabel.Location = New System.Drawing.Point(337, 1)
        Me.FinishDateLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.FinishDateLabel.Name = "FinishDateLabel"
        Me.FinishDateLabel.Size = New System.Drawing.Size(120, 19)
        Me.FinishDateLabel.TabIndex = 17
        Me.FinishDateLabel.Text = "YYYY/MM/DD"
        Me.FinishDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(239, 1)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 19)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "加工完成日"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProcessDeliveryLabel
        '
        Me.ProcessDeliveryLabel.BackColor = System.Drawing.Color.White
        Me.ProcessDeliveryLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ProcessDeliveryLabel.ForeColor = System.Drawing.Color.Black
        Me.ProcessDeliveryLabel.Location = New System.Drawing.Point(95, 1)
        Me.ProcessDeliveryLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.ProcessDeliveryLabel.Name = "ProcessDeliveryLabel"
        Me.ProcessDeliveryLabel.Size = New System.Drawing.Size(120, 19)
        Me.ProcessDeliveryLabel.TabIndex = 15
        Me.ProcessDeliveryLabel.Text = "YYYY/MM/DD"
        Me.ProcessDeliveryLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(0, 1)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 19)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "加工納期"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_1
        '
        Me.pnlHdLine_1.Controls.Add(Me.Label20)
        Me.pnlHdLine_1.Controls.Add(Me.Label4)
        Me.pnlHdLine_1.Controls.Add(Me.ProcessCodeLabel)
        Me.pnlHdLine_1.Controls.Add(Me.ProcessNameLabel)
        Me.pnlHdLine_1.Controls.Add(Me.Label3)
        Me.pnlHdLine_1.Controls.Add(Me.pnlKakouFl)
        Me.pnlHdLine_1.Controls.Add(Me.SlipDateLabel)
        Me.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlHdLine_1.Name = "pnlHdLine_1"
        Me.pnlHdLine_1.Size = New System.Drawing.Size(1452, 21)
        Me.pnlHdLine_1.TabIndex = 0
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(239, 1)
        Me.Label20.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(98, 19)
        Me.Label20.TabIndex = 21
        Me.Label20.Text = "伝票日付"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(466, 1)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 19)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "加工種別"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProcessCodeLabel
        '
        Me.ProcessCodeLabel.BackColor = System.Drawing.Color.White
        Me.ProcessCodeLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ProcessCodeLabel.ForeColor = System.Drawing.Color.Black
        Me.ProcessCodeLabel.Location = New System.Drawing.Point(557, 1)
        Me.ProcessCodeLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.ProcessCodeLabel.Name = "ProcessCodeLabel"
        Me.ProcessCodeLabel.Size = New System.Drawing.Size(55, 19)
        Me.ProcessCodeLabel.TabIndex = 20
        Me.ProcessCodeLabel.Text = "XXXX"
        Me.ProcessCodeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProcessNameLabel
        '
        Me.ProcessNameLabel.AutoSize = True
        Me.ProcessNameLabel.ForeColor = System.Drawing.Color.Black
        Me.ProcessNameLabel.Location = New System.Drawing.Point(608, 4)
        Me.ProcessNameLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.ProcessNameLabel.Name = "ProcessNameLabel"
        Me.ProcessNameLabel.Size = New System.Drawing.Size(77, 13)
        Me.ProcessNameLabel.TabIndex = 19
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
        Me.InitializeComponentPart6()
        Me.InitializeComponentPart7()
    End Sub

End Class
