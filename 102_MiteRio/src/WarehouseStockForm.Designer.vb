Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WarehouseStockForm
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim NamedStyle3 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CheckBoxCellType3 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim NamedStyle4 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(C_STYLENAME_TEXT)
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim DateTimeCellType3 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WarehouseStockForm))
        Dim DateTimeCellType4 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType()
        Dim NamedStyle1 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim NamedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(C_STYLENAME_TEXT)
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.pnlItiran = New System.Windows.Forms.Panel()
        Me.txtItiranHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtItiranCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtItiranCd9 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtDummy = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtItiranDate = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtItiranNum = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.spdMaster = New FarPoint.Win.Spread.FpSpread()
        Me.spdMaster_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.ImeComp = New GrapeCity.Win.Editors.GcIme()
        Me.pnlItiranHead = New System.Windows.Forms.Panel()
        Me.lblZaikoKaisiYmd = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblHinRmTo = New System.Windows.Forms.Label()
        Me.lblSoukoNm = New System.Windows.Forms.Label()
        Me.lblHinRmFom = New System.Windows.Forms.Label()
        Me.txtHinCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinCdFrom = New MiteRio.Ctl_GcCdBox(Me.components)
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
        CType(Me.txtItiranHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranCd9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlItiranHead.SuspendLayout()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(1003, 42)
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
        Me.pnlTitle.Size = New System.Drawing.Size(1003, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "在庫設定"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.pnlItiran)
        Me.pnl1.Controls.Add(Me.pnlItiranHead)
        Me.pnl1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.pnl1.Location = New System.Drawing.Point(3, 113)
        Me.pnl1.Size = New System.Drawing.Size(962, 258)
        Me.pnl1.TabIndex = 0
        '
        'pnlItiran
        '
        Me.pnlItiran.Controls.Add(Me.txtItiranHinCd)
        Me.pnlItiran.Controls.Add(Me.txtItiranCd)
        Me.pnlItiran.Controls.Add(Me.txtItiranCd9)
        Me.pnlItiran.Controls.Add(Me.txtDummy)
        Me.pnlItiran.Controls.Add(Me.txtItiranDate)
        Me.pnlItiran.Controls.Add(Me.txtItiranNum)
        Me.pnlItiran.Controls.Add(Me.spdMaster)
        Me.pnlItiran.Location = New System.Drawing.Point(28, 115)
        Me.pnlItiran.Name = "pnlItiran"
        Me.pnlItiran.Size = New System.Drawing.Size(867, 187)
        Me.pnlItiran.TabIndex = 1
        '
        'txtItiranHinCd
        '
        Me.txtItiranHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtItiranHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtItiranHinCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Automatic
        Me.txtItiranHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Encarta
        Me.txtItiranHinCd.Format = "Aa9#"
        Me.txtItiranHinCd.HighlightText = True
        Me.txtItiranHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranHinCd.Location = New System.Drawing.Point(490, 9)
        Me.txtItiranHinCd.MaxLength = 20
        Me.txtItiranHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranHinCd.Name = "txtItiranHinCd"
        Me.txtItiranHinCd.orgInvalidCdClear = True
        Me.txtItiranHinCd.orgLabelNm1 = Nothing
        Me.txtItiranHinCd.orgLabelNm2 = Nothing
        Me.txtItiranHinCd.orgLabelRm = Nothing
        Me.txtItiranHinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranHinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranHinCd.orgNeedKeyDownSansyo = True
        Me.txtItiranHinCd.orgNeedValidCheck = True
        Me.txtItiranHinCd.orgNeedZaikoYou = False
        Me.txtItiranHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranHinCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.GcShortcut1.SetShortcuts(Me.txtItiranHinCd, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtItiranHinCd}, New String() {"ShortcutClear"}))
        Me.txtItiranHinCd.Size = New System.Drawing.Size(120, 19)
        Me.txtItiranHinCd.TabIndex = 12
        Me.txtItiranHinCd.Visible = False
        '
        'txtItiranCd
        '
        Me.txtItiranCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtItiranCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtItiranCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtItiranCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd.DropDown.AllowDrop = False
        Me.txtItiranCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Automatic
        Me.txtItiranCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Encarta
        Me.txtItiranCd.Format = "Aa9"
        Me.txtItiranCd.HighlightText = True
        Me.txtItiranCd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranCd.Location = New System.Drawing.Point(563, 38)
        Me.txtItiranCd.MaxLength = 4
        Me.txtItiranCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranCd.Name = "txtItiranCd"
        Me.txtItiranCd.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranCd.TabIndex = 11
        Me.txtItiranCd.Text = "9999"
        Me.txtItiranCd.Visible = False
        '
        'txtItiranCd9
        '
        Me.txtItiranCd9.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtItiranCd9.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtItiranCd9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd9.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd9.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Automatic
        Me.txtItiranCd9.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Encarta
        Me.txtItiranCd9.Format = "Aa9#"
        Me.txtItiranCd9.HighlightText = True
        Me.txtItiranCd9.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranCd9.Location = New System.Drawing.Point(403, 34)
        Me.txtItiranCd9.MaxLength = 20
        Me.txtItiranCd9.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranCd9.Name = "txtItiranCd9"
        Me.txtItiranCd9.orgInvalidCdClear = True
        Me.txtItiranCd9.orgLabelNm1 = Nothing
        Me.txtItiranCd9.orgLabelNm2 = Nothing
        Me.txtItiranCd9.orgLabelRm = Nothing
        Me.txtItiranCd9.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranCd9.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtItiranCd9.orgNeedKeyDownSansyo = True
        Me.txtItiranCd9.orgNeedValidCheck = True
        Me.txtItiranCd9.orgNeedZaikoYou = False
        Me.txtItiranCd9.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranCd9.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.GcShortcut1.SetShortcuts(Me.txtItiranCd9, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtItiranCd9}, New String() {"ShortcutClear"}))
        Me.txtItiranCd9.Size = New System.Drawing.Size(120, 19)
        Me.txtItiranCd9.TabIndex = 10
        Me.txtItiranCd9.Visible = False
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Automatic
        Me.txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Encarta
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(275, 3)
        Me.txtDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 9
        Me.txtDummy.Text = "ダミ－"
        '
        'txtItiranDate
        '
        Me.txtItiranDate.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtItiranDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranDate.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Encarta
        Me.txtItiranDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranDate.Location = New System.Drawing.Point(173, 2)
        Me.txtItiranDate.Name = "txtItiranDate"
        Me.txtItiranDate.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ReturnNullOrMin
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
        Me.txtItiranNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtItiranNum.BackColor = System.Drawing.Color.White
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Encarta
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum.Location = New System.Drawing.Point(89, 5)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = True
        Me.txtItiranNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ReturnNullOrMin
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
        Me.spdMaster.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        Me.spdMaster.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMaster.Location = New System.Drawing.Point(12, 68)
        Me.spdMaster.Name = "spdMaster"
        NamedStyle3.BackColor = System.Drawing.Color.Empty
        NamedStyle3.CellType = CheckBoxCellType3
        NamedStyle3.ForeColor = System.Drawing.Color.Empty
        NamedStyle3.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle3.Locked = False
        NamedStyle3.Renderer = CheckBoxCellType3
        NamedStyle4.BackColor = System.Drawing.Color.Empty
        NamedStyle4.CellType = TextCellType3
        NamedStyle4.ForeColor = System.Drawing.Color.Empty
        NamedStyle4.Locked = True
        NamedStyle4.Renderer = TextCellType3
        NamedStyle4.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle3, NamedStyle4})
        Me.spdMaster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMaster.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
        Me.spdMaster.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMaster_Sheet1})
        Me.spdMaster.Size = New System.Drawing.Size(891, 356)
        Me.spdMaster.TabIndex = 8
        Me.spdMaster.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        Me.spdMaster.SetViewportLeftColumn(0, 0, 4)
        Me.spdMaster.SetActiveViewport(0, 0, -1)
        '
        'spdMaster_Sheet1
        '
        Me.spdMaster_Sheet1.Reset()
        Me.spdMaster_Sheet1.SheetName = "Bnr"
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMaster_Sheet1.ColumnCount = 502
        Me.spdMaster_Sheet1.ColumnHeader.RowCount = 2
        Me.spdMaster_Sheet1.NamedStyles = New FarPoint.Win.Spread.NamedStyleCollection()
        Me.spdMaster_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.DarkGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMaster_Sheet1.Cells.Get(0, 2).StyleName = "styText"
        Me.spdMaster_Sheet1.Cells.Get(0, 2).Value = "12345678901234567890"
        Me.spdMaster_Sheet1.Cells.Get(0, 8).Value = 9999999
        Me.spdMaster_Sheet1.Cells.Get(0, 9).Value = 9999999
        Me.spdMaster_Sheet1.Cells.Get(0, 10).Value = 9999999
        Me.spdMaster_Sheet1.Cells.Get(0, 11).Value = 9999999
        Me.spdMaster_Sheet1.Cells.Get(0, 12).Value = 9999999
        Me.spdMaster_Sheet1.Cells.Get(0, 13).Value = 9999999
        DateTimeCellType3.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType3.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType3.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        DateTimeCellType3.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.UserDefined
        DateTimeCellType3.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType3.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 14).CellType = DateTimeCellType3
        Me.spdMaster_Sheet1.Cells.Get(0, 14).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        DateTimeCellType4.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType4.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType4.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        DateTimeCellType4.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.UserDefined
        DateTimeCellType4.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType4.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 15).CellType = DateTimeCellType4
        Me.spdMaster_Sheet1.Cells.Get(0, 15).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 2).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "ｺｰﾄﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 3).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "商品名"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 4).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "寸法１"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 5).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "寸法２"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 6).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "寸法３"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 7).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "長さ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 8).ColumnSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "最低在庫"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "適正在庫員数"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 10).ColumnSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "最大在庫"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "最低在庫重量"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 12).ColumnSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "適正在庫"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "最大在庫重量"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 14).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "登録日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 15).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "更新日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 16).RowSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "更新回数"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(1, 8).Value = "員数"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(1, 9).Value = "重量"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(1, 10).Value = "員数"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(1, 11).Value = "重量"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(1, 12).Value = "員数"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(1, 13).Value = "重量"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(1, 14).Value = "登録日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(1, 15).Value = "更新日時"
        Me.spdMaster_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMaster_Sheet1.Columns.Get(0).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(1).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(2).Width = 170.0!
        Me.spdMaster_Sheet1.Columns.Get(3).Width = 279.0!
        Me.spdMaster_Sheet1.Columns.Get(4).Width = 83.0!
        Me.spdMaster_Sheet1.Columns.Get(5).Width = 83.0!
        Me.spdMaster_Sheet1.Columns.Get(6).Width = 83.0!
        Me.spdMaster_Sheet1.Columns.Get(7).Width = 83.0!
        Me.spdMaster_Sheet1.Columns.Get(8).Label = "員数"
        Me.spdMaster_Sheet1.Columns.Get(8).Width = 95.0!
        Me.spdMaster_Sheet1.Columns.Get(9).Label = "重量"
        Me.spdMaster_Sheet1.Columns.Get(9).Width = 95.0!
        Me.spdMaster_Sheet1.Columns.Get(10).Label = "員数"
        Me.spdMaster_Sheet1.Columns.Get(10).Width = 95.0!
        Me.spdMaster_Sheet1.Columns.Get(11).Label = "重量"
        Me.spdMaster_Sheet1.Columns.Get(11).Width = 106.0!
        Me.spdMaster_Sheet1.Columns.Get(12).Label = "員数"
        Me.spdMaster_Sheet1.Columns.Get(12).Width = 106.0!
        Me.spdMaster_Sheet1.Columns.Get(13).Label = "重量"
        Me.spdMaster_Sheet1.Columns.Get(13).Width = 106.0!
        Me.spdMaster_Sheet1.Columns.Get(14).Label = "登録日時"
        Me.spdMaster_Sheet1.Columns.Get(14).Width = 141.0!
        Me.spdMaster_Sheet1.Columns.Get(15).Label = "更新日時"
        Me.spdMaster_Sheet1.Columns.Get(15).Width = 141.0!
        Me.spdMaster_Sheet1.Columns.Get(16).Width = 81.0!
        Me.spdMaster_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMaster_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.FrozenColumnCount = 4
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
        Me.spdMaster_Sheet1.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle1, NamedStyle2})
        Me.spdMaster_Sheet1.Protect = True
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.RowHeader.Columns.Get(0).Width = 37.0!
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.Rows.Default.Height = 19.0!
        Me.spdMaster_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlItiranHead
        '
        Me.pnlItiranHead.Controls.Add(Me.lblZaikoKaisiYmd)
        Me.pnlItiranHead.Controls.Add(Me.Label8)
        Me.pnlItiranHead.Controls.Add(Me.Label2)
        Me.pnlItiranHead.Controls.Add(Me.lblHinRmTo)
        Me.pnlItiranHead.Controls.Add(Me.lblSoukoNm)
        Me.pnlItiranHead.Controls.Add(Me.lblHinRmFom)
        Me.pnlItiranHead.Controls.Add(Me.txtHinCdTo)
        Me.pnlItiranHead.Controls.Add(Me.txtSoukoCd)
        Me.pnlItiranHead.Controls.Add(Me.txtHinCdFrom)
        Me.pnlItiranHead.Controls.Add(Me.Label1)
        Me.pnlItiranHead.Controls.Add(Me.Label3)
        Me.pnlItiranHead.Controls.Add(Me.btnHyoji)
        Me.pnlItiranHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranHead.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlItiranHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlItiranHead.Name = "pnlItiranHead"
        Me.pnlItiranHead.Size = New System.Drawing.Size(960, 93)
        Me.pnlItiranHead.TabIndex = 0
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
        Me.lblZaikoKaisiYmd.TabIndex = 83
        Me.lblZaikoKaisiYmd.Text = "9999/99/99"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(21, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 19)
        Me.Label8.TabIndex = 82
        Me.Label8.Text = "在庫開始日"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(444, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "～"
        '
        'lblHinRmTo
        '
        Me.lblHinRmTo.AutoSize = True
        Me.lblHinRmTo.Location = New System.Drawing.Point(645, 61)
        Me.lblHinRmTo.Name = "lblHinRmTo"
        Me.lblHinRmTo.Size = New System.Drawing.Size(175, 13)
        Me.lblHinRmTo.TabIndex = 76
        Me.lblHinRmTo.Text = "ＫＫＫＫＫＱＫＫＫＫＫＱ"
        '
        'lblSoukoNm
        '
        Me.lblSoukoNm.AutoSize = True
        Me.lblSoukoNm.Location = New System.Drawing.Point(150, 38)
        Me.lblSoukoNm.Name = "lblSoukoNm"
        Me.lblSoukoNm.Size = New System.Drawing.Size(175, 13)
        Me.lblSoukoNm.TabIndex = 76
        Me.lblSoukoNm.Text = "ＫＫＫＫＫＱＫＫＫＫＫＱ"
        '
        'lblHinRmFom
        '
        Me.lblHinRmFom.AutoSize = True
        Me.lblHinRmFom.Location = New System.Drawing.Point(263, 61)
        Me.lblHinRmFom.Name = "lblHinRmFom"
        Me.lblHinRmFom.Size = New System.Drawing.Size(175, 13)
        Me.lblHinRmFom.TabIndex = 76
        Me.lblHinRmFom.Text = "ＫＫＫＫＫＱＫＫＫＫＫＱ"
        '
        'txtHinCdTo
        '
        Me.txtHinCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHinCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtHinCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Automatic
        Me.txtHinCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Encarta
        Me.txtHinCdTo.Format = "Aa9#"
        Me.txtHinCdTo.HighlightText = True
        Me.txtHinCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdTo.Location = New System.Drawing.Point(471, 58)
        Me.txtHinCdTo.MaxLength = 20
        Me.txtHinCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdTo.Name = "txtHinCdTo"
        Me.txtHinCdTo.orgInvalidCdClear = False
        Me.txtHinCdTo.orgLabelNm1 = Nothing
        Me.txtHinCdTo.orgLabelNm2 = Nothing
        Me.txtHinCdTo.orgLabelRm = Me.lblHinRmTo
        Me.txtHinCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdTo.orgNeedKeyDownSansyo = True
        Me.txtHinCdTo.orgNeedValidCheck = True
        Me.txtHinCdTo.orgNeedZaikoYou = True
        Me.txtHinCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdTo.Size = New System.Drawing.Size(176, 19)
        Me.txtHinCdTo.TabIndex = 2
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Automatic
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Encarta
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(91, 36)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgInvalidCdClear = True
        Me.txtSoukoCd.orgLabelNm1 = Me.lblSoukoNm
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Nothing
        Me.txtSoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 0
        Me.txtSoukoCd.Text = "1234"
        '
        'txtHinCdFrom
        '
        Me.txtHinCdFrom.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHinCdFrom.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtHinCdFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdFrom.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Automatic
        Me.txtHinCdFrom.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Encarta
        Me.txtHinCdFrom.Format = "Aa9#"
        Me.txtHinCdFrom.HighlightText = True
        Me.txtHinCdFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdFrom.Location = New System.Drawing.Point(91, 58)
        Me.txtHinCdFrom.MaxLength = 20
        Me.txtHinCdFrom.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdFrom.Name = "txtHinCdFrom"
        Me.txtHinCdFrom.orgInvalidCdClear = False
        Me.txtHinCdFrom.orgLabelNm1 = Nothing
        Me.txtHinCdFrom.orgLabelNm2 = Nothing
        Me.txtHinCdFrom.orgLabelRm = Me.lblHinRmFom
        Me.txtHinCdFrom.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFrom.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCdFrom.orgNeedKeyDownSansyo = True
        Me.txtHinCdFrom.orgNeedValidCheck = True
        Me.txtHinCdFrom.orgNeedZaikoYou = True
        Me.txtHinCdFrom.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdFrom.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdFrom.Size = New System.Drawing.Size(175, 19)
        Me.txtHinCdFrom.TabIndex = 1
        Me.txtHinCdFrom.Text = "12345678901234567890"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(21, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 19)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "倉庫"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(21, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 19)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "商品"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnHyoji
        '
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(857, 63)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(100, 30)
        Me.btnHyoji.TabIndex = 3
        Me.btnHyoji.Text = "表示(F1)"
        Me.btnHyoji.UseVisualStyleBackColor = False
        '
        'bgWorkerKousin
        '
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(745, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'bgWorkerHyoji
        '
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
        Me.pnlSetumei.Size = New System.Drawing.Size(1003, 28)
        Me.pnlSetumei.TabIndex = 49
        '
        'GcShortcut1
        '
        '
        'WarehouseStockForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1003, 566)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_M50_002"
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
        CType(Me.txtItiranHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranCd9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlItiranHead.ResumeLayout(False)
        Me.pnlItiranHead.PerformLayout()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdFrom, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents txtItiranNum As Ctl_GcColorNum
    Friend WithEvents txtItiranDate As Ctl_GcColorDate
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtHinCdTo As Ctl_GcCdBox
    Friend WithEvents txtHinCdFrom As Ctl_GcCdBox
    Friend WithEvents lblHinRmFom As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblHinRmTo As System.Windows.Forms.Label
    Friend WithEvents txtDummy As Ctl_GcColorText
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSoukoNm As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblZaikoKaisiYmd As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtItiranCd9 As Ctl_GcCdBox
    Friend WithEvents txtItiranCd As Ctl_GcColorText
    Friend WithEvents txtItiranHinCd As Ctl_GcCdBox
End Class
