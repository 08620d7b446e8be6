<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpeningStockForm
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        MyBase.Dispose(disposing)

    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim NamedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CheckBoxCellType2 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim NamedStyle3 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styText")
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CheckBoxCellType3 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim DateTimeCellType1 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OpeningStockForm))
        Me.pnlItiran = New System.Windows.Forms.Panel()
        Me.txtItiranCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtItiranCd2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtDummy = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtItiranDate = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtItiranNum = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.spdMaster = New FarPoint.Win.Spread.FpSpread()
        Me.spdMaster_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.pnlDel = New System.Windows.Forms.Panel()
        Me.btnAllDelClear = New System.Windows.Forms.Button()
        Me.btnAllDelCheck = New System.Windows.Forms.Button()
        Me.ImeComp = New GrapeCity.Win.Editors.GcIme()
        Me.pnlItiranHead = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblZaikoKaisiYmd = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblSoukoNm = New System.Windows.Forms.Label()
        Me.lblHinRmFom = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlItiran.SuspendLayout()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDel.SuspendLayout()
        Me.pnlItiranHead.SuspendLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(792, 42)
        Me.pnlFoot.TabIndex = 2
        '
        'btnF7
        '
        Me.btnF7.Text = "ｲﾝﾎﾟｰﾄ"
        '
        'btnF11
        '
        Me.btnF11.Text = ""
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "出力"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "開始在庫登録"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.pnlItiran)
        Me.pnl1.Controls.Add(Me.pnlItiranHead)
        Me.pnl1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.pnl1.Location = New System.Drawing.Point(3, 59)
        Me.pnl1.Size = New System.Drawing.Size(896, 312)
        Me.pnl1.TabIndex = 0
        '
        'pnlItiran
        '
        Me.pnlItiran.Controls.Add(Me.txtItiranCd)
        Me.pnlItiran.Controls.Add(Me.txtItiranCd2)
        Me.pnlItiran.Controls.Add(Me.txtDummy)
        Me.pnlItiran.Controls.Add(Me.txtItiranDate)
        Me.pnlItiran.Controls.Add(Me.txtItiranNum)
        Me.pnlItiran.Controls.Add(Me.spdMaster)
        Me.pnlItiran.Controls.Add(Me.pnlDel)
        Me.pnlItiran.Location = New System.Drawing.Point(8, 93)
        Me.pnlItiran.Name = "pnlItiran"
        Me.pnlItiran.Size = New System.Drawing.Size(867, 187)
        Me.pnlItiran.TabIndex = 1
        '
        'txtItiranCd
        '
        Me.txtItiranCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.None
        Me.txtItiranCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Character
        Me.txtItiranCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranCd.Format = "Aa9#"
        Me.txtItiranCd.HighlightText = True
        Me.txtItiranCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranCd.Location = New System.Drawing.Point(334, 130)
        Me.txtItiranCd.MaxLength = 20
        Me.txtItiranCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtItiranCd.Name = "txtItiranCd"
        Me.txtItiranCd.orgInvalidCdClear = True
        Me.txtItiranCd.orgLabelNm1 = Nothing
        Me.txtItiranCd.orgLabelNm2 = Nothing
        Me.txtItiranCd.orgLabelRm = Nothing
        Me.txtItiranCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtItiranCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtItiranCd.orgNeedKeyDownSansyo = True
        Me.txtItiranCd.orgNeedValidCheck = True
        Me.txtItiranCd.orgNeedZaikoYou = False
        Me.txtItiranCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.GcShortcut1.SetShortcuts(Me.txtItiranCd, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtItiranCd}, New String() {"ShortcutClear"}))
        Me.txtItiranCd.Size = New System.Drawing.Size(120, 19)
        Me.txtItiranCd.TabIndex = 11
        '
        'txtItiranCd2
        '
        Me.txtItiranCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.None
        Me.txtItiranCd2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.None
        Me.txtItiranCd2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd2.DropDown.AllowDrop = False
        Me.txtItiranCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Character
        Me.txtItiranCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranCd2.Format = "Aa9"
        Me.txtItiranCd2.HighlightText = True
        Me.txtItiranCd2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranCd2.Location = New System.Drawing.Point(92, 126)
        Me.txtItiranCd2.MaxLength = 4
        Me.txtItiranCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtItiranCd2.Name = "txtItiranCd2"
        Me.txtItiranCd2.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranCd2.TabIndex = 10
        Me.txtItiranCd2.Text = "9999"
        Me.txtItiranCd2.Visible = False
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.None
        Me.txtDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.None
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Character
        Me.txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(335, 103)
        Me.txtDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 9
        Me.txtDummy.Text = "ダミ－"
        '
        'txtItiranDate
        '
        Me.txtItiranDate.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.None
        Me.txtItiranDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranDate.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranDate.Location = New System.Drawing.Point(233, 102)
        Me.txtItiranDate.Name = "txtItiranDate"
        Me.txtItiranDate.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ShowInvalidData
        Me.txtItiranDate.orgMaxValue = "9999/12/31"
        Me.txtItiranDate.orgMinValue = "0001/01/01"
        Me.txtItiranDate.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtItiranDate, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F3, System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranDate, Me.txtItiranDate}, New String() {"SetNow", "SwitchDropDown"}))
        Me.txtItiranDate.Size = New System.Drawing.Size(70, 21)
        Me.txtItiranDate.Spin.AllowSpin = False
        Me.txtItiranDate.Spin.SpinOnKeys = False
        Me.txtItiranDate.TabIndex = 3
        Me.txtItiranDate.Value = New Date(2010, 6, 30, 16, 22, 9, 0)
        Me.txtItiranDate.Visible = False
        '
        'txtItiranNum
        '
        Me.txtItiranNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.None
        Me.txtItiranNum.BackColor = System.Drawing.Color.White
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum.Location = New System.Drawing.Point(149, 105)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = True
        Me.txtItiranNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ShowInvalidData
        Me.txtItiranNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtItiranNum.Size = New System.Drawing.Size(56, 15)
        Me.txtItiranNum.Spin.AllowSpin = False
        Me.txtItiranNum.Spin.SpinOnKeys = False
        Me.txtItiranNum.TabIndex = 2
        Me.txtItiranNum.Visible = False
        '
        'spdMaster
        '
        Me.spdMaster.AccessibleDescription = "spdMaster, Bnr, Row 0, Column 0"
        Me.spdMaster.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdMaster.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdMaster.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spdMaster.Location = New System.Drawing.Point(11, 71)
        Me.spdMaster.Name = "spdMaster"
        NamedStyle2.BackColor = System.Drawing.Color.Empty
        NamedStyle2.CellType = CheckBoxCellType2
        NamedStyle2.ForeColor = System.Drawing.Color.Empty
        NamedStyle2.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle2.Locked = False
        NamedStyle2.Renderer = CheckBoxCellType2
        NamedStyle3.BackColor = System.Drawing.Color.Empty
        NamedStyle3.CellType = TextCellType2
        NamedStyle3.ForeColor = System.Drawing.Color.Empty
        NamedStyle3.Locked = True
        NamedStyle3.Renderer = TextCellType2
        NamedStyle3.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle2, NamedStyle3})
        Me.spdMaster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMaster.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
        Me.spdMaster.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMaster_Sheet1})
        Me.spdMaster.Size = New System.Drawing.Size(580, 90)
        Me.spdMaster.TabIndex = 8
        Me.spdMaster.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spdMaster.SetViewportLeftColumn(0, 0, 4)
        Me.spdMaster.SetActiveViewport(0, 0, -1)
        '
        'spdMaster_Sheet1
        '
        Me.spdMaster_Sheet1.Reset()
        Me.spdMaster_Sheet1.SheetName = "Bnr"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMaster_Sheet1.ColumnCount = 499
        Me.spdMaster_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.DarkGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMaster_Sheet1.Cells.Get(0, 1).CellType = CheckBoxCellType3
        Me.spdMaster_Sheet1.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMaster_Sheet1.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spdMaster_Sheet1.Cells.Get(0, 2).StyleName = "styText"
        Me.spdMaster_Sheet1.Cells.Get(0, 2).Value = "12345678901234567890"
        Me.spdMaster_Sheet1.Cells.Get(0, 3).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMaster_Sheet1.Cells.Get(0, 4).Value = 999999.99R
        Me.spdMaster_Sheet1.Cells.Get(0, 5).Value = 999999.99R
        Me.spdMaster_Sheet1.Cells.Get(0, 6).Value = 999999.99R
        Me.spdMaster_Sheet1.Cells.Get(0, 7).Value = 999999.99R
        Me.spdMaster_Sheet1.Cells.Get(0, 8).Value = 9999999
        Me.spdMaster_Sheet1.Cells.Get(0, 9).Value = 9999999
        DateTimeCellType1.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType1.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType1.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        DateTimeCellType1.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.General
        DateTimeCellType1.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType1.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 11).CellType = DateTimeCellType1
        Me.spdMaster_Sheet1.Cells.Get(0, 11).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "ｺｰﾄﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "商品名"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "寸法１"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "寸法２"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "寸法３"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "長さ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "開始員数"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "開始重量"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "開始金額"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "登録日時"
        Me.spdMaster_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMaster_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.Columns.Get(0).Label = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.Columns.Get(0).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(1).Label = "削除"
        Me.spdMaster_Sheet1.Columns.Get(1).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(2).Label = "ｺｰﾄﾞ"
        Me.spdMaster_Sheet1.Columns.Get(2).Width = 157.0!
        Me.spdMaster_Sheet1.Columns.Get(3).Label = "商品名"
        Me.spdMaster_Sheet1.Columns.Get(3).Width = 279.0!
        Me.spdMaster_Sheet1.Columns.Get(4).Label = "寸法１"
        Me.spdMaster_Sheet1.Columns.Get(4).Width = 83.0!
        Me.spdMaster_Sheet1.Columns.Get(5).Label = "寸法２"
        Me.spdMaster_Sheet1.Columns.Get(5).Width = 83.0!
        Me.spdMaster_Sheet1.Columns.Get(6).Label = "寸法３"
        Me.spdMaster_Sheet1.Columns.Get(6).Width = 83.0!
        Me.spdMaster_Sheet1.Columns.Get(7).Label = "長さ"
        Me.spdMaster_Sheet1.Columns.Get(7).Width = 83.0!
        Me.spdMaster_Sheet1.Columns.Get(8).Label = "開始員数"
        Me.spdMaster_Sheet1.Columns.Get(8).Width = 140.0!
        Me.spdMaster_Sheet1.Columns.Get(9).Label = "開始重量"
        Me.spdMaster_Sheet1.Columns.Get(9).Width = 140.0!
        Me.spdMaster_Sheet1.Columns.Get(10).Label = "開始金額"
        Me.spdMaster_Sheet1.Columns.Get(10).Width = 140.0!
        Me.spdMaster_Sheet1.Columns.Get(11).Label = "登録日時"
        Me.spdMaster_Sheet1.Columns.Get(11).Width = 141.0!
        Me.spdMaster_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMaster_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.FrozenColumnCount = 4
        Me.spdMaster_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMaster_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Solid, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.Protect = True
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.RowHeader.Columns.Get(0).Width = 37.0!
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.Rows.Default.Height = 19.0!
        Me.spdMaster_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMaster_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMaster_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Solid, System.Drawing.Color.DarkGray)
        Me.spdMaster_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlDel
        '
        Me.pnlDel.Controls.Add(Me.btnAllDelClear)
        Me.pnlDel.Controls.Add(Me.btnAllDelCheck)
        Me.pnlDel.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDel.Location = New System.Drawing.Point(0, 0)
        Me.pnlDel.Name = "pnlDel"
        Me.pnlDel.Size = New System.Drawing.Size(867, 26)
        Me.pnlDel.TabIndex = 12
        '
        'btnAllDelClear
        '
        Me.btnAllDelClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllDelClear.ForeColor = System.Drawing.Color.White
        Me.btnAllDelClear.Location = New System.Drawing.Point(101, 1)
        Me.btnAllDelClear.Name = "btnAllDelClear"
        Me.btnAllDelClear.Size = New System.Drawing.Size(90, 23)
        Me.btnAllDelClear.TabIndex = 5
        Me.btnAllDelClear.TabStop = False
        Me.btnAllDelClear.Text = "全行復活"
        Me.btnAllDelClear.UseVisualStyleBackColor = False
        '
        'btnAllDelCheck
        '
        Me.btnAllDelCheck.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllDelCheck.ForeColor = System.Drawing.Color.White
        Me.btnAllDelCheck.Location = New System.Drawing.Point(5, 1)
        Me.btnAllDelCheck.Name = "btnAllDelCheck"
        Me.btnAllDelCheck.Size = New System.Drawing.Size(90, 23)
        Me.btnAllDelCheck.TabIndex = 4
        Me.btnAllDelCheck.TabStop = False
        Me.btnAllDelCheck.Text = "全行削除"
        Me.btnAllDelCheck.UseVisualStyleBackColor = False
        '
        'ImeComp
        '
        '
        'pnlItiranHead
        '
        Me.pnlItiranHead.Controls.Add(Me.Label2)
        Me.pnlItiranHead.Controls.Add(Me.lblZaikoKaisiYmd)
        Me.pnlItiranHead.Controls.Add(Me.Label8)
        Me.pnlItiranHead.Controls.Add(Me.lblSoukoNm)
        Me.pnlItiranHead.Controls.Add(Me.lblHinRmFom)
        Me.pnlItiranHead.Controls.Add(Me.txtSoukoCd)
        Me.pnlItiranHead.Controls.Add(Me.txtHinCd)
        Me.pnlItiranHead.Controls.Add(Me.Label1)
        Me.pnlItiranHead.Controls.Add(Me.Label3)
        Me.pnlItiranHead.Controls.Add(Me.btnHyoji)
        Me.pnlItiranHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranHead.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlItiranHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlItiranHead.Name = "pnlItiranHead"
        Me.pnlItiranHead.Size = New System.Drawing.Size(894, 87)
        Me.pnlItiranHead.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 82
        Me.Label2.Text = "抜粋条件"
        '
        'lblZaikoKaisiYmd
        '
        Me.lblZaikoKaisiYmd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZaikoKaisiYmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZaikoKaisiYmd.ForeColor = System.Drawing.Color.Blue
        Me.lblZaikoKaisiYmd.Location = New System.Drawing.Point(103, 14)
        Me.lblZaikoKaisiYmd.Name = "lblZaikoKaisiYmd"
        Me.lblZaikoKaisiYmd.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblZaikoKaisiYmd.Size = New System.Drawing.Size(110, 19)
        Me.lblZaikoKaisiYmd.TabIndex = 81
        Me.lblZaikoKaisiYmd.Text = "9999/99/99"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(21, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 19)
        Me.Label8.TabIndex = 80
        Me.Label8.Text = "在庫開始日"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoNm
        '
        Me.lblSoukoNm.AutoSize = True
        Me.lblSoukoNm.Location = New System.Drawing.Point(372, 17)
        Me.lblSoukoNm.Name = "lblSoukoNm"
        Me.lblSoukoNm.Size = New System.Drawing.Size(175, 13)
        Me.lblSoukoNm.TabIndex = 76
        Me.lblSoukoNm.Text = "ＫＫＫＫＫＱＫＫＫＫＫＱ"
        '
        'lblHinRmFom
        '
        Me.lblHinRmFom.AutoSize = True
        Me.lblHinRmFom.Location = New System.Drawing.Point(236, 61)
        Me.lblHinRmFom.Name = "lblHinRmFom"
        Me.lblHinRmFom.Size = New System.Drawing.Size(175, 13)
        Me.lblHinRmFom.TabIndex = 76
        Me.lblHinRmFom.Text = "ＫＫＫＫＫＱＫＫＫＫＫＱ"
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.None
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Character
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(315, 14)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgInvalidCdClear = True
        Me.txtSoukoCd.orgLabelNm1 = Me.lblSoukoNm
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Nothing
        Me.txtSoukoCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtSoukoCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 0
        Me.txtSoukoCd.Text = "1234"
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.None
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Character
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(100, 58)
        Me.txtHinCd.MaxLength = 20
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgInvalidCdClear = False
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblHinRmFom
        Me.txtHinCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = True
        Me.txtHinCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(129, 19)
        Me.txtHinCd.TabIndex = 1
        Me.txtHinCd.Text = "12345678901234"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(236, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 19)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "倉庫"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(21, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 19)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "商品"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnHyoji
        '
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(632, 47)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(100, 30)
        Me.btnHyoji.TabIndex = 3
        Me.btnHyoji.Text = "表示(F1)"
        Me.btnHyoji.UseVisualStyleBackColor = False
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(534, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'lblSetumei
        '
        Me.lblSetumei.AutoSize = True
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 46
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 496)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(792, 28)
        Me.pnlSetumei.TabIndex = 49
        '
        'OpeningStockForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_F02_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlItiran.ResumeLayout(False)
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDel.ResumeLayout(False)
        Me.pnlItiranHead.ResumeLayout(False)
        Me.pnlItiranHead.PerformLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.pnlSetumei.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlItiran As System.Windows.Forms.Panel
    Friend WithEvents ImeComp As GrapeCity.Win.Editors.GcIme
    Friend WithEvents spdMaster As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMaster_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents pnlItiranHead As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnHyoji As System.Windows.Forms.Button
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtItiranNum As MiteRio.Ctl_GcColorNum
    Friend WithEvents txtItiranDate As MiteRio.Ctl_GcColorDate
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtHinCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinRmFom As System.Windows.Forms.Label
    Friend WithEvents txtDummy As MiteRio.Ctl_GcColorText
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSoukoNm As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblZaikoKaisiYmd As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtItiranCd2 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtItiranCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlDel As System.Windows.Forms.Panel
    Friend WithEvents btnAllDelClear As System.Windows.Forms.Button
    Friend WithEvents btnAllDelCheck As System.Windows.Forms.Button
End Class
