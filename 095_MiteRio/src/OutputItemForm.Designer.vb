Partial Class OutputItemForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnHozonSakujo = New System.Windows.Forms.Button
        Me.btnHozonUwagaki = New System.Windows.Forms.Button
        Me.btnHozonNamae = New System.Windows.Forms.Button
        Me.cboJoken = New Ctl_GcColorCombo(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.MainTabs = New System.Windows.Forms.TabControl
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblSyukeiType = New System.Windows.Forms.Label
        Me.chkSouGokeiOn = New Ctl_ColorCheck
        Me.Label52 = New System.Windows.Forms.Label
        Me.lblLineCount = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.cboKey3 = New Ctl_GcColorCombo(Me.components)
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboKey2 = New Ctl_GcColorCombo(Me.components)
        Me.Label19 = New System.Windows.Forms.Label
        Me.cboKey1 = New Ctl_GcColorCombo(Me.components)
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.TotalCheck3 = New Ctl_ColorCheck
        Me.TotalCheck2 = New Ctl_ColorCheck
        Me.TotalCheck1 = New Ctl_ColorCheck
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.pnlTab1 = New System.Windows.Forms.Panel
        Me.pnlKoumokuGoukei = New System.Windows.Forms.Panel
        Me.lblKoumokuGoukei = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.spdOutputItem = New FarPoint.Win.Spread.FpSpread
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuItemToLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.menuItemToRight = New System.Windows.Forms.ToolStripMenuItem
        Me.menuItemChange = New System.Windows.Forms.ToolStripMenuItem
        Me.spdOutputItem_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.spdOutputItem_Sheet2 = New FarPoint.Win.Spread.SheetView
        Me.spdOutputItem_Sheet3 = New FarPoint.Win.Spread.SheetView
        Me.spdOutputItem_Sheet4 = New FarPoint.Win.Spread.SheetView
        Me.btnMoveLeft = New System.Windows.Forms.Button
        Me.btnDelColumn = New System.Windows.Forms.Button
        Me.btnAddColumn = New System.Windows.Forms.Button
        Me.btnMoveRight = New System.Windows.Forms.Button
        Me.btnSelectOutput = New System.Windows.Forms.Button
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.pnlTab2 = New System.Windows.Forms.Panel
        Me.txtBukaCd = New Ctl_GcCdBox(Me.components)
        Me.lblBukaRm = New System.Windows.Forms.Label
        Me.txtHd_KinTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton23 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHd_KinFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton24 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label62 = New System.Windows.Forms.Label
        Me.txtHd_InsuTankaTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton21 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHd_InsuTankaFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton22 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label60 = New System.Windows.Forms.Label
        Me.txtHd_InsuTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton17 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHd_InsuFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton18 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label53 = New System.Windows.Forms.Label
        Me.txtHd_SoukoCd = New Ctl_GcCdBox(Me.components)
        Me.lblHd_SoukoRm = New System.Windows.Forms.Label
        Me.txtHd_Sunpou_3 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton15 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHd_Sunpou_1 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtKanseihinCd = New Ctl_GcCdBox(Me.components)
        Me.lblKanseihinRm = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtKanseihinNm = New Ctl_GcColorText(Me.components)
        Me.chkPrdState_Finish = New Ctl_ColorCheck
        Me.chkPrdState_Start = New Ctl_ColorCheck
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkPrdState_Mi = New Ctl_ColorCheck
        Me.txtDenNoFr = New Ctl_GcColorText(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtDenNoTo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton12 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblInpmanRm = New System.Windows.Forms.Label
        Me.txtInpman = New Ctl_GcCdBox(Me.components)
        Me.BusinessComboBox = New Ctl_GcColorCombo(Me.components)
        Me.txtHd_JurTankaTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton53 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHd_JurTankaFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton54 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.txtHd_LotNo = New Ctl_GcColorText(Me.components)
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.txtHd_JurTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton19 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHd_JurFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton20 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.txtHd_Sunpou_4 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton16 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label46 = New System.Windows.Forms.Label
        Me.lblTitle_Sunpou_3_Hd = New System.Windows.Forms.Label
        Me.lblJyuNoKara = New System.Windows.Forms.Label
        Me.OrderNoFromBox = New Ctl_GcColorText(Me.components)
        Me.DropDownButton13 = New GrapeCity.Win.Editors.DropDownButton
        Me.OrderNoToBox = New Ctl_GcColorText(Me.components)
        Me.DropDownButton14 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHd_Sunpou_2 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.lblJyuNoTitle = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.lblMemoHukumu = New System.Windows.Forms.Label
        Me.lblMemoTitle = New System.Windows.Forms.Label
        Me.txtMemo = New Ctl_GcColorText(Me.components)
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblTanRm = New System.Windows.Forms.Label
        Me.txtTanCd = New Ctl_GcCdBox(Me.components)
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlTab3 = New System.Windows.Forms.Panel
        Me.pnlMeisaiOff = New System.Windows.Forms.Panel
        Me.lblMeisaiOff = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.txtLotNo = New Ctl_GcColorText(Me.components)
        Me.txtN_SoukoCd = New Ctl_GcCdBox(Me.components)
        Me.lblN_SoukoRm = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.txtZ_SoukoCd = New Ctl_GcCdBox(Me.components)
        Me.lblZ_SoukoRm = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtN_KinTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton45 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtN_TankaTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton46 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtN_InsuTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton47 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtN_JurTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton48 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtN_JurFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton49 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.txtN_InsuFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton50 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label87 = New System.Windows.Forms.Label
        Me.txtN_TankaFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton51 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label88 = New System.Windows.Forms.Label
        Me.txtN_KinFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton52 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.txtZ_KinTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton37 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtZ_TankaTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton38 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtZ_InsuTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton39 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtZ_JurTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton40 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtZ_JurFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton41 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.txtZ_InsuFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton42 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label76 = New System.Windows.Forms.Label
        Me.txtZ_TankaFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton43 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label77 = New System.Windows.Forms.Label
        Me.txtZ_KinFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton44 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.txtN_Sunpou_4 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton33 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label68 = New System.Windows.Forms.Label
        Me.txtN_Sunpou_3 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton34 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblTitle_Sunpou_3_N = New System.Windows.Forms.Label
        Me.txtN_Sunpou_2 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton35 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label70 = New System.Windows.Forms.Label
        Me.txtN_Sunpou_1 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton36 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label71 = New System.Windows.Forms.Label
        Me.txtZ_Sunpou_4 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton27 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtZ_Sunpou_3 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton28 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblTitle_Sunpou_3_Z = New System.Windows.Forms.Label
        Me.txtZ_Sunpou_2 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton29 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label66 = New System.Windows.Forms.Label
        Me.txtZ_Sunpou_1 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton30 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label67 = New System.Windows.Forms.Label
        Me.txtK_Sunpou_4 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton25 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtK_Sunpou_3 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton26 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblTitle_Sunpou_3_K = New System.Windows.Forms.Label
        Me.txtK_Sunpou_2 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton32 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtK_Sunpou_1 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtK_KinTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton10 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtK_TankaTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtHinCd = New Ctl_GcCdBox(Me.components)
        Me.lblHinRmFr = New System.Windows.Forms.Label
        Me.txtK_InsuTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtK_JurTo = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtSirskCd = New Ctl_GcCdBox(Me.components)
        Me.lblSirskRm = New System.Windows.Forms.Label
        Me.txtK_SoukoCd = New Ctl_GcCdBox(Me.components)
        Me.lblK_SoukoRm = New System.Windows.Forms.Label
        Me.pnlMark = New System.Windows.Forms.Panel
        Me.radMarkAll = New Ctl_ColorRadio
        Me.radMarkNasi = New Ctl_ColorRadio
        Me.radMarkAri = New Ctl_ColorRadio
        Me.Label55 = New System.Windows.Forms.Label
        Me.SpecTextBox = New Ctl_GcColorText(Me.components)
        Me.Label57 = New System.Windows.Forms.Label
        Me.txtK_JurFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label33 = New System.Windows.Forms.Label
        Me.ProductTypeComboBox = New Ctl_GcColorCombo(Me.components)
        Me.Label79 = New System.Windows.Forms.Label
        Me.txtK_InsuFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label78 = New System.Windows.Forms.Label
        Me.txtK_TankaFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblCaseSurKara = New System.Windows.Forms.Label
        Me.txtK_KinFr = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtBikou = New Ctl_GcColorText(Me.components)
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.lblCaseSurTitle = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.lblSirskTitle = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.lblSoukoTitle = New System.Windows.Forms.Label
        Me.lblHinNm2Title = New System.Windows.Forms.Label
        Me.txtHinmei = New Ctl_GcColorText(Me.components)
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.pnlTab4 = New System.Windows.Forms.Panel
        Me.lblKeijouRm = New System.Windows.Forms.Label
        Me.txtKeijouCd = New Ctl_GcCdBox(Me.components)
        Me.txtKousyuCd = New Ctl_GcCdBox(Me.components)
        Me.lblKousyuRm = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblHinBnr5 = New System.Windows.Forms.Label
        Me.lblHinBnr6 = New System.Windows.Forms.Label
        Me.lblHinBnrNm6 = New System.Windows.Forms.Label
        Me.txtHinBnrCd6 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm5 = New System.Windows.Forms.Label
        Me.txtHinBnrCd5 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm4 = New System.Windows.Forms.Label
        Me.txtHinBnrCd4 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnr4 = New System.Windows.Forms.Label
        Me.lblHinBnr2 = New System.Windows.Forms.Label
        Me.lblHinBnr3 = New System.Windows.Forms.Label
        Me.lblHinBnrNm3 = New System.Windows.Forms.Label
        Me.txtHinBnrCd3 = New Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm2 = New System.Windows.Forms.Label
        Me.txtHinBnrCd2 = New Ctl_GcCdBox(Me.components)
        Me.Label75 = New System.Windows.Forms.Label
        Me.txtHinKbn1 = New Ctl_GcColorText(Me.components)
        Me.lblHinBnrNm1 = New System.Windows.Forms.Label
        Me.txtHinKbn2 = New Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm5 = New System.Windows.Forms.Label
        Me.txtHinKbn3 = New Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm4 = New System.Windows.Forms.Label
        Me.txtHinKbn4 = New Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm3 = New System.Windows.Forms.Label
        Me.txtHinKbn5 = New Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm2 = New System.Windows.Forms.Label
        Me.txtHinBnrCd1 = New Ctl_GcCdBox(Me.components)
        Me.lblHinKbnNm1 = New System.Windows.Forms.Label
        Me.lblHinBnr1 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.ItemsPanel = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtDataStartLine = New Ctl_GcColorNum(Me.components)
        Me.txtPageRowCount = New Ctl_GcColorNum(Me.components)
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.txtDesignSheetNm = New Ctl_GcColorText(Me.components)
        Me.chkKaiPage = New Ctl_ColorCheck
        Me.btnShowDesignXls = New System.Windows.Forms.Button
        Me.Label51 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.cboPrinter = New Ctl_GcColorCombo(Me.components)
        Me.lblGoukeSyukeiTyp = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTabs.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.pnlTab1.SuspendLayout()
        Me.pnlKoumokuGoukei.SuspendLayout()
        CType(Me.spdOutputItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.spdOutputItem_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdOutputItem_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdOutputItem_Sheet3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdOutputItem_Sheet4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.pnlTab2.SuspendLayout()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_KinTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_KinFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_InsuTankaTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_InsuTankaFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_InsuTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_InsuFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_SoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_Sunpou_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_Sunpou_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKanseihinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BusinessComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_JurTankaTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_JurTankaFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_LotNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_JurTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_JurFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_Sunpou_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderNoFromBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderNoToBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHd_Sunpou_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.pnlTab3.SuspendLayout()
        Me.pnlMeisaiOff.SuspendLayout()
        CType(Me.txtLotNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_SoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_SoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_KinTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_TankaTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_InsuTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_JurTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_JurFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_InsuFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_TankaFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_KinFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_KinTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_TankaTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_InsuTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_JurTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_JurFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_InsuFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_TankaFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_KinFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_Sunpou_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_Sunpou_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_Sunpou_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtN_Sunpou_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_Sunpou_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_Sunpou_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_Sunpou_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ_Sunpou_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_Sunpou_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_Sunpou_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_Sunpou_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_Sunpou_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_KinTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_TankaTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_InsuTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_JurTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_SoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMark.SuspendLayout()
        CType(Me.SpecTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_JurFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProductTypeComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_InsuFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_TankaFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtK_KinFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinmei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.pnlTab4.SuspendLayout()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.ItemsPanel.SuspendLayout()
        CType(Me.txtDataStartLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageRowCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDesignSheetNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(16, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "帳票種類"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnHozonSakujo)
        Me.Panel1.Controls.Add(Me.btnHozonUwagaki)
        Me.Panel1.Controls.Add(Me.btnHozonNamae)
        Me.Panel1.Controls.Add(Me.cboJoken)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(768, 42)
        Me.Panel1.TabIndex = 0
        '
        'btnHozonSakujo
        '
        Me.btnHozonSakujo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHozonSakujo.ForeColor = System.Drawing.Color.White
        Me.btnHozonSakujo.Location = New System.Drawing.Point(639, 8)
        Me.btnHozonSakujo.Name = "btnHozonSakujo"
        Me.btnHozonSakujo.Size = New System.Drawing.Size(85, 25)
        Me.btnHozonSakujo.TabIndex = 3
        Me.btnHozonSakujo.Text = "削除(&D)"
        Me.btnHozonSakujo.UseVisualStyleBackColor = False
        '
        'btnHozonUwagaki
        '
        Me.btnHozonUwagaki.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHozonUwagaki.ForeColor = System.Drawing.Color.White
        Me.btnHozonUwagaki.Location = New System.Drawing.Point(338, 8)
        Me.btnHozonUwagaki.Name = "btnHozonUwagaki"
        Me.btnHozonUwagaki.Size = New System.Drawing.Size(125, 25)
        Me.btnHozonUwagaki.TabIndex = 1
        Me.btnHozonUwagaki.Text = "上書保存(&S)"
        Me.btnHozonUwagaki.UseVisualStyleBackColor = False
        '
        'btnHozonNamae
        '
        Me.btnHozonNamae.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHozonNamae.ForeColor = System.Drawing.Color.White
        Me.btnHozonNamae.Location = New System.Drawing.Point(467, 8)
        Me.btnHozonNamae.Name = "btnHozonNamae"
        Me.btnHozonNamae.Size = New System.Drawing.Size(168, 25)
        Me.btnHozonNamae.TabIndex = 2
        Me.btnHozonNamae.Text = "名前を付けて保存(&A)"
        Me.btnHozonNamae.UseVisualStyleBackColor = False
        '
        'cboJoken
        '
        Me.cboJoken.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJoken.DropDown.AllowResize = False
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJoken.ForeColor = System.Drawing.Color.Black
        Me.cboJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJoken.ListHeaderPane.Visible = False
        Me.cboJoken.Location = New System.Drawing.Point(94, 10)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJoken.Size = New System.Drawing.Size(238, 19)
        Me.cboJoken.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(15, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 19)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "改ページ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MainTabs
        '
        Me.MainTabs.Controls.Add(Me.TabPage6)
        Me.MainTabs.Controls.Add(Me.TabPage4)
        Me.MainTabs.Controls.Add(Me.TabPage1)
        Me.MainTabs.Controls.Add(Me.TabPage2)
        Me.MainTabs.Controls.Add(Me.TabPage3)
        Me.MainTabs.Controls.Add(Me.TabPage5)
        Me.MainTabs.Location = New System.Drawing.Point(3, 48)
        Me.MainTabs.Name = "MainTabs"
        Me.MainTabs.SelectedIndex = 0
        Me.MainTabs.Size = New System.Drawing.Size(763, 549)
        Me.MainTabs.TabIndex = 1
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Panel2)
        Me.TabPage6.Location = New System.Drawing.Point(4, 23)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(755, 522)
        Me.TabPage6.TabIndex = 7
        Me.TabPage6.Text = "全般"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel2.Controls.Add(Me.lblGoukeSyukeiTyp)
        Me.Panel2.Controls.Add(Me.Label65)
        Me.Panel2.Controls.Add(Me.lblSyukeiType)
        Me.Panel2.Controls.Add(Me.chkSouGokeiOn)
        Me.Panel2.Controls.Add(Me.Label52)
        Me.Panel2.Controls.Add(Me.lblLineCount)
        Me.Panel2.Controls.Add(Me.Label50)
        Me.Panel2.Controls.Add(Me.cboKey3)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.cboKey2)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.cboKey1)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.Panel2.Controls.Add(Me.TotalCheck3)
        Me.Panel2.Controls.Add(Me.TotalCheck2)
        Me.Panel2.Controls.Add(Me.TotalCheck1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(755, 522)
        Me.Panel2.TabIndex = 1
        '
        'lblSyukeiType
        '
        Me.lblSyukeiType.AutoSize = True
        Me.lblSyukeiType.Location = New System.Drawing.Point(101, 97)
        Me.lblSyukeiType.Name = "lblSyukeiType"
        Me.lblSyukeiType.Size = New System.Drawing.Size(49, 13)
        Me.lblSyukeiType.TabIndex = 42
        Me.lblSyukeiType.Text = "明細表"
        '
        'chkSouGokeiOn
        '
        Me.chkSouGokeiOn.AutoSize = True
        Me.chkSouGokeiOn.Location = New System.Drawing.Point(98, 117)
        Me.chkSouGokeiOn.Name = "chkSouGokeiOn"
        Me.chkSouGokeiOn.Size = New System.Drawing.Size(82, 17)
        Me.chkSouGokeiOn.TabIndex = 10
        Me.chkSouGokeiOn.Text = "表示する"
        Me.chkSouGokeiOn.UseVisualStyleBackColor = True
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label52.Location = New System.Drawing.Point(15, 115)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(77, 19)
        Me.Label52.TabIndex = 41
        Me.Label52.Text = "総合計"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLineCount
        '
        Me.lblLineCount.AutoSize = True
        Me.lblLineCount.Location = New System.Drawing.Point(257, 97)
        Me.lblLineCount.Name = "lblLineCount"
        Me.lblLineCount.Size = New System.Drawing.Size(63, 13)
        Me.lblLineCount.TabIndex = 33
        Me.lblLineCount.Text = "１行形式"
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label50.Location = New System.Drawing.Point(174, 94)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(77, 19)
        Me.Label50.TabIndex = 32
        Me.Label50.Text = "出力形式"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKey3
        '
        Me.cboKey3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey3.DropDown.AllowResize = False
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey3.ListHeaderPane.Visible = False
        Me.cboKey3.Location = New System.Drawing.Point(92, 64)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey3.Size = New System.Drawing.Size(120, 19)
        Me.cboKey3.TabIndex = 5
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(15, 94)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 19)
        Me.Label18.TabIndex = 28
        Me.Label18.Text = "集計タイプ"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKey2
        '
        Me.cboKey2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey2.DropDown.AllowResize = False
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey2.ListHeaderPane.Visible = False
        Me.cboKey2.Location = New System.Drawing.Point(92, 43)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey2.Size = New System.Drawing.Size(120, 19)
        Me.cboKey2.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(15, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 19)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "並べ替え"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKey1
        '
        Me.cboKey1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey1.DropDown.AllowResize = False
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey1.ListHeaderPane.Visible = False
        Me.cboKey1.Location = New System.Drawing.Point(92, 22)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey1.Size = New System.Drawing.Size(120, 19)
        Me.cboKey1.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(15, 43)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 19)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "並べ替え"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(15, 22)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(77, 19)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "並べ替え"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TotalCheck3
        '
        Me.TotalCheck3.AutoSize = True
        Me.TotalCheck3.Location = New System.Drawing.Point(219, 66)
        Me.TotalCheck3.Name = "TotalCheck3"
        Me.TotalCheck3.Size = New System.Drawing.Size(82, 17)
        Me.TotalCheck3.TabIndex = 6
        Me.TotalCheck3.Text = "合計表示"
        Me.TotalCheck3.UseVisualStyleBackColor = True
        '
        'TotalCheck2
        '
        Me.TotalCheck2.AutoSize = True
        Me.TotalCheck2.Location = New System.Drawing.Point(219, 45)
        Me.TotalCheck2.Name = "TotalCheck2"
        Me.TotalCheck2.Size = New System.Drawing.Size(82, 17)
        Me.TotalCheck2.TabIndex = 4
        Me.TotalCheck2.Text = "合計表示"
        Me.TotalCheck2.UseVisualStyleBackColor = True
        '
        'TotalCheck1
        '
        Me.TotalCheck1.AutoSize = True
        Me.TotalCheck1.Location = New System.Drawing.Point(219, 24)
        Me.TotalCheck1.Name = "TotalCheck1"
        Me.TotalCheck1.Size = New System.Drawing.Size(82, 17)
        Me.TotalCheck1.TabIndex = 2
        Me.TotalCheck1.Text = "合計表示"
        Me.TotalCheck1.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.pnlTab1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(755, 522)
        Me.TabPage4.TabIndex = 5
        Me.TabPage4.Text = "出力項目選択"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'pnlTab1
        '
        Me.pnlTab1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnlTab1.Controls.Add(Me.pnlKoumokuGoukei)
        Me.pnlTab1.Controls.Add(Me.Label49)
        Me.pnlTab1.Controls.Add(Me.spdOutputItem)
        Me.pnlTab1.Controls.Add(Me.btnMoveLeft)
        Me.pnlTab1.Controls.Add(Me.btnDelColumn)
        Me.pnlTab1.Controls.Add(Me.btnAddColumn)
        Me.pnlTab1.Controls.Add(Me.btnMoveRight)
        Me.pnlTab1.Controls.Add(Me.btnSelectOutput)
        Me.pnlTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab1.Location = New System.Drawing.Point(0, 0)
        Me.pnlTab1.Name = "pnlTab1"
        Me.pnlTab1.Size = New System.Drawing.Size(755, 522)
        Me.pnlTab1.TabIndex = 1
        '
        'pnlKoumokuGoukei
        '
        Me.pnlKoumokuGoukei.BackColor = System.Drawing.Color.Gray
        Me.pnlKoumokuGoukei.Controls.Add(Me.lblKoumokuGoukei)
        Me.pnlKoumokuGoukei.Location = New System.Drawing.Point(268, 235)
        Me.pnlKoumokuGoukei.Name = "pnlKoumokuGoukei"
        Me.pnlKoumokuGoukei.Size = New System.Drawing.Size(427, 100)
        Me.pnlKoumokuGoukei.TabIndex = 2
        Me.pnlKoumokuGoukei.Visible = False
        '
        'lblKoumokuGoukei
        '
        Me.lblKoumokuGoukei.ForeColor = System.Drawing.Color.White
        Me.lblKoumokuGoukei.Location = New System.Drawing.Point(3, 24)
        Me.lblKoumokuGoukei.Name = "lblKoumokuGoukei"
        Me.lblKoumokuGoukei.Size = New System.Drawing.Size(245, 13)
        Me.lblKoumokuGoukei.TabIndex = 0
        Me.lblKoumokuGoukei.Text = "合計表は出力項目の選択はできません"
        Me.lblKoumokuGoukei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(15, 10)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(651, 13)
        Me.Label49.TabIndex = 3
        Me.Label49.Text = "出力項目を変更する場合は変更したい場所を選択して「出力項目変更」ボタンをクリックしてください"
        '
        'spdOutputItem
        '
        Me.spdOutputItem.AccessibleDescription = "spdOutputItem, Shteet2, Row 0, Column 0, "
        Me.spdOutputItem.ContextMenuStrip = Me.ContextMenuStrip1
        Me.spdOutputItem.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdOutputItem.Location = New System.Drawing.Point(9, 50)
        Me.spdOutputItem.Name = "spdOutputItem"
        Me.spdOutputItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdOutputItem.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdOutputItem_Sheet1, Me.spdOutputItem_Sheet2, Me.spdOutputItem_Sheet3, Me.spdOutputItem_Sheet4})
        Me.spdOutputItem.Size = New System.Drawing.Size(752, 126)
        Me.spdOutputItem.TabIndex = 0
        Me.spdOutputItem.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemToLeft, Me.menuItemToRight, Me.menuItemChange})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(147, 70)
        '
        'menuItemToLeft
        '
        Me.menuItemToLeft.Name = "menuItemToLeft"
        Me.menuItemToLeft.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToLeft.Text = "列を左に移動"
        '
        'menuItemToRight
        '
        Me.menuItemToRight.Name = "menuItemToRight"
        Me.menuItemToRight.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToRight.Text = "列を右移動"
        '
        'menuItemChange
        '
        Me.menuItemChange.Name = "menuItemChange"
        Me.menuItemChange.Size = New System.Drawing.Size(146, 22)
        Me.menuItemChange.Text = "出力項目変更"
        '
        'spdOutputItem_Sheet1
        '
        Me.spdOutputItem_Sheet1.Reset()
        Me.spdOutputItem_Sheet1.SheetName = "Sheet1"
        Me.spdOutputItem_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet1.ColumnCount = 1
        Me.spdOutputItem_Sheet1.RowCount = 1
        Me.spdOutputItem_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdOutputItem_Sheet1.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet1.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Numbers
        Me.spdOutputItem_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet1.DefaultStyle.CellType = TextCellType9
        Me.spdOutputItem_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet1.DefaultStyle.Locked = True
        Me.spdOutputItem_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet1.DefaultStyle.Renderer = TextCellType9
        Me.spdOutputItem_Sheet1.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer)))
        Me.spdOutputItem_Sheet1.Protect = True
        Me.spdOutputItem_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdOutputItem_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub

End Class
