Partial Public Class FRM_DL18_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim CurrencyCellType1 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType2 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType3 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType4 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType5 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType6 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType7 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkWRRenkei = New MiteRio.Ctl_ColorCheck()
        Me.cboNyukinGrpKbn = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label75 = New System.Windows.Forms.Label()
        Me.chkGokeiSeiqsyo = New MiteRio.Ctl_ColorCheck()
        Me.lblJigyo = New System.Windows.Forms.Label()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblSeqskRmTo = New System.Windows.Forms.Label()
        Me.lblSeqskRmFr = New System.Windows.Forms.Label()
        Me.txtSeqskCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtSeqskCdFr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblToksk = New System.Windows.Forms.Label()
        Me.cboSort = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.chkOnlyPreSimeToksk = New MiteRio.Ctl_ColorCheck()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBillHakkoDate = New System.Windows.Forms.Label()
        Me.lblSimeDate = New System.Windows.Forms.Label()
        Me.txtHakkoYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtSimeDate = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.pnlHakkoKbn = New System.Windows.Forms.Panel()
        Me.rdoHakkoAll = New MiteRio.Ctl_ColorRadio()
        Me.rdoHakkoYet = New MiteRio.Ctl_ColorRadio()
        Me.rdoHakkoAlready = New MiteRio.Ctl_ColorRadio()
        Me.lblHakkoKbn = New System.Windows.Forms.Label()
        Me.chkPreview = New MiteRio.Ctl_ColorCheck()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnAllChoose = New System.Windows.Forms.Button()
        Me.btnAllCancel = New System.Windows.Forms.Button()
        Me.spdBody = New FarPoint.Win.Spread.FpSpread()
        Me.spdBody_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.fbd = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.cboNyukinGrpKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeqskCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeqskCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHakkoYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSimeDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHakkoKbn.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.spdBody, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(792, 42)
        '
        'btnF5
        '
        Me.btnF5.Text = ""
        '
        'btnF6
        '
        Me.btnF6.Text = "請求明細"
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = "PDF"
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "発行"
        '
        'btnF9
        '
        Me.btnF9.Text = "CSV"
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = C_XLS_SHEET_NM_SEI
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdBody)
        Me.pnl1.Controls.Add(Me.Panel2)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(792, 490)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkWRRenkei)
        Me.Panel1.Controls.Add(Me.cboNyukinGrpKbn)
        Me.Panel1.Controls.Add(Me.Label75)
        Me.Panel1.Controls.Add(Me.chkGokeiSeiqsyo)
        Me.Panel1.Controls.Add(Me.lblJigyo)
        Me.Panel1.Controls.Add(Me.cboJigyou)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.lblSeqskRmTo)
        Me.Panel1.Controls.Add(Me.lblSeqskRmFr)
        Me.Panel1.Controls.Add(Me.txtSeqskCdTo)
        Me.Panel1.Controls.Add(Me.txtSeqskCdFr)
        Me.Panel1.Controls.Add(Me.lblToksk)
        Me.Panel1.Controls.Add(Me.cboSort)
        Me.Panel1.Controls.Add(Me.chkOnlyPreSimeToksk)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblBillHakkoDate)
        Me.Panel1.Controls.Add(Me.lblSimeDate)
        Me.Panel1.Controls.Add(Me.txtHakkoYmd)
        Me.Panel1.Controls.Add(Me.txtSimeDate)
        Me.Panel1.Controls.Add(Me.pnlHakkoKbn)
        Me.Panel1.Controls.Add(Me.lblHakkoKbn)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 161)
        Me.Panel1.TabIndex = 0
        '
        'chkWRRenkei
        '
        Me.chkWRRenkei.AutoSize = True
        Me.chkWRRenkei.Location = New System.Drawing.Point(420, 114)
        Me.chkWRRenkei.Name = "chkWRRenkei"
        Me.chkWRRenkei.Size = New System.Drawing.Size(187, 17)
        Me.chkWRRenkei.TabIndex = 9
        Me.chkWRRenkei.Text = "WebReport連携得意先のみ"
        Me.chkWRRenkei.UseVisualStyleBackColor = True
        '
        'cboNyukinGrpKbn
        '
        Me.cboNyukinGrpKbn.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboNyukinGrpKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboNyukinGrpKbn.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboNyukinGrpKbn.DisabledForeColor = System.Drawing.Color.Black
        Me.cboNyukinGrpKbn.DropDown.AllowResize = False
        Me.cboNyukinGrpKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNyukinGrpKbn.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboNyukinGrpKbn.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboNyukinGrpKbn.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboNyukinGrpKbn.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboNyukinGrpKbn.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboNyukinGrpKbn.ListHeaderPane.Visible = False
        Me.cboNyukinGrpKbn.Location = New System.Drawing.Point(117, 111)
        Me.cboNyukinGrpKbn.Name = "cboNyukinGrpKbn"
        Me.cboNyukinGrpKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboNyukinGrpKbn.Size = New System.Drawing.Size(111, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.cboNyukinGrpKbn.TabIndex = 7
        '
        'Label75
        '
        Me.Label75.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label75.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.Black
        Me.Label75.Location = New System.Drawing.Point(24, 111)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(93, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.Label75.TabIndex = 214
        Me.Label75.Text = "入金ｸﾞﾙｰﾌﾟ"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkGokeiSeiqsyo
        '
        Me.chkGokeiSeiqsyo.Location = New System.Drawing.Point(234, 111)
        Me.chkGokeiSeiqsyo.Name = "chkGokeiSeiqsyo"
        Me.chkGokeiSeiqsyo.Size = New System.Drawing.Size(132, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.chkGokeiSeiqsyo.TabIndex = 8
        Me.chkGokeiSeiqsyo.Text = "合計請求書出力"
        Me.chkGokeiSeiqsyo.UseVisualStyleBackColor = True
        '
        'lblJigyo
        '
        Me.lblJigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyo.ForeColor = System.Drawing.Color.Black
        Me.lblJigyo.Location = New System.Drawing.Point(24, 67)
        Me.lblJigyo.Name = "lblJigyo"
        Me.lblJigyo.Size = New System.Drawing.Size(93, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.lblJigyo.TabIndex = 206
        Me.lblJigyo.Text = "請求先事業所"
        Me.lblJigyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.DisabledForeColor = System.Drawing.Color.Black
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(117, 67)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(127, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.cboJigyou.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(397, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 210
        Me.Label4.Text = "～"
        '
        'lblSeqskRmTo
        '
        Me.lblSeqskRmTo.Location = New System.Drawing.Point(547, 89)
        Me.lblSeqskRmTo.Name = "lblSeqskRmTo"
        Me.lblSeqskRmTo.Size = New System.Drawing.Size(147, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.lblSeqskRmTo.TabIndex = 207
        Me.lblSeqskRmTo.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblSeqskRmTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeqskRmFr
        '
        Me.lblSeqskRmFr.Location = New System.Drawing.Point(244, 89)
        Me.lblSeqskRmFr.Name = "lblSeqskRmFr"
        Me.lblSeqskRmFr.Size = New System.Drawing.Size(147, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.lblSeqskRmFr.TabIndex = 208
        Me.lblSeqskRmFr.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblSeqskRmFr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSeqskCdTo
        '
        Me.txtSeqskCdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSeqskCdTo.AllowSpace = CType(1, GrapeCity.Win.Editors.AllowSpace)
        Me.txtSeqskCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSeqskCdTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSeqskCdTo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSeqskCdTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSeqskCdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSeqskCdTo.Format = "Aa9#"
        Me.txtSeqskCdTo.HighlightText = True
        Me.txtSeqskCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSeqskCdTo.Location = New System.Drawing.Point(420, 89)
        Me.txtSeqskCdTo.MaxLength = 14
        Me.txtSeqskCdTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSeqskCdTo.Name = "txtSeqskCdTo"
        Me.txtSeqskCdTo.orgInvalidCdClear = False
        Me.txtSeqskCdTo.orgLabelNm1 = Nothing
        Me.txtSeqskCdTo.orgLabelNm2 = Nothing
        Me.txtSeqskCdTo.orgLabelRm = Me.lblSeqskRmTo
        Me.txtSeqskCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSeqskCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSeqskCdTo.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSeqskCdTo.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSeqskCdTo.orgNeedKeyDownSansyo = True
        Me.txtSeqskCdTo.orgNeedValidCheck = True
        Me.txtSeqskCdTo.orgNeedZaikoYou = False
        Me.txtSeqskCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSeqskCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Seqsk
        Me.txtSeqskCdTo.Size = New System.Drawing.Size(127, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.txtSeqskCdTo.TabIndex = 6
        Me.txtSeqskCdTo.Text = "XXXXXXXXXXXXXQ"
        '
        'txtSeqskCdFr
        '
        Me.txtSeqskCdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSeqskCdFr.AllowSpace = CType(1, GrapeCity.Win.Editors.AllowSpace)
        Me.txtSeqskCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSeqskCdFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSeqskCdFr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSeqskCdFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSeqskCdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSeqskCdFr.Format = "Aa9#"
        Me.txtSeqskCdFr.HighlightText = True
        Me.txtSeqskCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSeqskCdFr.Location = New System.Drawing.Point(117, 89)
        Me.txtSeqskCdFr.MaxLength = 14
        Me.txtSeqskCdFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSeqskCdFr.Name = "txtSeqskCdFr"
        Me.txtSeqskCdFr.orgInvalidCdClear = False
        Me.txtSeqskCdFr.orgLabelNm1 = Nothing
        Me.txtSeqskCdFr.orgLabelNm2 = Nothing
        Me.txtSeqskCdFr.orgLabelRm = Me.lblSeqskRmFr
        Me.txtSeqskCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSeqskCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSeqskCdFr.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSeqskCdFr.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSeqskCdFr.orgNeedKeyDownSansyo = True
        Me.txtSeqskCdFr.orgNeedValidCheck = True
        Me.txtSeqskCdFr.orgNeedZaikoYou = False
        Me.txtSeqskCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSeqskCdFr.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Seqsk
        Me.txtSeqskCdFr.Size = New System.Drawing.Size(127, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.txtSeqskCdFr.TabIndex = 5
        Me.txtSeqskCdFr.Text = "XXXXXXXXXXXXXQ"
        '
        'lblToksk
        '
        Me.lblToksk.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblToksk.ForeColor = System.Drawing.Color.Black
        Me.lblToksk.Location = New System.Drawing.Point(24, 89)
        Me.lblToksk.Name = "lblToksk"
        Me.lblToksk.Size = New System.Drawing.Size(93, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.lblToksk.TabIndex = 209
        Me.lblToksk.Text = "請求先"
        Me.lblToksk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSort
        '
        Me.cboSort.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboSort.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSort.DropDown.AllowResize = False
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboSort.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboSort.ListHeaderPane.Visible = False
        Me.cboSort.Location = New System.Drawing.Point(498, 3)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSort.Size = New System.Drawing.Size(208, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.cboSort.TabIndex = 43
        Me.cboSort.Visible = False
        '
        'chkOnlyPreSimeToksk
        '
        Me.chkOnlyPreSimeToksk.Location = New System.Drawing.Point(235, 25)
        Me.chkOnlyPreSimeToksk.Name = "chkOnlyPreSimeToksk"
        Me.chkOnlyPreSimeToksk.Size = New System.Drawing.Size(180, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.chkOnlyPreSimeToksk.TabIndex = 1
        Me.chkOnlyPreSimeToksk.Text = "前回締切した得意先のみ"
        Me.chkOnlyPreSimeToksk.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(405, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "出力順"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label2.Visible = False
        '
        'lblBillHakkoDate
        '
        Me.lblBillHakkoDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBillHakkoDate.ForeColor = System.Drawing.Color.Black
        Me.lblBillHakkoDate.Location = New System.Drawing.Point(24, 45)
        Me.lblBillHakkoDate.Name = "lblBillHakkoDate"
        Me.lblBillHakkoDate.Size = New System.Drawing.Size(93, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.lblBillHakkoDate.TabIndex = 40
        Me.lblBillHakkoDate.Text = "請求発行日"
        Me.lblBillHakkoDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSimeDate
        '
        Me.lblSimeDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSimeDate.ForeColor = System.Drawing.Color.Black
        Me.lblSimeDate.Location = New System.Drawing.Point(24, 23)
        Me.lblSimeDate.Name = "lblSimeDate"
        Me.lblSimeDate.Size = New System.Drawing.Size(93, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.lblSimeDate.TabIndex = 41
        Me.lblSimeDate.Text = "締切日"
        Me.lblSimeDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHakkoYmd
        '
        Me.txtHakkoYmd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHakkoYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHakkoYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHakkoYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHakkoYmd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHakkoYmd.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHakkoYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHakkoYmd.Location = New System.Drawing.Point(117, 45)
        Me.txtHakkoYmd.Name = "txtHakkoYmd"
        Me.txtHakkoYmd.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHakkoYmd.orgMaxValue = "9999/12/31"
        Me.txtHakkoYmd.orgMinValue = "0001/01/01"
        Me.txtHakkoYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHakkoYmd.Size = New System.Drawing.Size(105, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.txtHakkoYmd.TabIndex = 2
        Me.txtHakkoYmd.Value = New Date(2010, 7, 5, 16, 16, 55, 0)
        '
        'txtSimeDate
        '
        Me.txtSimeDate.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSimeDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSimeDate.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSimeDate.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSimeDate.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSimeDate.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtSimeDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSimeDate.Location = New System.Drawing.Point(117, 23)
        Me.txtSimeDate.Name = "txtSimeDate"
        Me.txtSimeDate.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSimeDate.orgMaxValue = "9999/12/31"
        Me.txtSimeDate.orgMinValue = "0001/01/01"
        Me.txtSimeDate.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtSimeDate.Size = New System.Drawing.Size(105, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.txtSimeDate.TabIndex = 0
        Me.txtSimeDate.Value = New Date(2010, 7, 5, 16, 16, 56, 0)
        '
        'pnlHakkoKbn
        '
        Me.pnlHakkoKbn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHakkoKbn.Controls.Add(Me.rdoHakkoAll)
        Me.pnlHakkoKbn.Controls.Add(Me.rdoHakkoYet)
        Me.pnlHakkoKbn.Controls.Add(Me.rdoHakkoAlready)
        Me.pnlHakkoKbn.Location = New System.Drawing.Point(325, 45)
        Me.pnlHakkoKbn.Name = "pnlHakkoKbn"
        Me.pnlHakkoKbn.Size = New System.Drawing.Size(214, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.pnlHakkoKbn.TabIndex = 3
        '
        'rdoHakkoAll
        '
        Me.rdoHakkoAll.Location = New System.Drawing.Point(3, 0)
        Me.rdoHakkoAll.Name = "rdoHakkoAll"
        Me.rdoHakkoAll.Size = New System.Drawing.Size(53, 17)
        Me.rdoHakkoAll.TabIndex = 4
        Me.rdoHakkoAll.Text = "全て"
        Me.rdoHakkoAll.UseVisualStyleBackColor = True
        '
        'rdoHakkoYet
        '
        Me.rdoHakkoYet.Checked = True
        Me.rdoHakkoYet.Location = New System.Drawing.Point(62, 0)
        Me.rdoHakkoYet.Name = "rdoHakkoYet"
        Me.rdoHakkoYet.Size = New System.Drawing.Size(67, 17)
        Me.rdoHakkoYet.TabIndex = 5
        Me.rdoHakkoYet.TabStop = True
        Me.rdoHakkoYet.Text = "未発行"
        Me.rdoHakkoYet.UseVisualStyleBackColor = True
        '
        'rdoHakkoAlready
        '
        Me.rdoHakkoAlready.Location = New System.Drawing.Point(133, 0)
        Me.rdoHakkoAlready.Name = "rdoHakkoAlready"
        Me.rdoHakkoAlready.Size = New System.Drawing.Size(67, 17)
        Me.rdoHakkoAlready.TabIndex = 6
        Me.rdoHakkoAlready.Text = "発行済"
        Me.rdoHakkoAlready.UseVisualStyleBackColor = True
        '
        'lblHakkoKbn
        '
        Me.lblHakkoKbn.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHakkoKbn.ForeColor = System.Drawing.Color.Black
        Me.lblHakkoKbn.Location = New System.Drawing.Point(232, 45)
        Me.lblHakkoKbn.Name = "lblHakkoKbn"
        Me.lblHakkoKbn.Size = New System.Drawing.Size(93, C_DSN_MEISAI_CNT_GOKEI_SEQ)
        Me.lblHakkoKbn.TabIndex = 38
        Me.lblHakkoKbn.Text = "発行区分"
        Me.lblHakkoKbn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(27, 136)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 10
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(678, 132)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 12
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(572, 132)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 11
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力条件"
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnAllChoose)
        Me.Panel2.Controls.Add(Me.btnAllCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 161)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(788, 41)
        Me.Panel2.TabIndex = 1
        '
        'btnAllChoose
        '
        Me.btnAllChoose.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllChoose.ForeColor = System.Drawing.Color.White
        Me.btnAllChoose.Location = New System.Drawing.Point(571, 9)
        Me.btnAllChoose.Name = "btnAllChoose"
        Me.btnAllChoose.Size = New System.Drawing.Size(100, 27)
        Me.btnAllChoose.TabIndex = 0
        Me.btnAllChoose.Text = "全て選択(&A)"
        Me.btnAllChoose.UseVisualStyleBackColor = False
        '
        'btnAllCancel
        '
        Me.btnAllCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllCancel.ForeColor = System.Drawing.Color.White
        Me.btnAllCancel.Location = New System.Drawing.Point(677, 9)
        Me.btnAllCancel.Name = "btnAllCancel"
        Me.btnAllCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnAllCancel.TabIndex = 1
        Me.btnAllCancel.Text = "全て解除(&C)"
        Me.btnAllCancel.UseVisualStyleBackColor = False
        '
        'spdBody
        '
        Me.spdBody.AccessibleDescription = "spdBody, Bnr, Row 0, Column 0"
        Me.spdBody.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdBody.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdBody.Location = New System.Drawing.Point(0, 202)
        Me.spdBody.Name = "spdBody"
        Me.spdBody.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdBody.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdBody_Sheet1})
        Me.spdBody.Size = New System.Drawing.Size(788, 284)
        Me.spdBody.TabIndex = 2
        '
        'spdBody_Sheet1
        '
        Me.spdBody_Sheet1.Reset()
        Me.spdBody_Sheet1.SheetName = "Bnr"
        Me.spdBody_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdBody_Sheet1.ColumnCount = 13
        Me.spdBody_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdBody_Sheet1.Cells.Get(0, 0).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet1.Cells.Get(0, 1).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 2).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 3).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spdBody_Sheet1.Cells.Get(0, 4).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spdBody_Sheet1.Cells.Get(0, 5).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spdBody_Sheet1.Cells.Get(0, 6).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spdBody_Sheet1.Cells.Get(0, 7).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spdBody_Sheet1.Cells.Get(0, 8).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spdBody_Sheet1.Cells.Get(0, 9).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spdBody_Sheet1.Cells.Get(0, 10).Value = "ＫＫＫ"
        Me.spdBody_Sheet1.Cells.Get(0, 11).Value = "ＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 12).Value = "ＫＫＫＫＱ"
        Me.spdBody_Sheet1.ColumnFooter.Columns.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnFooter.Rows.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "請求先ｺｰﾄﾞ"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 1).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "請求先名１"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "請求先名２"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "前回請求額"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "今回入金額"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "繰越金額"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "今回売上額"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "消費税額"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "税込売上額"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "今回請求額"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 10).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "発行区分"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 11).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "事業所略名"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 12).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "入金ｸﾞﾙｰﾌﾟ"
        Me.spdBody_Sheet1.ColumnHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnHeader.Rows.Get(0).Height = 22.0!
        Me.spdBody_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.Columns.Get(0).CellType = TextCellType1
        Me.spdBody_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spdBody_Sheet1.Columns.Get(0).Label = "請求先ｺｰﾄﾞ"
        Me.spdBody_Sheet1.Columns.Get(0).Locked = True
        Me.spdBody_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(0).Width = 109.0!
        Me.spdBody_Sheet1.Columns.Get(1).Label = "請求先名１"
        Me.spdBody_Sheet1.Columns.Get(1).Locked = True
        Me.spdBody_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(1).Width = 285.0!
        Me.spdBody_Sheet1.Columns.Get(2).Label = "請求先名２"
        Me.spdBody_Sheet1.Columns.Get(2).Locked = True
        Me.spdBody_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(2).Width = 140.0!
        CurrencyCellType1.DecimalPlaces = 0
        CurrencyCellType1.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType1.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType1.Separator = ","
        CurrencyCellType1.ShowCurrencySymbol = False
        CurrencyCellType1.ShowSeparator = True
        Me.spdBody_Sheet1.Columns.Get(3).CellType = CurrencyCellType1
        Me.spdBody_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdBody_Sheet1.Columns.Get(3).Label = "前回請求額"
        Me.spdBody_Sheet1.Columns.Get(3).Locked = True
        Me.spdBody_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(3).Width = 95.0!
        CurrencyCellType2.DecimalPlaces = 0
        CurrencyCellType2.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType2.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType2.Separator = ","
        CurrencyCellType2.ShowCurrencySymbol = False
        CurrencyCellType2.ShowSeparator = True
        Me.spdBody_Sheet1.Columns.Get(4).CellType = CurrencyCellType2
        Me.spdBody_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdBody_Sheet1.Columns.Get(4).Label = "今回入金額"
        Me.spdBody_Sheet1.Columns.Get(4).Locked = True
        Me.spdBody_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(4).Width = 95.0!
        CurrencyCellType3.DecimalPlaces = 0
        CurrencyCellType3.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType3.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType3.Separator = ","
        CurrencyCellType3.ShowCurrencySymbol = False
        CurrencyCellType3.ShowSeparator = True
        Me.spdBody_Sheet1.Columns.Get(5).CellType = CurrencyCellType3
        Me.spdBody_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdBody_Sheet1.Columns.Get(5).Label = "繰越金額"
        Me.spdBody_Sheet1.Columns.Get(5).Locked = True
        Me.spdBody_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(5).Width = 95.0!
        CurrencyCellType4.DecimalPlaces = 0
        CurrencyCellType4.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType4.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType4.Separator = ","
        CurrencyCellType4.ShowCurrencySymbol = False
        CurrencyCellType4.ShowSeparator = True
        Me.spdBody_Sheet1.Columns.Get(6).CellType = CurrencyCellType4
        Me.spdBody_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdBody_Sheet1.Columns.Get(6).Label = "今回売上額"
        Me.spdBody_Sheet1.Columns.Get(6).Locked = True
        Me.spdBody_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(6).Width = 95.0!
        CurrencyCellType5.DecimalPlaces = 0
        CurrencyCellType5.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType5.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType5.Separator = ","
        CurrencyCellType5.ShowCurrencySymbol = False
        CurrencyCellType5.ShowSeparator = True
        Me.spdBody_Sheet1.Columns.Get(7).CellType = CurrencyCellType5
        Me.spdBody_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdBody_Sheet1.Columns.Get(7).Label = "消費税額"
        Me.spdBody_Sheet1.Columns.Get(7).Locked = True
        Me.spdBody_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(7).Width = 95.0!
        CurrencyCellType6.DecimalPlaces = 0
        CurrencyCellType6.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType6.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType6.Separator = ","
        CurrencyCellType6.ShowCurrencySymbol = False
        CurrencyCellType6.ShowSeparator = True
        Me.spdBody_Sheet1.Columns.Get(8).CellType = CurrencyCellType6
        Me.spdBody_Sheet1.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdBody_Sheet1.Columns.Get(8).Label = "税込売上額"
        Me.spdBody_Sheet1.Columns.Get(8).Locked = True
        Me.spdBody_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(8).Width = 95.0!
        CurrencyCellType7.DecimalPlaces = 0
        CurrencyCellType7.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType7.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType7.Separator = ","
        CurrencyCellType7.ShowCurrencySymbol = False
        CurrencyCellType7.ShowSeparator = True
        Me.spdBody_Sheet1.Columns.Get(9).CellType = CurrencyCellType7
        Me.spdBody_Sheet1.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdBody_Sheet1.Columns.Get(9).Label = "今回請求額"
        Me.spdBody_Sheet1.Columns.Get(9).Locked = True
        Me.spdBody_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(9).Width = 95.0!
        Me.spdBody_Sheet1.Columns.Get(10).Label = "発行区分"
        Me.spdBody_Sheet1.Columns.Get(10).Locked = True
        Me.spdBody_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(11).Label = "事業所略名"
        Me.spdBody_Sheet1.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(11).Width = 87.0!
        Me.spdBody_Sheet1.Columns.Get(12).Label = "入金ｸﾞﾙｰﾌﾟ"
        Me.spdBody_Sheet1.Columns.Get(12).Locked = True
        Me.spdBody_Sheet1.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(12).Width = 87.0!
        Me.spdBody_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdBody_Sheet1.FilterBarHeaderStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(1, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet1.Protect = True
        Me.spdBody_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet1.RowHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.RowHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.Rows.Default.Height = 18.0!
        Me.spdBody_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet1.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.SheetCornerStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(1, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'FRM_DL18_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Name = "FRM_DL18_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cboNyukinGrpKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeqskCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeqskCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHakkoYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSimeDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHakkoKbn.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.spdBody, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
