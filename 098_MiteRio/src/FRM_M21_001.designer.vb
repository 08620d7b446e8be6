Partial Class FRM_M21_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim NamedStyle1 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType
        Dim NamedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(Me.C_STYLENAME_TEXT)
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim CheckBoxCellType2 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType
        Dim CurrencyCellType1 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType2 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim DateTimeCellType1 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M21_001))
        Dim DateTimeCellType2 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType
        Dim CurrencyCellType3 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType4 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Me.spdMaster = New FarPoint.Win.Spread.FpSpread
        Me.spdMaster_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.txtItiranNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.pnl2 = New System.Windows.Forms.Panel
        Me.radHyoumen = New System.Windows.Forms.RadioButton
        Me.radKakouSyu = New System.Windows.Forms.RadioButton
        Me.radTokskRank = New System.Windows.Forms.RadioButton
        Me.radKeijou = New System.Windows.Forms.RadioButton
        Me.radKousyu = New System.Windows.Forms.RadioButton
        Me.radMitTeki = New System.Windows.Forms.RadioButton
        Me.radTekiyou = New System.Windows.Forms.RadioButton
        Me.radHnBnr6 = New System.Windows.Forms.RadioButton
        Me.radHnBnr5 = New System.Windows.Forms.RadioButton
        Me.radHnBnr4 = New System.Windows.Forms.RadioButton
        Me.radHnBnr2 = New System.Windows.Forms.RadioButton
        Me.radKeisyo = New System.Windows.Forms.RadioButton
        Me.radHnBnr3 = New System.Windows.Forms.RadioButton
        Me.radTani = New System.Windows.Forms.RadioButton
        Me.radTiku = New System.Windows.Forms.RadioButton
        Me.radSoBnr = New System.Windows.Forms.RadioButton
        Me.radHnBnr1 = New System.Windows.Forms.RadioButton
        Me.radSkBnr = New System.Windows.Forms.RadioButton
        Me.radTkBnr = New System.Windows.Forms.RadioButton
        Me.txtItiranCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.pnlSetumei = New System.Windows.Forms.Panel
        Me.lblSetumei = New System.Windows.Forms.Label
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker
        Me.txtDummy = New MiteRio.Ctl_GcColorText(Me.components)
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker
        Me.cboItiranCombo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtItiranNm2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtItiranHijyu = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton35 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtItiranMetuke = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl2.SuspendLayout()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranHijyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranMetuke, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 547)
        Me.pnlFoot.Size = New System.Drawing.Size(792, 42)
        Me.pnlFoot.TabIndex = 2
        '
        'btnF5
        '
        Me.btnF5.Size = New System.Drawing.Size(94, 24)
        '
        'btnF6
        '
        Me.btnF6.Size = New System.Drawing.Size(94, 24)
        '
        'btnF12
        '
        Me.btnF12.Size = New System.Drawing.Size(94, 24)
        '
        'btnF7
        '
        Me.btnF7.Size = New System.Drawing.Size(94, 24)
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Size = New System.Drawing.Size(94, 24)
        Me.btnF11.Text = ""
        '
        'btnF8
        '
        Me.btnF8.Size = New System.Drawing.Size(94, 24)
        Me.btnF8.Text = "対象変更"
        '
        'btnF10
        '
        Me.btnF10.Size = New System.Drawing.Size(94, 24)
        Me.btnF10.Text = "エクセル"
        '
        'btnF9
        '
        Me.btnF9.Size = New System.Drawing.Size(94, 24)
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "補助分類登録"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.txtItiranMetuke)
        Me.pnl1.Controls.Add(Me.txtItiranHijyu)
        Me.pnl1.Controls.Add(Me.cboItiranCombo)
        Me.pnl1.Controls.Add(Me.txtDummy)
        Me.pnl1.Controls.Add(Me.txtItiranCd)
        Me.pnl1.Controls.Add(Me.txtItiranNm2)
        Me.pnl1.Controls.Add(Me.txtItiranNm)
        Me.pnl1.Controls.Add(Me.spdMaster)
        Me.pnl1.Controls.Add(Me.pnl2)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(792, 486)
        Me.pnl1.TabIndex = 0
        '
        'spdMaster
        '
        Me.spdMaster.AccessibleDescription = "spdMaster, Bnr, Row 0, Column 0"
        Me.spdMaster.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdMaster.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdMaster.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdMaster.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMaster.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMaster.Location = New System.Drawing.Point(0, 129)
        Me.spdMaster.Name = "spdMaster"
        NamedStyle1.BackColor = System.Drawing.Color.Empty
        NamedStyle1.CellType = CheckBoxCellType1
        NamedStyle1.ForeColor = System.Drawing.Color.Empty
        NamedStyle1.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle1.Locked = False
        NamedStyle1.Renderer = CheckBoxCellType1
        NamedStyle2.BackColor = System.Drawing.Color.Empty
        NamedStyle2.CellType = TextCellType1
        NamedStyle2.ForeColor = System.Drawing.Color.Empty
        NamedStyle2.Locked = True
        NamedStyle2.Renderer = TextCellType1
        NamedStyle2.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle1, NamedStyle2})
        Me.spdMaster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMaster.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
        Me.spdMaster.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMaster_Sheet1})
        Me.spdMaster.Size = New System.Drawing.Size(891, 272)
        Me.spdMaster.TabIndex = 3
        Me.spdMaster.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'spdMaster_Sheet1
        '
        Me.spdMaster_Sheet1.Reset()
        Me.spdMaster_Sheet1.SheetName = "Bnr"
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMaster_Sheet1.ColumnCount = 508
        Me.spdMaster_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMaster_Sheet1.Cells.Get(0, 1).CellType = CheckBoxCellType2
        Me.spdMaster_Sheet1.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMaster_Sheet1.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spdMaster_Sheet1.Cells.Get(0, 2).Value = 1234
        Me.spdMaster_Sheet1.Cells.Get(0, 3).Value = "ＫＫＫＫＱ"
        Me.spdMaster_Sheet1.Cells.Get(0, 4).Value = "ＫＫＫＫＱ"
        Me.spdMaster_Sheet1.Cells.Get(0, 5).CellType = CurrencyCellType1
        Me.spdMaster_Sheet1.Cells.Get(0, 6).CellType = CurrencyCellType2
        DateTimeCellType1.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType1.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType1.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        DateTimeCellType1.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDateWithTime
        DateTimeCellType1.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType1.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 11).CellType = DateTimeCellType1
        Me.spdMaster_Sheet1.Cells.Get(0, 11).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        DateTimeCellType2.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType2.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType2.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        DateTimeCellType2.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDateWithTime
        DateTimeCellType2.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType2.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 12).CellType = DateTimeCellType2
        Me.spdMaster_Sheet1.Cells.Get(0, 12).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 13).Value = "ＫＫＫＫＱ"
        Me.spdMaster_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "ｺｰﾄﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "名称"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "名称2"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "目付"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "比重"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "重量計算区分"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "重量計算区分名"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "初期表示"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "初期表示"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "登録日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "更新日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "入力担当者"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "更新回数"
        Me.spdMaster_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Get(0).Height = 34.0!
        Me.spdMaster_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.Columns.Get(0).Label = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.Columns.Get(0).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(1).Label = "削除"
        Me.spdMaster_Sheet1.Columns.Get(1).Width = 41.0!
        Me.spdMaster_Sheet1.Columns.Get(2).Label = "ｺｰﾄﾞ"
        Me.spdMaster_Sheet1.Columns.Get(2).Width = 53.0!
        Me.spdMaster_Sheet1.Columns.Get(3).Label = "名称"
        Me.spdMaster_Sheet1.Columns.Get(3).Width = 88.0!
        Me.spdMaster_Sheet1.Columns.Get(4).Label = "名称2"
        Me.spdMaster_Sheet1.Columns.Get(4).Width = 88.0!
        Me.spdMaster_Sheet1.Columns.Get(5).CellType = CurrencyCellType3
        Me.spdMaster_Sheet1.Columns.Get(5).Label = "目付"
        Me.spdMaster_Sheet1.Columns.Get(5).Width = 84.0!
        Me.spdMaster_Sheet1.Columns.Get(6).CellType = CurrencyCellType4
        Me.spdMaster_Sheet1.Columns.Get(6).Label = "比重"
        Me.spdMaster_Sheet1.Columns.Get(6).Width = 100.0!
        Me.spdMaster_Sheet1.Columns.Get(7).Label = "重量計算区分"
        Me.spdMaster_Sheet1.Columns.Get(7).Width = 100.0!
        Me.spdMaster_Sheet1.Columns.Get(8).Label = "重量計算区分名"
        Me.spdMaster_Sheet1.Columns.Get(8).Width = 183.0!
        Me.spdMaster_Sheet1.Columns.Get(11).Label = "登録日時"
        Me.spdMaster_Sheet1.Columns.Get(11).Width = 140.0!
        Me.spdMaster_Sheet1.Columns.Get(12).Label = "更新日時"
        Me.spdMaster_Sheet1.Columns.Get(12).Width = 140.0!
        Me.spdMaster_Sheet1.Columns.Get(13).Label = "入力担当者"
        Me.spdMaster_Sheet1.Columns.Get(13).Width = 95.0!
        Me.spdMaster_Sheet1.Columns.Get(14).Label = "更新回数"
        Me.spdMaster_Sheet1.Columns.Get(14).Width = 70.0!
        Me.spdMaster_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMaster_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMaster_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.Protect = True
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMaster_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMaster_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'txtItiranNm
        '
        Me.txtItiranNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranNm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranNm.DropDown.AllowDrop = False
        Me.txtItiranNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranNm.HighlightText = True
        Me.txtItiranNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranNm.Location = New System.Drawing.Point(518, 105)
        Me.txtItiranNm.MaxLength = 20
        Me.txtItiranNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranNm.Name = "txtItiranNm"
        Me.txtItiranNm.Size = New System.Drawing.Size(75, 18)
        Me.txtItiranNm.TabIndex = 2
        Me.txtItiranNm.Text = "分類名_"
        Me.txtItiranNm.Visible = False
        '
        'pnl2
        '
        Me.pnl2.Controls.Add(Me.radHyoumen)
        Me.pnl2.Controls.Add(Me.radKakouSyu)
        Me.pnl2.Controls.Add(Me.radTokskRank)
        Me.pnl2.Controls.Add(Me.radKeijou)
        Me.pnl2.Controls.Add(Me.radKousyu)
        Me.pnl2.Controls.Add(Me.radMitTeki)
        Me.pnl2.Controls.Add(Me.radTekiyou)
        Me.pnl2.Controls.Add(Me.radHnBnr6)
        Me.pnl2.Controls.Add(Me.radHnBnr5)
        Me.pnl2.Controls.Add(Me.radHnBnr4)
        Me.pnl2.Controls.Add(Me.radHnBnr2)
        Me.pnl2.Controls.Add(Me.radKeisyo)
        Me.pnl2.Controls.Add(Me.radHnBnr3)
        Me.pnl2.Controls.Add(Me.radTani)
        Me.pnl2.Controls.Add(Me.radTiku)
        Me.pnl2.Controls.Add(Me.radSoBnr)
        Me.pnl2.Controls.Add(Me.radHnBnr1)
        Me.pnl2.Controls.Add(Me.radSkBnr)
        Me.pnl2.Controls.Add(Me.radTkBnr)
        Me.pnl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl2.Location = New System.Drawing.Point(0, 0)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(790, 99)
        Me.pnl2.TabIndex = 0
        '
        'radHyoumen
        '
        Me.radHyoumen.Appearance = System.Windows.Forms.Appearance.Button
        Me.radHyoumen.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radHyoumen.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHyoumen.ForeColor = System.Drawing.Color.White
        Me.radHyoumen.Location = New System.Drawing.Point(215, 54)
        Me.radHyoumen.Name = "radHyoumen"
        Me.radHyoumen.Size = New System.Drawing.Size(100, 25)
        Me.radHyoumen.TabIndex = 17
        Me.radHyoumen.Tag = "18"
        Me.radHyoumen.Text = "表面処理"
        Me.radHyoumen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radHyoumen.UseVisualStyleBackColor = False
        '
        'radKakouSyu
        '
        Me.radKakouSyu.Appearance = System.Windows.Forms.Appearance.Button
        Me.radKakouSyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radKakouSyu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radKakouSyu.ForeColor = System.Drawing.Color.White
        Me.radKakouSyu.Location = New System.Drawing.Point(316, 54)
        Me.radKakouSyu.Name = "radKakouSyu"
        Me.radKakouSyu.Size = New System.Drawing.Size(100, 25)
        Me.radKakouSyu.TabIndex = 19
        Me.radKakouSyu.Tag = "20"
        Me.radKakouSyu.Text = "加工種別"
        Me.radKakouSyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radKakouSyu.UseVisualStyleBackColor = False
        '
        'radTokskRank
        '
        Me.radTokskRank.Appearance = System.Windows.Forms.Appearance.Button
        Me.radTokskRank.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radTokskRank.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radTokskRank.ForeColor = System.Drawing.Color.White
        Me.radTokskRank.Location = New System.Drawing.Point(417, 54)
        Me.radTokskRank.Name = "radTokskRank"
        Me.radTokskRank.Size = New System.Drawing.Size(100, 25)
        Me.radTokskRank.TabIndex = 21
        Me.radTokskRank.Tag = "22"
        Me.radTokskRank.Text = "得意先ランク"
        Me.radTokskRank.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radTokskRank.UseVisualStyleBackColor = False
        '
        'radKeijou
        '
        Me.radKeijou.Appearance = System.Windows.Forms.Appearance.Button
        Me.radKeijou.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radKeijou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radKeijou.ForeColor = System.Drawing.Color.White
        Me.radKeijou.Location = New System.Drawing.Point(114, 54)
        Me.radKeijou.Name = "radKeijou"
        Me.radKeijou.Size = New System.Drawing.Size(100, 25)
        Me.radKeijou.TabIndex = 15
        Me.radKeijou.Tag = "16"
        Me.radKeijou.Text = "形状"
        Me.radKeijou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radKeijou.UseVisualStyleBackColor = False
        '
        'radKousyu
        '
        Me.radKousyu.Appearance = System.Windows.Forms.Appearance.Button
        Me.radKousyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radKousyu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radKousyu.ForeColor = System.Drawing.Color.White
        Me.radKousyu.Location = New System.Drawing.Point(13, 54)
        Me.radKousyu.Name = "radKousyu"
        Me.radKousyu.Size = New System.Drawing.Size(100, 25)
        Me.radKousyu.TabIndex = 14
        Me.radKousyu.Tag = "15"
        Me.radKousyu.Text = "鋼種"
        Me.radKousyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radKousyu.UseVisualStyleBackColor = False
        '
        'radMitTeki
        '
        Me.radMitTeki.Appearance = System.Windows.Forms.Appearance.Button
        Me.radMitTeki.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radMitTeki.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMitTeki.ForeColor = System.Drawing.Color.White
        Me.radMitTeki.Location = New System.Drawing.Point(619, 6)
        Me.radMitTeki.Name = "radMitTeki"
        Me.radMitTeki.Size = New System.Drawing.Size(100, 25)
        Me.radMitTeki.TabIndex = 6
        Me.radMitTeki.Tag = "7"
        Me.radMitTeki.Text = "見積摘要"
        Me.radMitTeki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radMitTeki.UseVisualStyleBackColor = False
        '
        'radTekiyou
        '
        Me.radTekiyou.Appearance = System.Windows.Forms.Appearance.Button
        Me.radTekiyou.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radTekiyou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radTekiyou.ForeColor = System.Drawing.Color.White
        Me.radTekiyou.Location = New System.Drawing.Point(619, 30)
        Me.radTekiyou.Name = "radTekiyou"
        Me.radTekiyou.Size = New System.Drawing.Size(100, 25)
        Me.radTekiyou.TabIndex = 13
        Me.radTekiyou.Tag = "14"
        Me.radTekiyou.Text = "摘要"
        Me.radTekiyou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radTekiyou.UseVisualStyleBackColor = False
        '
        'radHnBnr6
        '
        Me.radHnBnr6.Appearance = System.Windows.Forms.Appearance.Button
        Me.radHnBnr6.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radHnBnr6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHnBnr6.ForeColor = System.Drawing.Color.White
        Me.radHnBnr6.Location = New System.Drawing.Point(518, 30)
        Me.radHnBnr6.Name = "radHnBnr6"
        Me.radHnBnr6.Size = New System.Drawing.Size(100, 25)
        Me.radHnBnr6.TabIndex = 12
        Me.radHnBnr6.Tag = "13"
        Me.radHnBnr6.Text = "商品分類６"
        Me.radHnBnr6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radHnBnr6.UseVisualStyleBackColor = False
        '
        'radHnBnr5
        '
        Me.radHnBnr5.Appearance = System.Windows.Forms.Appearance.Button
        Me.radHnBnr5.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radHnBnr5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHnBnr5.ForeColor = System.Drawing.Color.White
        Me.radHnBnr5.Location = New System.Drawing.Point(417, 30)
        Me.radHnBnr5.Name = "radHnBnr5"
        Me.radHnBnr5.Size = New System.Drawing.Size(100, 25)
        Me.radHnBnr5.TabIndex = 11
        Me.radHnBnr5.Tag = "12"
        Me.radHnBnr5.Text = "商品分類５"
        Me.radHnBnr5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radHnBnr5.UseVisualStyleBackColor = False
        '
        'radHnBnr4
        '
        Me.radHnBnr4.Appearance = System.Windows.Forms.Appearance.Button
        Me.radHnBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radHnBnr4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHnBnr4.ForeColor = System.Drawing.Color.White
        Me.radHnBnr4.Location = New System.Drawing.Point(316, 30)
        Me.radHnBnr4.Name = "radHnBnr4"
        Me.radHnBnr4.Size = New System.Drawing.Size(100, 25)
        Me.radHnBnr4.TabIndex = 10
        Me.radHnBnr4.Tag = "11"
        Me.radHnBnr4.Text = "商品分類４"
        Me.radHnBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radHnBnr4.UseVisualStyleBackColor = False
        '
        'radHnBnr2
        '
        Me.radHnBnr2.Appearance = System.Windows.Forms.Appearance.Button
        Me.radHnBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radHnBnr2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHnBnr2.ForeColor = System.Drawing.Color.White
        Me.radHnBnr2.Location = New System.Drawing.Point(114, 30)
        Me.radHnBnr2.Name = "radHnBnr2"
        Me.radHnBnr2.Size = New System.Drawing.Size(100, 25)
        Me.radHnBnr2.TabIndex = 8
        Me.radHnBnr2.Tag = "9"
        Me.radHnBnr2.Text = "商品分類２"
        Me.radHnBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radHnBnr2.UseVisualStyleBackColor = False
        '
        'radKeisyo
        '
        Me.radKeisyo.Appearance = System.Windows.Forms.Appearance.Button
        Me.radKeisyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radKeisyo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radKeisyo.ForeColor = System.Drawing.Color.White
        Me.radKeisyo.Location = New System.Drawing.Point(518, 6)
        Me.radKeisyo.Name = "radKeisyo"
        Me.radKeisyo.Size = New System.Drawing.Size(100, 25)
        Me.radKeisyo.TabIndex = 5
        Me.radKeisyo.Tag = "6"
        Me.radKeisyo.Text = "敬称"
        Me.radKeisyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radKeisyo.UseVisualStyleBackColor = False
        '
        'radHnBnr3
        '
        Me.radHnBnr3.Appearance = System.Windows.Forms.Appearance.Button
        Me.radHnBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radHnBnr3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHnBnr3.ForeColor = System.Drawing.Color.White
        Me.radHnBnr3.Location = New System.Drawing.Point(215, 30)
        Me.radHnBnr3.Name = "radHnBnr3"
        Me.radHnBnr3.Size = New System.Drawing.Size(100, 25)
        Me.radHnBnr3.TabIndex = 9
        Me.radHnBnr3.Tag = "10"
        Me.radHnBnr3.Text = "商品分類３"
        Me.radHnBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radHnBnr3.UseVisualStyleBackColor = False
        '
        'radTani
        '
        Me.radTani.Appearance = System.Windows.Forms.Appearance.Button
        Me.radTani.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radTani.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radTani.ForeColor = System.Drawing.Color.White
        Me.radTani.Location = New System.Drawing.Point(417, 6)
        Me.radTani.Name = "radTani"
        Me.radTani.Size = New System.Drawing.Size(100, 25)
        Me.radTani.TabIndex = 4
        Me.radTani.Tag = "5"
        Me.radTani.Text = "単位"
        Me.radTani.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radTani.UseVisualStyleBackColor = False
        '
        'radTiku
        '
        Me.radTiku.Appearance = System.Windows.Forms.Appearance.Button
        Me.radTiku.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radTiku.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radTiku.ForeColor = System.Drawing.Color.White
        Me.radTiku.Location = New System.Drawing.Point(316, 6)
        Me.radTiku.Name = "radTiku"
        Me.radTiku.Size = New System.Drawing.Size(100, 25)
        Me.radTiku.TabIndex = 3
        Me.radTiku.Tag = "4"
        Me.radTiku.Text = "地区"
        Me.radTiku.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radTiku.UseVisualStyleBackColor = False
        '
        'radSoBnr
        '
        Me.radSoBnr.Appearance = System.Windows.Forms.Appearance.Button
        Me.radSoBnr.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radSoBnr.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radSoBnr.ForeColor = System.Drawing.Color.White
        Me.radSoBnr.Location = New System.Drawing.Point(215, 6)
        Me.radSoBnr.Name = "radSoBnr"
        Me.radSoBnr.Size = New System.Drawing.Size(100, 25)
        Me.radSoBnr.TabIndex = 2
        Me.radSoBnr.Tag = "3"
        Me.radSoBnr.Text = "倉庫分類"
        Me.radSoBnr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radSoBnr.UseVisualStyleBackColor = False
        '
        'radHnBnr1
        '
        Me.radHnBnr1.Appearance = System.Windows.Forms.Appearance.Button
        Me.radHnBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radHnBnr1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHnBnr1.ForeColor = System.Drawing.Color.White
        Me.radHnBnr1.Location = New System.Drawing.Point(13, 30)
        Me.radHnBnr1.Name = "radHnBnr1"
        Me.radHnBnr1.Size = New System.Drawing.Size(100, 25)
        Me.radHnBnr1.TabIndex = 7
        Me.radHnBnr1.Tag = "8"
        Me.radHnBnr1.Text = "商品分類１"
        Me.radHnBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radHnBnr1.UseVisualStyleBackColor = False
        '
        'radSkBnr
        '
        Me.radSkBnr.Appearance = System.Windows.Forms.Appearance.Button
        Me.radSkBnr.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.radSkBnr.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radSkBnr.ForeColor = System.Drawing.Color.White
        Me.radSkBnr.Location = New System.Drawing.Point(114, 6)
        Me.radSkBnr.Name = "radSkBnr"
        Me.radSkBnr.Size = New System.Drawing.Size(100, 25)
        Me.radSkBnr.TabIndex = 1
        Me.radSkBnr.Tag = "2"
        Me.radSkBnr.Text = "仕入先分類"
        Me.radSkBnr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radSkBnr.UseVisualStyleBackColor = False
        '
        'radTkBnr
        '
        Me.radTkBnr.Appearance = System.Windows.Forms.Appearance.Button
        Me.radTkBnr.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.radTkBnr.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radTkBnr.ForeColor = System.Drawing.Color.White
        Me.radTkBnr.Location = New System.Drawing.Point(13, 6)
        Me.radTkBnr.Name = "radTkBnr"
        Me.radTkBnr.Size = New System.Drawing.Size(100, 25)
        Me.radTkBnr.TabIndex = 0
        Me.radTkBnr.Tag = "1"
        Me.radTkBnr.Text = "得意先分類"
        Me.radTkBnr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radTkBnr.UseVisualStyleBackColor = False
        '
        'txtItiranCd
        '
        Me.txtItiranCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd.DropDown.AllowDrop = False
        Me.txtItiranCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranCd.Format = "Aa9"
        Me.txtItiranCd.HighlightText = True
        Me.txtItiranCd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranCd.Location = New System.Drawing.Point(437, 105)
        Me.txtItiranCd.MaxLength = 4
        Me.txtItiranCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranCd.Name = "txtItiranCd"
        Me.txtItiranCd.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranCd.TabIndex = 1
        Me.txtItiranCd.Text = "9999"
        Me.txtItiranCd.Visible = False
        '
        'pnlSetumei
        '
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 520)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(792, 27)
        Me.pnlSetumei.TabIndex = 1
        '
        'lblSetumei
        '
        Me.lblSetumei.AutoSize = True
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'bgWorkerKousin
        '
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(606, 105)
        Me.txtDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 0
        Me.txtDummy.Text = "ダミー"
        Me.txtDummy.Visible = False
        '
        'bgWorkerHyoji
        '
        '
        'cboItiranCombo
        '
        Me.cboItiranCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboItiranCombo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranCombo.DropDown.AllowResize = False
        Me.cboItiranCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboItiranCombo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboItiranCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranCombo.ListHeaderPane.Visible = False
        Me.cboItiranCombo.Location = New System.Drawing.Point(256, 105)
        Me.cboItiranCombo.Name = "cboItiranCombo"
        Me.cboItiranCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranCombo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space, System.Windows.Forms.Keys.F4}, New Object() {Me.cboItiranCombo, Me.cboItiranCombo}, New String() {"SwitchDropDown", "SwitchDropDown"}))
        Me.cboItiranCombo.Size = New System.Drawing.Size(120, 20)
        Me.cboItiranCombo.Spin.SpinOnKeys = False
        Me.cboItiranCombo.TabIndex = 12
        Me.cboItiranCombo.Visible = False
        '
        'txtItiranNm2
        '
        Me.txtItiranNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranNm2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranNm2.DropDown.AllowDrop = False
        Me.txtItiranNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranNm2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranNm2.HighlightText = True
        Me.txtItiranNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranNm2.Location = New System.Drawing.Point(486, 201)
        Me.txtItiranNm2.MaxLength = 20
        Me.txtItiranNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranNm2.Name = "txtItiranNm2"
        Me.txtItiranNm2.Size = New System.Drawing.Size(75, 18)
        Me.txtItiranNm2.TabIndex = 2
        Me.txtItiranNm2.Text = "分類名_"
        Me.txtItiranNm2.Visible = False
        '
        'txtItiranHijyu
        '
        Me.txtItiranHijyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranHijyu.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranHijyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranHijyu.Fields.DecimalPart.MaxDigits = 4
        Me.txtItiranHijyu.Fields.DecimalPart.MinDigits = 4
        Me.txtItiranHijyu.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtItiranHijyu.Fields.IntegerPart.MaxDigits = 4
        Me.txtItiranHijyu.Fields.IntegerPart.MinDigits = 1
        Me.txtItiranHijyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranHijyu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranHijyu.HighlightText = True
        Me.txtItiranHijyu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranHijyu.Location = New System.Drawing.Point(161, 191)
        Me.txtItiranHijyu.Name = "txtItiranHijyu"
        Me.txtItiranHijyu.orgDisableArrowKeys = False
        Me.txtItiranHijyu.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Error
        Me.txtItiranHijyu.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtItiranHijyu.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtItiranHijyu.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton35})
        Me.txtItiranHijyu.Size = New System.Drawing.Size(114, 19)
        Me.txtItiranHijyu.TabIndex = 14
        Me.txtItiranHijyu.Visible = False
        '
        'DropDownButton35
        '
        Me.DropDownButton35.Name = "DropDownButton35"
        '
        'txtItiranMetuke
        '
        Me.txtItiranMetuke.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranMetuke.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranMetuke.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranMetuke.Fields.DecimalPart.MaxDigits = 3
        Me.txtItiranMetuke.Fields.DecimalPart.MinDigits = 3
        Me.txtItiranMetuke.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtItiranMetuke.Fields.IntegerPart.MaxDigits = 3
        Me.txtItiranMetuke.Fields.IntegerPart.MinDigits = 1
        Me.txtItiranMetuke.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranMetuke.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranMetuke.HighlightText = True
        Me.txtItiranMetuke.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranMetuke.Location = New System.Drawing.Point(338, 233)
        Me.txtItiranMetuke.Name = "txtItiranMetuke"
        Me.txtItiranMetuke.orgDisableArrowKeys = False
        Me.txtItiranMetuke.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Error
        Me.txtItiranMetuke.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtItiranMetuke.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtItiranMetuke.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtItiranMetuke.Size = New System.Drawing.Size(114, 19)
        Me.txtItiranMetuke.TabIndex = 15
        Me.txtItiranMetuke.Visible = False
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'FRM_M21_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 589)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Name = "FRM_M21_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl2.ResumeLayout(False)
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.pnlSetumei.PerformLayout()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranHijyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranMetuke, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
